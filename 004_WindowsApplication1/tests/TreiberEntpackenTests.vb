Imports System.ComponentModel
Imports System.IO
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' Unpacking the downloaded drivers: each .cab below the driver folder is opened (CabInfo) and
''' unpacked into the folder named by text 829 beside it.
''' </summary>
Public Class TreiberEntpackenTests

    <Fact>
    Public Sub TreiberEntpacken_JedeCabInDenOrdnerDaneben()
        Dim Ordner = Laufordner()
        ModulSetzen("SpracheDiesesSystem", "DEU")
        ' Treiber names the subfolder of the update folder that holds the device folders.
        ModulSetzen("Treiber", "Treiber")
        ' The update folder carries its trailing backslash, as the other GWC paths built from it
        ' do.
        GWC.UpdateverzeichnisMitBackShlash = Ordner & "\"
        Dim Gerät = Directory.CreateDirectory(Path.Combine(Ordner, "Treiber", "Netz 1")).FullName
        File.WriteAllText(Path.Combine(Ordner, "netz.inf"), "[Version]")
        ' gcab -c creates the cabinet, and -n stores netz.inf without its folder, so it unpacks at
        ' the top of the target.
        Dim gcab = Process.Start(New ProcessStartInfo("gcab", "-c -n """ & Path.Combine(Gerät, "netz.cab") & """ """ & Path.Combine(Ordner, "netz.inf") & """") With {.UseShellExecute = False})
        gcab.WaitForExit()
        Assert.Equal(0, gcab.ExitCode)

        ' BGW_Funktionen is created by its type name. Its handler is called through Aufrufen with
        ' a worker that allows progress reports.
        Dim Funktion = Activator.CreateInstance(App.GetType("WindowsApplication1.BGW_Funktionen"))
        Aufrufen(Funktion, "bgw_TreiberEntpacken", New BackgroundWorker With {.WorkerReportsProgress = True}, New DoWorkEventArgs(Nothing))

        ' The target is the folder named by DEU text 829 inside the device folder that holds the
        ' cab.
        Dim Ziel = Path.Combine(Gerät, SpracheGUI.GetText("DEU", 829))
        Assert.Equal("[Version]", File.ReadAllText(Path.Combine(Ziel, "netz.inf")))
    End Sub
End Class
