' Loads settings from the registry into controls on frmWillkommen2 and frmEinstellung, writes
' those controls back, and sets up a network share of the update folder for remote installations.
' Reading and writing are each split by an Aktion string that names a settings page, so a page
' only round-trips when both directions are called with the same string. Values are exchanged
' through Tool.RegLesen and Tool.RegSchreiben under one key, and several settings are stored as
' small codes, such as 0, 1 and 2 for the install medium and the scan mode. The share is created
' through WMI's Win32_Share class, both in frmWillkommen_Aufräumen and after the general settings
' are saved. Saving ends with the same steps for every Aktion: it clears GWC.UpdatesBisherErfasst,
' rereads variables, unlocks the start menu and shows a confirmation.
Imports System.IO
Imports System.Management
Imports System.Drawing.Drawing2D
Imports System.Net
Imports Microsoft.Win32
Imports Microsoft.Deployment.Compression
Imports Microsoft.Deployment.Compression.Cab

Namespace WindowsApplication1
''' <summary>
''' Has no fields of its own. Every method reads or writes form controls and shared module-level
''' values such as GWC, SpracheDiesesSystem, Produkte and Verfahren.
''' </summary>
Public Class AusgelagerteFunktionen

    ''' <summary>
    ''' Makes sure the update folder exists, shares a "GWC" folder for a remote portable
    ''' installation, and then runs BGW_Funktionen.InstallationAufräumen. The Boolean result is
    ''' never assigned in the body.
    ''' </summary>
    Public Function frmWillkommen_Aufräumen() As Boolean

        Dim Clsfunk As New BGW_Funktionen, Freigabe As Boolean

        ' The folder check runs only when GWC.UpdatesCSV is missing. With PortableTXT present, the
        ' folder is created without asking; without it, the user is asked first.
        If Not System.IO.File.Exists(GWC.UpdatesCSV) Then
            If Not System.IO.File.Exists(GWC.PortableTXT) Then
                ' The question is built as text 809, then the folder path, then text 810.
                ' GetDirectoryName drops the trailing backslash, so "D:\Updates\" is shown as
                ' "D:\Updates".
                Select Case MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 809) & System.IO.Path.GetDirectoryName(GWC.UpdateverzeichnisMitBackShlash) & SpracheGUI.GetText(SpracheDiesesSystem, 810), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                    ' No leaves the function here, skips InstallationAufräumen and returns False.
                    ' Yes creates the folder.
                    Case vbNo
                        Exit Function
                    Case vbYes
                        Tool.UpdateverzeichnisStillAnlegen()
                End Select
            End If
            If System.IO.File.Exists(GWC.PortableTXT) Then Tool.UpdateverzeichnisStillAnlegen()
        End If


        If GWC.IsRemoteInstallation Then
            ' The share folder is a subfolder of the update directory, named by text 786.
            Dim Pfad As String = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786))
            ' Temp keeps the path with its spaces so that the message can show what the user
            ' configured before spaces are replaced.
            Dim Temp As String = Pfad, Name As String = "GWC", Beschreibung As String = SpracheGUI.GetText(SpracheDiesesSystem, 787)


            ' Freigabe starts as False and is set True only here. A remote installation that is
            ' not portable therefore never reaches the share code below.
            If IsPortable = True Then
                Freigabe = True
                ' The check runs against the underscored path. If that folder already exists, no
                ' warning is shown, even when the configured path contains spaces.
                If Not System.IO.Directory.Exists(Replace(Pfad, " ", "_")) Then
                    If InStr(1, Temp, " ", CompareMethod.Text) > 0 Then
                        MsgBox(Temp & vbCr & vbCr & SpracheGUI.GetText(SpracheDiesesSystem, 846), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                        Freigabe = False
                    End If
                End If
            End If

            ' Every space in the whole path is replaced, including those in the update directory
            ' part. For example, "D:\WSUS Updates\Share" becomes "D:\WSUS_Updates\Share".
            If InStr(1, Pfad, " ", CompareMethod.Text) > 0 Then
                Pfad = Replace(Pfad, " ", "_")
            End If

            If Freigabe Then
                Try
                    Dim Di As New DirectoryInfo(Pfad)
                    ' A new folder is created and then shared. Type 0 in Win32_Share.Create means
                    ' a disk drive share, and a ReturnValue of 0 means success.
                    If Not Di.Exists Then
                        Di.Create()

                        Dim InParams As ManagementBaseObject
                        Dim Method As ManagementClass

                        Method = New ManagementClass("Win32_Share")
                        InParams = Method.GetMethodParameters("Create")

                        InParams("Description") = Beschreibung
                        InParams("Name") = Name
                        InParams("Path") = Pfad
                        InParams("Type") = 0

                        Dim OutParams As ManagementBaseObject = Method.InvokeMethod("Create", InParams, Nothing)
                        ' Success shows the text with the UNC path, for example
                        ' \\PC01\GWC, built from the upper-cased computer name.
                        If Convert.ToUInt32(OutParams.Properties("ReturnValue").Value) = 0 Then
                            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 811) & vbCrLf _
                                        & vbCrLf & "\\" & My.Computer.Name.ToUpper & "\" & Name, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                        Else
                            MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 788), MsgBoxStyle.Exclamation + MsgBoxStyle.SystemModal, "Information")
                        End If
                    End If
                    ' If the folder exists at this point, Create is requested again with the same
                    ' parameters, and its ReturnValue is not acted on.
                    If Di.Exists Then
                        Dim InParams As ManagementBaseObject
                        Dim Method As ManagementClass

                        Method = New ManagementClass("Win32_Share")
                        InParams = Method.GetMethodParameters("Create")

                        InParams("Description") = Beschreibung
                        InParams("Name") = Name
                        InParams("Path") = Pfad
                        InParams("Type") = 0

                        Dim OutParams As ManagementBaseObject = Method.InvokeMethod("Create", InParams, Nothing)
                        If Convert.ToUInt32(OutParams.Properties("ReturnValue").Value) = 0 Then
                        Else
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure while creating the folder or the share is shown to the user.
                    ' Cleanup still runs afterwards.
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If

        ' Reached on every path except the No answer to the folder question.
        Clsfunk.InstallationAufräumen()

    End Function

    ''' <summary>
    ''' Shows an IPv4 address of this computer in frmWillkommen2.lblIPNeu, even though the name
    ''' refers to frmEinstellung.
    ''' </summary>
    Public Function frmEinstellung_IPAdressen_anzeigen() As Boolean

        Try
            Dim addrList As IPAddress() = Dns.GetHostEntry(Dns.GetHostName()).AddressList
            Dim addr As IPAddress
            For Each addr In addrList
                If addr.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    frmWillkommen2.lblIPNeu.Text = addr.ToString
                End If
            Next addr
        Catch ex As Exception
            ' When a lookup fails, the exception text is shown in place of an address.
            frmWillkommen2.lblIPNeu.Text = ex.Message.ToString
        End Try

    End Function

    ''' <summary>
    ''' Fills frmEinstellung.lbSprachen with the display names of all cultures, in the order the
    ''' culture list returns them.
    ''' </summary>
    Public Function frmEinstellung_KulturenLaden() As Boolean
        ' Clearing first keeps repeated calls from adding the list a second time.
        frmEinstellung.lbSprachen.Items.Clear()
        For Each Kultur In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
            frmEinstellung.lbSprachen.Items.Add(Kultur.DisplayName.ToString)
        Next
    End Function

    ''' <summary>
    ''' Fills frmEinstellung.lbSprachenAusgewählt with the cultures of the languages stored under
    ''' "Sprachen" (three-letter Windows names separated by ";", e.g. "DEU;ENU").
    ''' </summary>
    Public Function frmEinstellung_GewählteSprachenLaden() As Boolean
        frmEinstellung.lbSprachenAusgewählt.Items.Clear()
        ' Each token is compared with every culture, and every culture whose
        ' ThreeLetterWindowsLanguageName matches is added. A token that matches no culture adds
        ' nothing.
        For Each Sprache As String In Split(Tool.RegLesen("Software\Solvaren\GWC.NET", "Sprachen"), ";")
            For Each Kultur In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                If Kultur.ThreeLetterWindowsLanguageName = Sprache Then frmEinstellung.lbSprachenAusgewählt.Items.Add(Kultur.DisplayName.ToString)
            Next
        Next
    End Function

    ''' <summary>
    ''' Fills the controls of one settings page from the registry. Aktion "einstellungen_allgemein"
    ''' loads language, target folder, medium and scaling; "einstellungen_wua" loads update source,
    ''' scan mode and product list. Any other value does nothing.
    ''' </summary>
    Public Sub Einstellungen_Lesen_Allgemein(Aktion As String)

        Dim Info As System.Globalization.CultureInfo
        Dim TempInteger As Byte 'NetzwerkInstallation

        Select Case Aktion
            Case "einstellungen_allgemein"

                ' The combo shows the display name of the culture whose three-letter name equals
                ' GWC.SpracheDiesesSystem. If several cultures match, the last one in the list
                ' wins.
                For Each Info In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                    If Info.ThreeLetterWindowsLanguageName = GWC.SpracheDiesesSystem Then
                        frmWillkommen2.cmbSpracheGUI.Text = Info.DisplayName
                    End If
                Next Info
                ' Ziel is stored with a trailing backslash, and GetDirectoryName removes it. For
                ' example, "D:\Updates\" is shown as "D:\Updates", which the write side turns back
                ' into "D:\Updates\".
                frmWillkommen2.txtZiel.Text = System.IO.Path.GetDirectoryName(Tool.RegLesen("Software\Solvaren\GWC.NET", "Ziel"))
                ' KeineCD selects the medium: 0 means stick, 1 means hard disk and 2 means
                ' network. Any other value leaves all three options as they were.
                TempInteger = Tool.RegLesen("Software\Solvaren\GWC.NET\", "KeineCD")
                If TempInteger = "0" Then frmWillkommen2.optStick.Checked = True
                If TempInteger = "1" Then frmWillkommen2.optFestplatte.Checked = True
                If TempInteger = "2" Then frmWillkommen2.optNetzwerk.Checked = True
                ' The range is set before Value, because the TrackBar raises an exception for a
                ' value outside Minimum and Maximum. A stored Skalierung above 100 therefore fails
                ' here.
                frmWillkommen2.trckSkalierung.Minimum = 0
                frmWillkommen2.trckSkalierung.Maximum = 100
                frmWillkommen2.trckSkalierung.TickFrequency = 5
                frmWillkommen2.trckSkalierung.Value = Tool.RegLesen("Software\Solvaren\GWC.NET\", "Skalierung")
                frmWillkommen2.lblSkalierung.Text = frmWillkommen2.trckSkalierung.Value & "%"

            Case "einstellungen_wua"

                frmWillkommen2.cmbUpdatequelle.Items.Clear()
                frmWillkommen2.cmbUpdatequelle.Items.Add("Default")
                frmWillkommen2.cmbUpdatequelle.Items.Add("WindowsUpdate")
                frmWillkommen2.cmbUpdatequelle.Items.Add("ManagedServer")

                ' Only the three listed Server values select an entry. Any other stored value
                ' leaves the combo text unchanged.
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "Server") = "Default" Then frmWillkommen2.cmbUpdatequelle.Text = frmWillkommen2.cmbUpdatequelle.Items(0).ToString
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "Server") = "WindowsUpdate" Then frmWillkommen2.cmbUpdatequelle.Text = frmWillkommen2.cmbUpdatequelle.Items(1).ToString
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "Server") = "ManagedServer" Then frmWillkommen2.cmbUpdatequelle.Text = frmWillkommen2.cmbUpdatequelle.Items(2).ToString
                ' OfflineScan selects the scan mode: 1 means offline, 2 means hybrid, and 0 or a
                ' missing value means online.
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then frmWillkommen2.optOffline.Checked = True
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = Nothing Then frmWillkommen2.optOnline.Checked = True
                If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "2" Then frmWillkommen2.optHybrid.Checked = True

                ' Produkte is shared state. The CSV is parsed only while the list is still empty,
                ' and later calls redisplay the list already collected.
                If Produkte.Count = 0 Then
                    Try
                        ' In WSUS mode no product file is read. The list shows only text 428 and
                        ' the method ends.
                        If Verfahren = "WSUS" Then
                            frmWillkommen2.lbProdukte.Items.Clear()
                            frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))
                            Exit Sub
                        Else
                            ' InfosTXT is read as ";"-separated fields. Field 13, counting from
                            ' zero, holds the category and field 12 holds the product.
                            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(GWC.InfosTXT)
                                MyReader.TextFieldType = FileIO.FieldType.Delimited
                                MyReader.SetDelimiters(";")
                                Dim currentRow As String()

                                Do Until MyReader.EndOfData
                                    currentRow = MyReader.ReadFields()

                                    ' Rows in the categories "Security Updates", "Service Packs"
                                    ' and "Updates" add nothing. A "Feature Packs" row adds field
                                    ' 12 instead of its category, and any other row adds its
                                    ' category. For example, fields 12 and 13 of "Office 2010" and
                                    ' "Feature Packs" add "Office 2010".
                                    If currentRow(13) = "Security Updates" Then ' Produkt steht dann bei der Produktfamielie
                                    ElseIf currentRow(13) = "Service Packs" Then
                                    ElseIf currentRow(13) = "Updates" Then
                                    Else
                                        If currentRow(13) <> "Feature Packs" Then Produkte.Add(currentRow(13))
                                        If currentRow(13) = "Feature Packs" Then Produkte.Add(currentRow(12))
                                    End If
                                Loop
                            End Using
                            ' Duplicates are removed and the list is sorted before display, so
                            ' each product appears once, in alphabetical order.
                            Produkte = Tool.DeleteDoublicates(Of String)(Produkte)
                            Produkte.Sort()
                            Dim cx As Integer
                            frmWillkommen2.lbProdukte.Items.Clear()
                            For cx = 0 To Produkte.Count - 1
                                frmWillkommen2.lbProdukte.Items.Add(Produkte.Item(cx).ToString)
                            Next
                        End If

                    Catch ex As Exception
                        ' A row with fewer than 14 fields, or a missing file, ends up here. The
                        ' list then shows an error text that depends on Verfahren.
                        If Verfahren = "WSUS" Then frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))
                        If Verfahren = "WUA" Then frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))
                    End Try
                Else
                    ' Even an existing list is deduplicated and sorted again before it is shown.
                    If Produkte.Count > 0 Then
                        frmWillkommen2.lbProdukte.Items.Clear()
                        Produkte = Tool.DeleteDoublicates(Of String)(Produkte)
                        Produkte.Sort()
                        Dim cx As Integer
                        frmWillkommen2.lbProdukte.Items.Clear()
                        Try
                            For cx = 0 To Produkte.Count - 1
                                frmWillkommen2.lbProdukte.Items.Add(Produkte.Item(cx).ToString)
                            Next
                        Catch ex As Exception
                            If Verfahren = "WSUS" Then frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 427))
                            If Verfahren = "WUA" Then frmWillkommen2.lbProdukte.Items.Add(SpracheGUI.GetText(SpracheDiesesSystem, 428))
                        End Try
                    End If
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Writes the controls of one settings page back to the registry. After the Select, every call
    ''' also runs the shared closing steps, whatever the value of Aktion.
    ''' </summary>
    Public Sub Einstellungen_Schreiben_Allgemein(Aktion As String)

        Dim Info As System.Globalization.CultureInfo
        Dim TempInteger As Byte 'NetzwerkInstallation

        Select Case Aktion
            Case "einstellungen_allgemein"

                ' The language block runs only for a culture whose display name equals the combo
                ' text. If none matches, the GUI language and all captions stay unchanged.
                For Each Info In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                    If Info.DisplayName = frmWillkommen2.cmbSpracheGUI.Text Then
                        ' GUI is stored as the three-letter name and the LCID, for example
                        ' "DEU;1031" for German (Germany).
                        Tool.RegSchreiben("Software\Solvaren\GWC.NET", "GUI", Info.ThreeLetterWindowsLanguageName & ";" & Info.LCID.ToString)
                        GWC.SpracheDiesesSystem = Info.ThreeLetterWindowsLanguageName
                        SpracheDiesesSystem = GWC.SpracheDiesesSystem
                        Dim ClsDel As New Sprache_GUI
                        ' The text array must be reloaded before the captions below are read from
                        ' SpracheGuiArray. Otherwise they would still show the old language.
                        ClsDel.SpracheGUIinArrayEinlesen()
                        StartMenue.AufgabenBaumstrukturVerwalten()
                        Try
                            ' The title gets a suffix matching the scan mode: text 1389 for
                            ' offline, text 1414 for hybrid, and none for online or a missing
                            ' value.
                            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "1" Then frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1389)
                            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "0" Or Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = Nothing Then frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString
                            If Tool.RegLesen("Software\Solvaren\GWC.NET\", "OfflineScan") = "2" Then frmWillkommen2.lblTitel.Text = "Get WSUS Content .NET " & My.Application.Info.Version.ToString & " " & SpracheGUI.GetText(SpracheDiesesSystem, 1414)
                        Catch ex As Exception

                        End Try

                        frmWillkommen2.GroupBox33.Text = SpracheGuiArray(402)
                        frmWillkommen2.GroupBox35.Text = SpracheGuiArray(11)
                        frmWillkommen2.GroupBox34.Text = SpracheGuiArray(14)
                        frmWillkommen2.GroupBox58.Text = SpracheGuiArray(857)
                        frmWillkommen2.Label155.Text = SpracheGuiArray(12)
                        frmWillkommen2.lnkDatenbestand.Text = SpracheGuiArray(13)
                        frmWillkommen2.optFestplatte.Text = SpracheGuiArray(408)
                        frmWillkommen2.optStick.Text = SpracheGuiArray(409)
                        frmWillkommen2.optNetzwerk.Text = SpracheGuiArray(410)
                        frmWillkommen2.Label156.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1321)
                        frmWillkommen2.Label157.Text = SpracheGUI.GetText(SpracheDiesesSystem, 1006)
                        frmWillkommen2.btnZurück.Text = SpracheGuiArray(650)
                        frmWillkommen2.btnWeiter.Text = SpracheGuiArray(651)
                        frmWillkommen2.btnEnde.Text = SpracheGuiArray(652)
                    End If
                Next Info

                Try
                    ' Ziel is normalized to end with a backslash. "E:" becomes "E:\", "E:\" is
                    ' kept, and "E:\Data" becomes "E:\Data\". A text of one character or less is
                    ' not written.
                    If Len(frmWillkommen2.txtZiel.Text) = 2 Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", frmWillkommen2.txtZiel.Text & "\")
                    If Len(frmWillkommen2.txtZiel.Text) = 3 Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", frmWillkommen2.txtZiel.Text)
                    If Len(frmWillkommen2.txtZiel.Text) > 3 And Microsoft.VisualBasic.Right(frmWillkommen2.txtZiel.Text, 1) <> "\" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", frmWillkommen2.txtZiel.Text & "\")
                    If Len(frmWillkommen2.txtZiel.Text) > 3 And Microsoft.VisualBasic.Right(frmWillkommen2.txtZiel.Text, 1) = "\" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Ziel", frmWillkommen2.txtZiel.Text)
                Catch ex As Exception
                    Tool.EventLog(ex.Message.ToString)
                End Try

                Try
                    ' Stick and hard disk both store Netzwerkinstallation as 0, and network stores
                    ' 1. If no option is checked, TempInteger keeps its default of 0, so KeineCD
                    ' is written as 0.
                    If frmWillkommen2.optStick.Checked = True Then TempInteger = "0" : Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0")
                    If frmWillkommen2.optFestplatte.Checked = True Then TempInteger = "1" : Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "0")
                    If frmWillkommen2.optNetzwerk.Checked = True Then TempInteger = "2" : Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Netzwerkinstallation", "1")
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "KeineCD", TempInteger)
                Catch ex As Exception
                    Tool.EventLog(ex.Message.ToString)
                End Try

                ' Called after the registry writes and before GWC.IsRemoteInstallation and the
                ' update directory are used below.
                Tool.VariablenEinlesen()

                Dim TempSring As String
                Dim Temp As String, Freigabe As Boolean, FreigabeErstellt As Boolean
                Dim Name As String, Beschreibung As String

                If GWC.IsRemoteInstallation Then


                    TempSring = System.IO.Path.Combine(GWC.UpdateverzeichnisMitBackShlash, SpracheGUI.GetText(SpracheDiesesSystem, 786))
                    Temp = TempSring
                    Name = "GWC"
                    Beschreibung = SpracheGUI.GetText(SpracheDiesesSystem, 787)

                    ' Unlike in frmWillkommen_Aufräumen, spaces are replaced before the existence
                    ' check, and Freigabe starts as True for every remote installation.
                    If InStr(1, TempSring, " ", CompareMethod.Text) > 0 Then
                        TempSring = Replace(TempSring, " ", "_")
                    End If

                    Freigabe = True
                    ' The share is skipped only when the underscored folder is missing and the
                    ' configured path contains spaces. Message 846 then tells the user why.
                    If Not System.IO.Directory.Exists(TempSring) Then
                        If InStr(1, Temp, " ", CompareMethod.Text) > 0 Then
                            MsgBox(Temp & vbCr & vbCr & SpracheGUI.GetText(SpracheDiesesSystem, 846), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")
                            Freigabe = False
                        End If
                    End If

                    If Freigabe Then
                        Try
                            Dim Di As New DirectoryInfo(TempSring)
                            ' For an existing folder, the share is requested again without any
                            ' feedback, and FreigabeErstellt stays False.
                            If Di.Exists Then
                                Dim InParams As ManagementBaseObject
                                Dim Method As ManagementClass

                                Method = New ManagementClass("Win32_Share")
                                InParams = Method.GetMethodParameters("Create")

                                InParams("Description") = Beschreibung
                                InParams("Name") = Name
                                InParams("Path") = TempSring
                                InParams("Type") = 0

                                Dim OutParams As ManagementBaseObject = Method.InvokeMethod("Create", InParams, Nothing)
                                If Convert.ToUInt32(OutParams.Properties("ReturnValue").Value) = 0 Then
                                Else
                                End If
                            End If
                            ' A missing folder is created and shared, and FreigabeErstellt records
                            ' whether the share call succeeded.
                            If Not Di.Exists Then

                                Try
                                    Di.Create()


                                    Dim InParams As ManagementBaseObject
                                    Dim Method As ManagementClass

                                    Method = New ManagementClass("Win32_Share")
                                    InParams = Method.GetMethodParameters("Create")

                                    InParams("Description") = Beschreibung
                                    InParams("Name") = Name
                                    InParams("Path") = TempSring
                                    InParams("Type") = 0

                                    Dim OutParams As ManagementBaseObject = Method.InvokeMethod("Create", InParams, Nothing)
                                    ' Only a ReturnValue of 0 sets FreigabeErstellt. A non-zero ReturnValue
                                    ' writes text 788 to the event log.
                                    If Convert.ToUInt32(OutParams.Properties("ReturnValue").Value) <> 0 Then
                                        FreigabeErstellt = False
                                        Tool.EventLog(SpracheGUI.GetText(SpracheDiesesSystem, 788))
                                    Else
                                        FreigabeErstellt = True
                                    End If

                                Catch ex As Exception
                                    MessageBox.Show(ex.Message)

                                End Try

                            End If
                            ' The message appears only when the folder was created and the share
                            ' call succeeded.
                            If FreigabeErstellt Then MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 811) & vbCrLf _
                                        & vbCrLf & "\\" & My.Computer.Name.ToUpper & "\" & Name, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End If
                End If

                ' Skalierung is written last in this case, after the share handling, and it is
                ' written even when the share step failed.
                Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Skalierung", frmWillkommen2.trckSkalierung.Value)

            Case "einstellungen_wua"

                Try
                    ' Only the three known combo texts are written. Typed text that matches none
                    ' of them leaves Server unchanged.
                    If frmWillkommen2.cmbUpdatequelle.Text = "WindowsUpdate" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "WindowsUpdate")
                    If frmWillkommen2.cmbUpdatequelle.Text = "Default" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "Default")
                    If frmWillkommen2.cmbUpdatequelle.Text = "ManagedServer" Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Server", "ManagedServer")
                    ' These values are the same codes the read side decodes: 1 means offline, 0
                    ' means online and 2 means hybrid.
                    If frmWillkommen2.optOffline.Checked Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "OfflineScan", "1")
                    If frmWillkommen2.optOnline.Checked Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "OfflineScan", "0")
                    If frmWillkommen2.optHybrid.Checked Then Tool.RegSchreiben("Software\Solvaren\GWC.NET", "OfflineScan", "2")
                Catch ex As Exception
                    Tool.EventLog(ex.Message.ToString)
                End Try

            Case "einstellungen_sprache"

                Dim Sprache As New List(Of String)
                Dim c As Integer, TempString As String, cx As Integer
                ' Each selected display name is mapped back to every culture with that display
                ' name, and that culture's three-letter name is collected.
                For c = 0 To frmWillkommen2.lbSprachenAusgewählt.Items.Count - 1
                    For Each Info In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                        If Info.DisplayName.ToString = frmWillkommen2.lbSprachenAusgewählt.Items(c).ToString Then
                            Sprache.Add(Info.ThreeLetterWindowsLanguageName)
                        End If
                    Next Info
                Next c
                ' Deduplicating and sorting gives a stable stored order. For example, selecting
                ' English (United States) and then German (Germany) yields "DEU;ENU".
                Sprache = Tool.DeleteDoublicates(Of String)(Sprache)
                Sprache.Sort()

                ' The names are joined with ";" so that the read side can split them again.
                For cx = 0 To Sprache.Count - 1
                    If cx = 0 Then
                        TempString = Sprache(cx).ToString
                    Else
                        TempString = TempString & ";" & Sprache(cx).ToString
                    End If
                Next cx
                Try
                    ' With no language selected, TempString is never assigned, so the ToUpper call
                    ' raises an exception. The Catch logs it and nothing is written.
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "Sprachen", TempString.ToUpper)
                Catch ex As Exception
                    Tool.EventLog(ex.Message.ToString)
                End Try

                Sprache = Nothing

                ' The desktop shortcut name comes from text 749 in the current GUI language, plus
                ' ".lnk", and is stored in both GWC and the module field.
                GWC.LinkDesktop = SpracheGUI.GetText(GWC.SpracheDiesesSystem, 749) & ".lnk"
                LnkDesktop = GWC.LinkDesktop

            Case "wsus_datenbank_infos"

                ' Only one trailing ";" is removed. "KB1;KB2;" becomes "KB1;KB2", both in the text
                ' box and in DeclineString.
                If Microsoft.VisualBasic.Right(frmWillkommen2.txtAblehnungRegistry.Text, 1) = ";" Then
                    frmWillkommen2.txtAblehnungRegistry.Text = Strings.Left(frmWillkommen2.txtAblehnungRegistry.Text, Microsoft.VisualBasic.Len(frmWillkommen2.txtAblehnungRegistry.Text) - 1)
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DeclineString", frmWillkommen2.txtAblehnungRegistry.Text)
                Else
                    Tool.RegSchreiben("Software\Solvaren\GWC.NET", "DeclineString", frmWillkommen2.txtAblehnungRegistry.Text)
                End If

        End Select

        ' Clearing this value, rereading the variables and unlocking the start menu run for every
        ' Aktion, including values that matched no case.
        GWC.UpdatesBisherErfasst = ""

        Tool.VariablenEinlesen()
        Tool.SperreStartmenüAufheben()

        ' The confirmation appears after every save, even when a step above only logged an error.
        MsgBox(SpracheGUI.GetText(SpracheDiesesSystem, 944), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "Information")

    End Sub

End Class
End Namespace
