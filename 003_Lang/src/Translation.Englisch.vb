Partial Public Class Translation
    ''' <summary>
    ''' Returns the English text stored under Index. Each index is a fixed slot that callers hold by
    ''' number, so a slot may get new wording but must keep its number. Renumbering or removing a
    ''' Case makes every caller of that number get "Not specified". The same text often sits under
    ''' several indexes (for example 7, 30 and 8, 31, 83). These are separate slots, so editing one
    ''' leaves the others as they are.
    ''' </summary>
    Public Function ENU(ByVal Index As Integer) As String
        ' Any exception raised in the lookup is caught below and its message is returned as the
        ' result. This function therefore never throws to its caller. A caller also cannot tell
        ' from the String type alone whether it got a translation or an error message.
        Try
            ' If the same number were ever listed under two Cases, only the first would be
            ' reached. A new text needs a new number, not a second Case for an existing one.
            Select Case Index
                ' Index 0 returns exactly the Case Else text, so a result of "Not specified" does
                ' not show whether slot 0 or an unknown number was asked for.
                Case 0
                    Return "Not specified"
                ' Select Case compares Index with each listed number and returns the first match,
                ' so the order of the Cases does not change which text a number gets. Slots are
                ' grouped here only by their wording. Nothing in the method enforces a grouping,
                ' and a text may go under any free number.
                Case 1
                    Return "The following application will support you during the update process."
                ' 2 ends in a colon with no trailing space, unlike 488 to 502. Joined directly to
                ' a value, as 2 & "x", it reads "Currently updating:x", so any gap has to come
                ' from the caller or from the layout of the control.
                Case 2
                    Return "Currently updating:"
                ' 3 and 4 have the same colon-without-space form as 2. For example 3 & " " & "1.0"
                ' reads "Current version: 1.0", and the space there comes from the caller, not
                ' from this text.
                Case 3
                    Return "Current version:"
                Case 4
                    Return "New version:"
                ' 5 is a single-word label ending in a colon. Like the other short labels, it is
                ' returned exactly as written, with no padding or trimming.
                Case 5
                    Return "Usage:"
                ' 6 ends without a period, while 12 and 14 end with one. Each Return hands back
                ' its literal unchanged, so punctuation differences between slots reach the screen
                ' as they are.
                Case 6
                    Return "Do not overwrite updated information that has already been saved"
                ' In Windows Forms captions a single "&" is not shown. It marks the following
                ' letter as the access key, underlined and reached with Alt, so this caption
                ' answers to Alt+C. A literal ampersand in a caption would have to be written
                ' "&&".
                Case 7
                    Return "&Continue"
                ' F after the ampersand is this caption's access key. Removing the & would leave
                ' plain "Finish" with no access key in this slot only, because every Case returns
                ' its own literal.
                Case 8
                    Return "&Finish"
                Case 9
                    ' vbCrLf puts a hard line break inside the text. The break stays where it is
                    ' written no matter how wide the control is, so longer wording may need the
                    ' break moved.
                    Return "Welcome to Get WSUS Content .NET " & vbCrLf & "update"
                ' 10 and 11 are single words with no leading space. 530 is the slot that carries "
                ' Portable version" with a leading space for appending, so 10 suits a standalone
                ' field.
                Case 10
                    Return "Portable"
                Case 11
                    Return "Installed"
                ' 12 and 32 differ only in "update" versus "setup". They are separate Cases, so
                ' rewording one leaves the other untouched.
                Case 12
                    Return "Please start update as administrator."
                Case 13
                    ' "+" joins these parts only because every operand is a String. If a number
                    ' were placed in this expression, VB could try numeric addition instead,
                    ' whereas "&" always concatenates. The " _" at the end of the line continues
                    ' the same Return statement on the next line.
                    Return "Update can not update the existing version. " & _
                        vbCrLf + vbCrLf + "Please uninstall the current version and reinstall the new version using the setup application and use the data of the previous version."
                ' 14 is a complete sentence with its own period. Appending further text directly
                ' would follow that period with no space.
                Case 14
                    Return "There is no need to update."
                ' 15 and 63 each hold a complete sentence, so neither needs anything joined to it.
                Case 15
                    Return "Please close Get WSUS Content .NET first."
                Case 16
                    Return "Please specify a path."
                Case 17
                    Return "Please specify the correct path to the portable version."
                Case 18
                    ' The trailing space keeps an appended value apart. Appending "2.0" gives
                    ' "Updating to version 2.0" rather than "Updating to version2.0".
                    Return "Updating to version "
                ' 19 has no vbCrLf, so any wrapping of this long sentence is left to whatever
                ' control shows it. In 26 or 42 the line breaks are fixed in the text itself.
                Case 19
                    Return "Please specify the correct path to the folder where the portable Get WSUS Content .NET has been stored."
                ' 20 returns the same sentence as 16. The two are separate Cases with equal
                ' literals, so new wording has to be written into both for both numbers to show
                ' it.
                Case 20
                    Return "Please specify a path."
                ' 21 repeats 17 word for word. As with 16 and 20, editing one of the pair leaves
                ' the other as it was.
                Case 21
                    Return "Please specify the correct path to the portable version."
                Case 22
                    Return "File:"
                ' 23 has no trailing colon or space, so it reads as a complete title and not as a
                ' label that expects a value after it.
                Case 23
                    Return "Updating Get WSUS Content .NET"
                Case 24
                    Return "Welcome"
                ' 25 has the same text as 365 and 737. The three are independent Cases, so a
                ' change in one does not carry over to the others.
                Case 25
                    Return "Welcome to Get WSUS Content .NET"
                Case 26
                    ' The text is joined from three literals with &, and each of the last two
                    ' begins with vbCrLf, so it shows as three lines. The space before each " & _"
                    ' ends up at the end of a line, just before the break, where it cannot be
                    ' seen.
                    Return "Setup is about to install Get WSUS Content .NET on your computer " & _
                        vbCrLf & "and will create basic settings for you. You can make any " & _
                        vbCrLf & "changes on the settings later by using the application."
                ' The break comes right after "on" with no space on either side. Removing vbCrLf
                ' would therefore give "running onthis computer", so a space must be added if the
                ' break is taken out.
                Case 27
                    Return "Windows Server Update Services are running on" & vbCrLf & "this computer"
                ' 28 and 29 are choices worded in the first person. 1166 and 1167 hold similar
                ' choices that carry access keys, while these two have none.
                Case 28
                    Return "I am using the Windows Update Agent"
                Case 29
                    Return "I want to use the application as a portable version"
                ' Same text and access key as 7, but a separate slot.
                Case 30
                    Return "&Continue"
                Case 31
                    Return "&Finish"
                ' 32 is the setup counterpart of 12. The wording differs in one word and the slots
                ' are separate.
                Case 32
                    Return "Please start setup as administrator."
                ' 33 and 34 are a short title and a prompt without a final period. The prompt at
                ' 39 ends with one.
                Case 33
                    Return "Select package"
                Case 34
                    Return "Please select a component"
                ' The first part ends with "use." right before its break, while "all " keeps a
                ' trailing space before the second break. As in 26, such a space sits at a line
                ' end and is not visible.
                Case 35
                    Return "Please select the portable part you want to use." & vbCrLf & _
                        "You can use the application with all " & vbCrLf & "settings on different computers."
                ' In 36 the break sits inside the phrase, so "update services portable" lands on
                ' the second line. Where vbCrLf appears decides the break, not the width of the
                ' control.
                Case 36
                    Return "I want to use Get WSUS Content .NET for Windows Server " & vbCrLf & "update services portable"
                Case 37
                    Return "I want to use Get WSUS Content .NET for the " & vbCrLf & "portable Windows Update Agent"
                ' B is the access key here. 1176 shows the same word with "< " in front and also
                ' marks B, but as a separate slot.
                Case 38
                    Return "&Back"
                ' 39 ends with a period, unlike the prompts at 33 and 34. Each slot's punctuation
                ' is returned as written.
                Case 39
                    Return "Please specify the version you are using."
                ' 40, 48, 54, 58 and 64 number one five-step sequence. Adding or dropping a step
                ' means changing the "of 5" in all five texts, not just one.
                Case 40
                    Return "Step 1 of 5"
                Case 41
                    Return "Specify storage location"
                ' Two hard breaks split 42 into three lines. The second part ends with "be "
                ' before its break, while the first part has no space before its break.
                Case 42
                    Return "Please specify the target folder where Get WSUS Content .NET" & vbCrLf & _
                        "should be installed and the folder where all updates should be " & vbCrLf & "stored."
                Case 43
                    Return "Program directory"
                Case 44
                    Return "Storage location updates"
                ' 45 marks B. 1170 returns the same word without an ampersand and so has no access
                ' key. The two slots stay separate.
                Case 45
                    Return "&Browse"
                ' "Ctrl+G" here is only displayed text. The access key is the S after "&", and
                ' nothing in this method sets up a keyboard shortcut.
                Case 46
                    Return "&Start WSUS Content .NET with Ctrl+G"
                ' 47 and 1143 both reject a folder that already exists, but they name different
                ' folders. Each is its own slot with its own wording.
                Case 47
                    Return "The application folder already exists. Please specify another folder."
                Case 48
                    Return "Step 2 of 5"
                Case 49
                    Return "Create more settings"
                Case 50
                    Return "Please specify where setup should create the link"
                Case 51
                    Return "Desktop"
                ' 52's parenthetical is part of the returned caption. It is displayed exactly as
                ' written.
                Case 52
                    Return "Control panel (requires re-start)"
                Case 53
                    Return "&I want to re-start the computer later"
                Case 54
                    Return "Step 3 of 5"
                Case 55
                    Return "Selecting additional components"
                ' 56 is split into four lines by three vbCrLf. The third part ends in a space
                ' before its break, and the other breaks have no space before them.
                Case 56
                    Return "On the installation of the updates on older target systems and at" & vbCrLf & _
                        "a later point in time, additional components are required. Please" & vbCrLf & _
                        "mark the checkbox if you plan to use any of the target systems " & vbCrLf & "below and have them installed there."
                ' 57 lists the same four system names as 1180, but without the first-person
                ' wording and without an access key.
                Case 57
                    Return "Windows 2000, Server 2000, Windows XP or Server 2003"
                Case 58
                    Return "Step 4 of 5"
                Case 59
                    Return "Downloading additional components"
                ' 60 is three lines. Each of the first two parts ends in a word with no trailing
                ' space, so every line begins and ends on a word.
                Case 60
                    Return "The files required for the execution of the application will" & vbCrLf & _
                        "be downloaded. Please specify a proxy server if you are using" & vbCrLf & _
                        "one to access the internet."
                ' 61 puts the ampersand before p, so Alt+P is its access key. 1183 uses close
                ' wording and also marks p.
                Case 61
                    Return "I am using a &proxy server"
                ' 62 and 63 are repeated as 1184 and 1185. Each label ends in a colon without a
                ' space.
                Case 62
                    Return "Address:"
                Case 63
                    Return "Port:"
                Case 64
                    Return "Step 5 of 5"
                Case 65
                    Return "Thank you!"
                ' 66 is three lines with no spaces next to the breaks. Removing a break would
                ' therefore join two words, for example "orderto".
                Case 66
                    Return "Setup has collected all the necessary information in order" & vbCrLf & _
                        "to be able to install the application according to" & vbCrLf & _
                        "your requirements."
                Case 67
                    Return "Mode"
                Case 68
                    Return "Mode selection"
                Case 69
                    Return "Please specify what mode you want."
                Case 70
                    Return "I want the Express Mode"
                ' 71 has four lines. The first and third parts end with a space before their
                ' vbCrLf, and the second ends with a comma.
                Case 71
                    Return "With a single click, your computer will be fully and " & vbCrLf & _
                        "automatically analyzed. Updates will be downloaded," & vbCrLf & _
                        "recorded, saved on a USB mass storage device and " & vbCrLf & _
                        "finally a link will be created on your desktop."
                Case 72
                    Return "I want the Expert Mode"
                ' 73 breaks after "you " and ends on "control.", so it shows as two lines.
                Case 73
                    Return "You must carry out all the above steps manually and you " & vbCrLf & _
                        "are in total control."
                Case 74
                    Return "Products selection"
                Case 75
                    Return "Supported products"
                Case 76
                    Return "My selection"
                Case 77
                    Return "Initial setup"
                Case 78
                    Return "Summary"
                ' 79 joins four literals. Each of the first three ends with a space and then
                ' vbCrLf, so four lines appear.
                Case 79
                    Return "Below, you will see the settings you have chosen. " & vbCrLf & _
                        "You can change the update folder in the general options. " & vbCrLf & _
                        "Setup will now create the directories and start the " & vbCrLf & _
                        "program or restart your computer."
                Case 80
                    Return "Update folder:"
                Case 81
                    Return "Program folder:"
                Case 82
                    Return "Update source:"
                ' 83 repeats the Finish caption of 8 and 31. 84 marks A, so 83 and 84 never share
                ' an access letter.
                Case 83
                    Return "&Finish"
                ' A after the ampersand is the Alt key for 84. No other caption in 83 to 85 marks
                ' A.
                Case 84
                    Return "&Abort"
                ' 85 is a two-sentence message with no line break. Any wrapping depends on the
                ' control that displays it.
                Case 85
                    Return "No working internet connection could be found. Please make sure that there is at least one working internet connection available."
                Case 86
                    Return "Please specify a proxy server."
                Case 87
                    Return "Please specify a port."
                ' The three dots in 88 are three separate period characters, not one ellipsis
                ' character. That sets them apart from the typographic characters used in 956 and
                ' 974.
                Case 88
                    Return "Loading components, please wait..."
                ' 89 is 88 without ", please wait...". The shorter text leaves out the waiting
                ' notice.
                Case 89
                    Return "Loading components"
                ' 90 ends with "in " and 91 starts with ". ", so a location fits between them. For
                ' example 90 & "D:\Updates" & 91 reads "The management file has already been found
                ' in D:\Updates. The file will not be overwritten." The same pair appears again as
                ' 429 and 430.
                Case 90
                    Return "The management file has already been found in "
                Case 91
                    Return ". The file will not be overwritten."
                Case 92
                    Return "Copying files, please wait..."
                Case 93
                    Return "Copying files"
                ' 94, 426 and 531 ask the same yes-or-no question in three wordings. 855 gives a
                ' related notice without the question. All four are separate slots.
                Case 94
                    Return "The application has detected that your Windows update Agent is not up to date. Would you like to update it now?"
                Case 95
                    Return "Processing selection, please wait..."
                Case 96
                    Return "Selection"
                ' 97 returns "Error" and so does 511. They are two Cases with the same literal.
                Case 97
                    Return "Error"
                ' 98 and 748 hold the same text, as do 99 and 519. Each pair is two independent
                ' Cases.
                Case 98
                    Return "Miscellaneous applications"
                Case 99
                    Return "Miscellaneous"
                Case 100
                    Return "Windows Server update Services version"
                Case 101
                    Return "Please select products you want to use"
                Case 102
                    Return "Managing update archive"
                Case 103
                    Return "Please select one of the options"
                ' 104 is three lines, and each of the first two parts ends on a word before its
                ' vbCrLf.
                Case 104
                    Return "These choices allow you to manage your personal" & vbCrLf & _
                        "update archive and select updates for later" & vbCrLf & _
                        "installation."
                Case 105
                    Return "&Manage archives"
                Case 106
                    Return "&Remove outdated updates"
                ' 107 marks e instead of S, while 108 marks S. The two captions can therefore be
                ' shown together without sharing an Alt key.
                Case 107
                    Return "S&elect missing updates for installation"
                Case 108
                    Return "&Select updates for installation"
                Case 109
                    Return "&Integrate updates"
                ' 110, 124 and 277 return the same title. Editing one does not change the other
                ' two.
                Case 110
                    Return "Selection of files"
                ' 111, 125 and 473 each return "Found files:" as separate slots. 891 holds the
                ' same words without a colon.
                Case 111
                    Return "Found files:"
                Case 112
                    Return "Files to download:"
                Case 113
                    Return "Information:"
                Case 114
                    Return "Knowledge Base number:"
                Case 115
                    Return "Detailed information and description:"
                Case 116
                    Return "Installed:"
                Case 117
                    Return "Date of publication:"
                ' 118 ends in a colon with no space, while 500 has the same words followed by ":
                ' ". Only 500 already separates a value appended directly.
                Case 118
                    Return "Maximum size in MB:"
                Case 119
                    Return "Number of selected files:"
                Case 120
                    Return "Target:"
                ' 121 and 715 differ only by the trailing space in 715. For example 715 & "4"
                ' reads "...target folder: 4", while 121 & "4" reads "...target folder:4".
                Case 121
                    Return "Files not yet available in the target folder:"
                Case 122
                    Return "Maximum volume to transfer in MB:"
                Case 123
                    Return "Computer:"
                Case 124
                    Return "Selection of files"
                Case 125
                    Return "Found files:"
                Case 126
                    Return "Files to copy:"
                Case 127
                    Return "Original file name:"
                Case 128
                    Return "Path:"
                Case 129
                    Return "Size in MB:"
                Case 130
                    Return "Created on:"
                Case 131
                    Return "Update IDs:"
                ' 132 and 444 describe the same amount in different words. 444 ends with ": " so a
                ' number can be appended directly, while 132 ends with a bare colon.
                Case 132
                    Return "Volume to be transfered in MB:"
                Case 133
                    Return "Installation type:"
                ' "WSUS-Server:" appears under 134, 157 and 307. Each is a separate slot that ends
                ' in a colon without a space.
                Case 134
                    Return "WSUS-Server:"
                Case 135
                    Return "User ID"
                Case 136
                    Return "Enter username and password"
                Case 137
                    Return "Please enter your username and password in the following dialog using to the following pattern."
                ' VB string literals have no backslash escapes, so "\A" here is two ordinary
                ' characters and is displayed as written.
                Case 138
                    Return "Username: Computername\Administrator"
                ' 139 marks D. 967 uses the same opening words and also marks D, as a separate
                ' slot.
                Case 139
                    Return "&Do not show this dialog again"
                ' 140 and 231 return "&OK" with O as the access key. The OK variants without an
                ' ampersand, or with K marked, are described above 227.
                Case 140
                    Return "&OK"
                Case 141
                    Return "Overview"
                Case 142
                    Return "Information"
                ' 143 to 145 are three choices that differ only in which updates are shown,
                ' missing, this month's or all. None carries an access key.
                Case 143
                    Return "I want all missing updates to be shown"
                Case 144
                    Return "I want all new updates from this month to be shown"
                Case 145
                    Return "I want all updates to be shown"
                ' 146 and 339 return "&Export" with E marked. 1448 marks x in the same word
                ' instead.
                Case 146
                    Return "&Export"
                Case 147
                    Return "Creating report"
                Case 148
                    Return "Create report for computer"
                Case 149
                    Return "You can create a report for this computer or" & vbCrLf & _
                        "for another computer in the network."
                ' 150 and 151 both put the ampersand before C, so both answer to Alt+C. A
                ' different letter for one of them means moving the & within that Case only.
                Case 150
                    Return "&Create report for this computer"
                Case 151
                    Return "&Create report for another computer"
                ' The same five words are returned by 152, 238, 1200, 1219 and 1271. 290 adds
                ' "computer". Each is its own slot.
                Case 152
                    Return "Use name or IP address"
                Case 153
                    Return "Available computers"
                Case 154
                    Return "Please select a computer"
                Case 155
                    Return "Please select a computers from the ones available on this WSUS-Server. The associated updates will be identifed."
                ' 156 to 162 are short labels ending in a colon without a space. 294 to 299 and
                ' 1297 to 1303 repeat most of them in separate slots.
                Case 156
                    Return "Computer:"
                Case 157
                    Return "WSUS-Server:"
                Case 158
                    Return "Operating System:"
                Case 159
                    Return "Version:"
                Case 160
                    Return "Architecture:"
                Case 161
                    Return "Service Pack:"
                Case 162
                    Return "IP address:"
                ' 163 and 545 both return "Download". 611 adds a trailing space to the same word
                ' so that a count can follow.
                Case 163
                    Return "Download"
                Case 164
                    Return "Path:"
                ' 165 and 170 return the same heading as separate slots.
                Case 165
                    Return "Current download information"
                Case 166
                    Return "Source file:"
                Case 167
                    Return "Target file:"
                Case 168
                    Return "Size in MB:"
                Case 169
                    Return "Created on:"
                Case 170
                    Return "Current download information"
                Case 171
                    Return "Description:"
                ' 172 ends with neither a space nor a colon. A value placed after it needs a space
                ' from the caller, for example 172 & " " & x.
                Case 172
                    Return "For more information visit"
                Case 173
                    Return "Options"
                Case 174
                    Return "Please select your options"
                Case 175
                    Return "They are valid for the complete application " & vbCrLf & _
                        "and can only be changed by the administrator."
                ' 176 is three lines. The first two parts end in "and " and "find " before their
                ' breaks.
                Case 176
                    Return "You can make common and particular settings and " & vbCrLf & _
                        "carry out common tasks. You can find " & vbCrLf & _
                        "them in the respective tabs."
                ' 177 to 183 are single-word or short tab titles. 884 to 890 hold a similar list
                ' in their own slots, so the two lists can differ.
                Case 177
                    Return "General"
                Case 178
                    Return "WSUS"
                Case 179
                    Return "WUA"
                Case 180
                    Return "Languages"
                Case 181
                    Return "Environment"
                Case 182
                    Return "Mass storage device"
                Case 183
                    Return "Expert"
                Case 184
                    Return "Storage location"
                Case 185
                    Return "Target folder:"
                ' 186 is a standalone sentence fragment without a final period, like the other
                ' choice captions around it.
                Case 186
                    Return "Adopt update directory from another version"
                Case 187
                    Return "More settings"
                ' 188, 189 and 190 mark M, T and U, three different letters, so none of these
                ' captions share an Alt key.
                Case 188
                    Return "&Manage updates after download"
                Case 189
                    Return "&The installation of the updates will be made from the hard disk"
                Case 190
                    Return "&Use Expert Mode"
                ' 191 and 192 end in a bare colon. 405 and 406 carry related words with their own
                ' spacing for building one line.
                Case 191
                    Return "SQL-Server name:"
                Case 192
                    Return "Database:"
                ' 193 to 195, 199 and 200 all start with "Click here to". Only 194 ends with a
                ' period.
                Case 193
                    Return "Click here to designate a file to the update"
                Case 194
                    Return "Click here to create a list with all files on the WSUS-Server."
                Case 195
                    Return "Click here to connect the computer with a WSUS-Server"
                Case 196
                    Return "More settings"
                Case 197
                    Return "Update source:"
                Case 198
                    Return "Windows Update Agent version:"
                Case 199
                    Return "Click here to download updates for Office, Visual Studio and more"
                Case 200
                    Return "Click here to restart the update service"
                Case 201
                    Return "Languages available"
                ' 202 wraps a button name in single quotes. A single quote needs no doubling in a
                ' VB literal, unlike the double quotes in 454. The text is three lines.
                Case 202
                    Return "This list holds all available languages. " & vbCrLf & _
                        "Please select the languages of your " & vbCrLf & _
                        "choice and click 'Add' afterwards."
                ' 203 marks A, while 206 uses R for its opposite action. The two captions do not
                ' share a letter.
                Case 203
                    Return "&Add"
                Case 204
                    Return "Selected and related languages"
                ' 205 joins five literals with four vbCrLf, so the text takes five lines. Each
                ' break follows a word with no trailing space.
                Case 205
                    Return "Here you will find the languages you" & vbCrLf & _
                        "have selected until now. They will be" & vbCrLf & _
                        "evaluated by Get WSUS Content .NET" & vbCrLf & _
                        "for the different dialogs on language" & vbCrLf & _
                        "dependent products."
                ' 206 and 1450 both return "&Remove" with R marked, as separate slots.
                Case 206
                    Return "&Remove"
                ' 207 to 215 are system-information labels that end in a colon without a space.
                ' Any value shown after them has to be spaced by the caller or the layout.
                Case 207
                    Return "Computer:"
                Case 208
                    Return "IP address:"
                Case 209
                    Return "System:"
                Case 210
                    Return "System type:"
                Case 211
                    Return "Version:"
                Case 212
                    Return "User:"
                Case 213
                    Return "Framework:"
                Case 214
                    Return "Application:"
                Case 215
                    Return "Compiled:"
                Case 216
                    Return "Set drives"
                Case 217
                    Return "Drive:"
                Case 218
                    Return "Create bootable USB mass storage device"
                Case 219
                    Return "USB mass storage device:"
                Case 220
                    Return "Show in Explorer"
                ' In a VB literal only the doubled quote is special, so the % in 221 and 1335 is
                ' an ordinary character and is returned as written.
                Case 221
                    Return "Primary partition in %:"
                Case 222
                    Return "Primary partition in MB:"
                Case 223
                    Return "OK"
                Case 224
                    Return "Settings"
                Case 225
                    Return "&Suggest recommended values in the management dialog"
                Case 226
                    Return "More tools"
                ' The access key here is K, while 140 and 231 mark O, and 223 and 229 mark none.
                ' These are separate slots, so changing the marked letter in one does not affect
                ' the others.
                Case 227
                    Return "O&K"
                Case 228
                    Return "Information"
                Case 229
                    Return "OK"
                Case 230
                    Return "Supported Microsoft products"
                Case 231
                    Return "&OK"
                ' 232 marks A. 84 marks A too, in "&Abort". Each caption's letter is set only in
                ' its own Case.
                Case 232
                    Return "&About"
                Case 233
                    Return "Missing updates"
                Case 234
                    Return "Select missing updates"
                ' 235 is three lines. The second part keeps a trailing space after "computer"
                ' before its break.
                Case 235
                    Return "Please specify for which computer you want to select the" & vbCrLf & _
                        "missing updates. You can choose between this computer " & vbCrLf & _
                        "and a network computer."
                ' 236 and 237 both mark M. They differ only in the final words, "this computer"
                ' and "network computer".
                Case 236
                    Return "&Missing updates on this computer"
                Case 237
                    Return "&Missing updates on network computer"
                Case 238
                    Return "Use name or IP address"
                Case 239
                    Return "Selecting components to install"
                Case 240
                    Return "Please select the products to install"
                Case 241
                    Return "Supported products"
                Case 242
                    Return "My selection"
                Case 243
                    Return "Selection integration"
                Case 244
                    Return "Please select a product category"
                Case 245
                    Return "Some Microsoft products allow you to integrate the updates " & vbCrLf & _
                        "into the Product DVD. As a result the updates are already " & vbCrLf & _
                        "available after the first product installation."
                Case 246
                    Return "W&indows"
                Case 247
                    Return "&Office"
                ' 248 spells "64-bit" with a hyphen and no access key. 1263 uses "&64bit", which
                ' marks the digit 6.
                Case 248
                    Return "I am using the 64-bit version"
                Case 249
                    Return "Manage image"
                Case 250
                    Return "Configuration"
                Case 251
                    Return "System:"
                ' 252 and 460 both return "WADK:". 253 and 461 are two wordings of the matching
                ' question.
                Case 252
                    Return "WADK:"
                Case 253
                    Return "Where can I get/download the WADK?"
                Case 254
                    Return "Sources"
                Case 255
                    Return "Image:"
                Case 256
                    Return "Index:"
                ' 257 and 1250 ask about the same index field in different wordings. 256 and 1245
                ' are its labels.
                Case 257
                    Return "What index do I have to specify?"
                Case 258
                    Return "Updates:"
                Case 259
                    Return "Files:"
                Case 260
                    Return "Actions"
                ' 261 marks O and 263 marks I. 265 and 266 share the letter a inside "image".
                Case 261
                    Return "&Open image"
                Case 262
                    Return "Identify integrated packets"
                Case 263
                    Return "&Integrate updates"
                Case 264
                    Return "Integrate more files"
                ' 265 and 266 mark the same a in "im&age". The two captions differ only after that
                ' word.
                Case 265
                    Return "Close im&age and save changes"
                Case 266
                    Return "Close im&age and discard changes"
                Case 267
                    Return "&Discard changes (if problems arise)"
                ' 268 has no ampersand and so no access key, unlike the other actions from 261 to
                ' 267.
                Case 268
                    Return "Create ISO file"
                Case 269
                    Return "Knowledge Base article number"
                Case 270
                    Return "Please specify the KB article number"
                ' 271 names the button in plain single quotes. The word matches the Continue
                ' caption of 7 and 30 without the ampersand.
                Case 271
                    Return "The Knowledge Base article number is associated with the updates. Please enter this number individually and press 'Continue'."
                Case 272
                    Return "Knowledge Base Article number:"
                Case 273
                    Return "Update ID"
                Case 274
                    Return "Please enter an update identifier"
                ' 275 states the identifier length as plain text. Nothing in this method checks
                ' any identifier against it.
                Case 275
                    Return "The update identifier denotes a unique update and consists of a 40-digit character and number combination"
                Case 276
                    Return "Update ID:"
                Case 277
                    Return "Selection of files"
                ' 278 and 282 return the same label as separate slots. 279 repeats 126.
                Case 278
                    Return "Files found and already recorded:"
                Case 279
                    Return "Files to copy:"
                Case 280
                    Return "Source:"
                Case 281
                    Return "Total size in MB:"
                Case 282
                    Return "Files found and already recorded:"
                Case 283
                    Return "Removing files"
                Case 284
                    Return "Removing outdated files"
                ' 285 is one sentence without a line break, so any wrapping is left to the
                ' control.
                Case 285
                    Return "The following summary represents the updates no longer considered necessary by the Windows Update Agent."
                Case 286
                    Return "Computer names"
                Case 287
                    Return "Please enter a computer name"
                ' 288 is three lines. Its first two parts end with "with " and "be" before their
                ' breaks.
                Case 288
                    Return "Please specify a computer that will be analyzed with " & vbCrLf & _
                        "the Windows Update Agent. The updates can then be" & vbCrLf & _
                        "downloaded."
                Case 289
                    Return "Name:"

                ' 290 is the only one of these "Use ... name or IP address" texts that includes
                ' the word "computer".
                Case 290
                    Return "Use computer name or IP address"
                Case 291
                    Return "Show information"
                Case 292
                    Return "Please specify a computer name"
                Case 293
                    ' 293 has a trailing space before its single break, so it shows as two lines.
                    Return "The information below will be collected and shown " & vbCrLf & _
                        "for the selected computer."
                ' 294 to 299 are a separate set of labels from 156 to 162. They add "Processor:"
                ' and leave out the IP address label.
                Case 294
                    Return "Computer:"
                Case 295
                    Return "Operating System:"
                Case 296
                    Return "Version:"
                Case 297
                    Return "Service Pack:"
                Case 298
                    Return "Architecture:"
                Case 299
                    Return "Processor:"
                Case 300
                    Return "Preparation"
                Case 301
                    Return "Copy Product DVD"
                ' 302 is three lines. Each of the first two parts ends with a space before vbCrLf.
                Case 302
                    Return "The Product DVD is the installation media with which the software will be " & vbCrLf & _
                        "installed. Data already available in the target folder will be overwritten " & vbCrLf & _
                        "during data transfer."
                ' 303 is one of several progress texts that end in ", please wait...". 543 and 569
                ' use "Operation" instead of "Procedure".
                Case 303
                    Return "Procedure in progress, please wait..."
                ' 304 marks I. 696 is the following slot but holds unrelated text.
                Case 304
                    Return "&I do not want to copy the Product DVD to the hard drive"
                Case 305
                    Return "Connect to a WSUS-Server"
                Case 306
                    Return "Please enter the following information to create a short-term connection with a WSUS-Server"
                Case 307
                    Return "WSUS-Server:"
                ' 308 is hyphenated like 307. 481 is the matching prompt when the field is empty.
                Case 308
                    Return "WSUS-Status-Server:"
                Case 309
                    Return "Computer group:"
                Case 310
                    Return "Computer:"
                ' 311 is displayed as an example. This method returns it as text and does nothing
                ' else with it.
                Case 311
                    Return "Example: http://IntranetUpd01"
                Case 312
                    Return "Edit update file"
                ' 313 and 314 are a before-and-after pair of labels, each ending in a colon
                ' without a space.
                Case 313
                    Return "Number of old records:"
                Case 314
                    Return "Number of new records:"
                Case 315
                    Return "File:"
                Case 316
                    Return "Parameter:"
                Case 317
                    Return "Operating System:"
                Case 318
                    Return "Language:"
                Case 319
                    Return "Type:"
                Case 320
                    Return "Description:"
                ' 321 and 364 both return "&Save" with S marked.
                Case 321
                    Return "&Save"
                Case 322
                    Return "Show information"
                Case 323
                    Return "Show update information"
                ' 324 breaks after "KB-Number. " including the space, so its second line starts on
                ' "The".
                Case 324
                    Return "Please select a KB-Number. " & vbCrLf & _
                        "The appropriate information will be shown."
                Case 325
                    Return "KB-Number:"
                Case 326
                    Return "Sort in ascending order"
                Case 327
                    Return "Selected computer:"
                Case 328
                    Return "Enter KB-Number:"
                Case 329
                    Return "Current information:"
                Case 330
                    Return "Refresh information"
                Case 331
                    Return "Information"
                Case 332
                    Return "Title:"
                Case 333
                    Return "Description:"
                Case 334
                    Return "Degree of difficulty:"
                Case 335
                    Return "Published:"
                Case 336
                    Return "Installed:"
                Case 337
                    Return "Product:"
                Case 338
                    Return "Class:"
                Case 339
                    Return "&Export"
                Case 340
                    Return "Select type"
                Case 341
                    Return "Please select one of the options"
                Case 342
                    Return "You can download updates for different computers " & vbCrLf & _
                        "and create a report."
                ' 343 to 346 mark D, o, w and r, four different letters, so no two of these
                ' captions share an Alt key.
                Case 343
                    Return "&Download updates for this computer"
                Case 344
                    Return "D&ownload updates for network computers"
                Case 345
                    Return "Do&wnload updates for foreign computers"
                Case 346
                    Return "C&reate report for different computers"
                Case 347
                    Return "Recording updates"
                Case 348
                    Return "Updates not yet recorded"
                Case 349
                    Return "Product"
                Case 350
                    Return "Type"
                Case 351
                    Return "Data records to be saved"
                Case 352
                    Return "Description"
                Case 353
                    Return "Size"
                Case 354
                    Return "Number of files not yet recorded"
                Case 355
                    Return "More products"
                Case 356
                    Return "Preparation"
                Case 357
                    Return "Parameter:"
                Case 358
                    Return "What parameters are available?"
                Case 359
                    Return "Operating System:"
                Case 360
                    Return "Type:"
                Case 361
                    Return "Language:"
                ' 362 marks the d in "delete" and 363 marks N in "Never". The two start with the
                ' same word but use different keys.
                Case 362
                    Return "Never &delete selected file(s)"
                Case 363
                    Return "&Never reuse selected file(s)"
                Case 364
                    Return "&Save"
                Case 365
                    Return "Welcome to Get WSUS Content .NET"
                ' 366 names two buttons in single quotes and has one break, so it shows as two
                ' lines.
                Case 366
                    Return "Please select one of the tasks on the left side. By using the buttons 'Next' and 'Back' " & vbCrLf & _
                        "in the lower section you can move within the tasks."
                ' 367 and 371 both mark S. 368, 369 and 370 mark u, M and E.
                Case 367
                    Return "&Search for updates"
                Case 368
                    Return "Show &update information"
                Case 369
                    Return "&Manage personal update archive"
                Case 370
                    Return "&Execute as different user"
                Case 371
                    Return "&Set general options"
                Case 372
                    Return "User Identification"
                Case 373
                    Return "Computer name:"
                Case 374
                    Return "Administrator password:"
                Case 375
                    Return "Select type"
                Case 376
                    Return "Please select one of the options"
                Case 377
                    Return "You can copy updates based on various criteria from the " & vbCrLf & _
                        "WSUS-Server and select updates for installation later."
                ' 378 to 383 mark Q, U, A, o, l and S. 381 and 382 both begin with C, so each
                ' marks a different later letter.
                Case 378
                    Return "&Query KB-Numbers"
                Case 379
                    Return "&Update ID"
                Case 380
                    Return "&All downloaded files"
                Case 381
                    Return "C&omputer"
                Case 382
                    Return "C&lipboard"
                Case 383
                    Return "&Select updates for installation"
                Case 384
                    Return "Enter search word"
                ' 385 ends in ": ". For example 385 & "12" reads "Number of files selected for
                ' download: 12".
                Case 385
                    Return "Number of files selected for download: "
                ' 386 ends with a space and 387 begins with one, so a file name fits between them.
                ' For example 386 & "a.cab" & 387 reads "The file a.cab from the Microsoft
                ' Download Catalog caused an error on selection."
                Case 386
                    Return "The file "
                Case 387
                    Return " from the Microsoft Download Catalog caused an error on selection."
                ' 388 to 397 are ten field names in the same order as the ten fields of 624, but
                ' they are separate texts. 624 says "Existing" and "Download-URL" where 392 and
                ' 393 say "Present" and "Download URL", so changing one set does not change the
                ' other.
                Case 388
                    Return "KB-Number"
                Case 389
                    Return "Title"
                Case 390
                    Return "Installed"
                Case 391
                    Return "File"
                Case 392
                    Return "Present"
                Case 393
                    Return "Download URL"
                Case 394
                    Return "Published"
                Case 395
                    Return "Computer"
                Case 396
                    Return "Operating system"
                Case 397
                    Return "Operating system version"
                ' 398, 402 and 573 each end in ": " so that a list can follow directly. They
                ' differ in "this computer" versus "the computer".
                Case 398
                    Return "Following updates are not installed on this computer: "
                Case 399
                    Return "Information for "
                ' 400 and 401 are the plain Yes and No words with no access key or punctuation.
                Case 400
                    Return "Yes"
                Case 401
                    Return "No"
                Case 402
                    Return "Following updates are not installed on the computer: "
                Case 403
                    Return "Search for updates (Express Mode)"
                Case 404
                    Return "Search for updates (Expert Mode)"
                ' 405 ends in ": " and 406 begins with ", ", so names can follow each. For example
                ' 405 & "SRV1" & 406 & "DB1" reads "Identify SQL Server: SRV1, Database: DB1".
                Case 405
                    Return "Identify SQL Server: "
                Case 406
                    Return ", Database: "
                Case 407
                    Return "Download driver (Local)"
                Case 408
                    Return "Download driver (Network)"
                Case 409
                    Return "View descriptions"
                Case 410
                    Return "Edit update database"
                Case 411
                    Return "Copy selected files"
                Case 412
                    Return "View event log"
                Case 413
                    Return "Perform clean-ups"
                Case 414
                    Return "Show information from a network computer"
                Case 415
                    Return "Create new update directory"
                ' 416 and 1058 hold the same text. 1349 is a shorter title for the same subject.
                Case 416
                    Return "Download components for Windows XP and earlier"
                Case 417
                    Return "Update Sysinternals-Suite"
                Case 418
                    Return "Open System Restore"
                Case 419
                    Return "Open update folder"
                Case 420
                    Return "Open application folder"
                Case 421
                    Return "Open backup folder"
                Case 422
                    Return "Open update file"
                Case 423
                    Return "Open Information file"
                Case 424
                    Return "Open exclude file"
                Case 425
                    Return "Show Windows Update Agent return values"
                ' 426 is the shortest of the texts that ask whether to update now. See the note
                ' above 94.
                Case 426
                    Return "Windows Update Agent is not up to date. Would you like to update it now?"
                Case 427
                    Return "This function is not meant to work in connection with a WSUS-Server."
                Case 428
                    Return "The system has not been analyzed yet."
                Case 429
                    Return "The management file has already been found in "
                Case 430
                    Return ". The file will not be overwritten."
                ' 431 and 432 differ only in the final period. 1418 repeats 431 without it.
                Case 431
                    Return "Please select a file"
                Case 432
                    Return "Please select a file."
                Case 433
                    Return "The directory has been recreated."
                Case 434
                    Return "Please select the products to adopt"
                Case 435
                    Return "This functionality is only available on Windows Vista or higher."
                Case 436
                    Return "The Windows image is too large to be copied onto a FAT32 media."
                Case 437
                    Return "Please insert a USB mass storage device."
                ' 438 ends with ": " so that a count can be appended directly, as in 438 & "7".
                Case 438
                    Return "Number of files identified to be copy: "
                Case 439
                    Return "From USB mass storage device"
                Case 440
                    Return "From disk"
                Case 441
                    Return "No entries have been identified."
                Case 442
                    Return "Please select the files to copy."
                Case 443
                    Return "No file selected to copy."
                ' 444 puts the unit in parentheses before ": ". For example 444 & "250" reads
                ' "Volume to be transfer (MB): 250".
                Case 444
                    Return "Volume to be transfer (MB): "
                Case 445
                    Return "Number of selected files: "
                Case 446
                    Return "Target: "
                ' 447 ends with a space so that text appended after it stays a separate word.
                Case 447
                    Return "&Use offline informationen from "
                Case 448
                    Return ""
                Case 449
                    Return "No information available"
                Case 450
                    Return "Copy Product-DVD to disk drive"
                Case 451
                    Return "Please insert the Product-DVD"
                Case 452
                    Return "This version is not supported. The operation will be aborted."
                Case 453
                    Return "The image is still open. Would you like to save the changes?"
                ' Inside a VB string literal a doubled quote "" stands for one quote character.
                ' The user therefore sees both paths wrapped in single double-quote marks, and the
                ' backslashes are shown as written.
                Case 454
                    Return "Please specify the correct path. e.g. ""C:\Program Files\Windows AIK"" for the WAIK and ""C:\Program Files (x86)\Windows Kits\8.0"" for the WADK."
                Case 455
                    Return "Please install the Windows AIK for Windows 7 or the Windows ADK."
                Case 456
                    Return "Please select an image."
                Case 457
                    Return "Please specify the folder with the updates to integrate."
                Case 458
                    Return "You must open the image first. The operation will be aborted."
                Case 459
                    Return "Please select the .wim file"
                Case 460
                    Return "WADK:"
                Case 461
                    Return "Where can I download the WADK?"
                Case 462
                    Return "WAIK:"
                Case 463
                    Return "Where can I download the WAIK?"
                ' 464 and 465 cover an empty KB-number input in two different wordings.
                Case 464
                    Return "You have to enter a comma separated KB-Article number."
                Case 465
                    Return "No KB-Number selected."
                ' 466 ends in ": ". For example 466 & "123, 456" reads "...in the WSUS-Database:
                ' 123, 456".
                Case 466
                    Return "Searching for the following KB-Numbers in the WSUS-Database: "
                Case 467
                    Return "The search for the following update-ID has started: "
                Case 468
                    Return "No files were specified for copying."
                Case 469
                    Return "No files were selected to copy."
                Case 470
                    Return "Please specify the drive of your USB mass storage device."
                ' Unlike 541, 471 has no trailing space, so a caller has to put a space before the
                ' drive. For example 471 & " E:" & 472 reads "The drive E: is not a valid USB mass
                ' storage device. The operation will be aborted."
                Case 471
                    Return "The drive"
                Case 472
                    Return " is not a valid USB mass storage device. The operation will be aborted."
                Case 473
                    Return "Found files:"
                ' 474, 475 and 476 wrap a drive letter and a number. For example 474 & "E" & 475 &
                ' "1024" & 476 reads "Show drive E (1024 MB free)". 475 opens the parenthesis and
                ' 476 closes it, so both have to be used together.
                Case 474
                    Return "Show drive "
                Case 475
                    Return " ("
                Case 476
                    Return " MB free)"
                ' 477 repeats 468. 478 and 469 say the same thing in different word order.
                Case 477
                    Return "No files were specified for copying."
                Case 478
                    Return "No files to copy were selected."
                Case 479
                    Return "Could not identify a drive. Please make sure that you inserted the Product-DVD. The operation will be aborted."
                ' 480 to 483 are prompts for empty fields. Each ends with a period and is returned
                ' on its own.
                Case 480
                    Return "Please specify a WSUS-Server."
                Case 481
                    Return "Please specify a WSUS-Status-Server."
                Case 482
                    Return "Please specify a computer group."
                Case 483
                    Return "Please specify a computer."
                Case 484
                    Return "Info about Get WSUS Content .NET"
                ' The credits are built from many literals joined by & over continued lines. Each
                ' vbCrLf & vbCrLf leaves an empty line between paragraphs. Like the dash in 974,
                ' the bullet characters keep their form only in an encoding that can hold them.
                Case 485
                    Return "Copyrights and credits:" & vbCrLf & vbCrLf & _
                        "Get WSUS Content .NET analyzes Windows machines for Microsoft updates and installs them. In addition it can also install " & vbCrLf & _
                        "updates from third-party vendors and sources." & vbCrLf & vbCrLf & _
                        "• WSUS SQL query: Jordan Blake" & vbCrLf & _
                        "• Includes File Downloader. By courtesy of Alex Winter, http://www.filedownloader.example" & vbCrLf & _
                        "• Icons by courtesy of http://www.vistaicons.com/" & vbCrLf & _
                        "• Uses DotNetZip Library http://dotnetzip.codeplex.com/" & vbCrLf & vbCrLf & _
                        "Special thanks go to Chris Holden for all the valuable tips, assistance and for his Device Remover that was very handy on WMI " & vbCrLf & _
                        "queries. https://deviceremover.example/" & vbCrLf & vbCrLf & _
                        "Translation: Chris Holden and Sam Porter"
                Case 486
                    Return "The changes will be saved."
                ' 487 ends in ": ", so a count appended directly is already separated from the
                ' label.
                Case 487
                    Return "Number of new entries: "
                ' 488 to 502 are labels that end with ": " including the space, so a value
                ' appended directly is already separated. For example 489 & "123456" reads
                ' "KB-Number: 123456".
                Case 488
                    Return "Computer: "
                Case 489
                    Return "KB-Number: "
                Case 490
                    Return "Title: "
                Case 491
                    Return "Product: "
                Case 492
                    Return "Class: "
                Case 493
                    Return "Degree of difficulty: "
                Case 494
                    Return "Description: "
                Case 495
                    Return "File: "
                Case 496
                    Return "Update ID: "
                Case 497
                    Return "Installed: "
                Case 498
                    Return "Published: "
                Case 499
                    Return "Language: "
                Case 500
                    Return "Maximum size in MB: "
                Case 501
                    Return "More Information: "
                Case 502
                    Return "Download address: "
                ' 503 is a complete sentence. 504 to 506 that follow are labels with trailing ":
                ' ".
                Case 503
                    Return "This entry does not exist."
                ' 504 to 506 end with ": ". For example 504 & "3" reads "Number of replaced
                ' updates: 3".
                Case 504
                    Return "Number of replaced updates: "
                Case 505
                    Return "Update visible: "
                Case 506
                    Return "Refresh information for: "
                Case 507
                    Return "Searching for all updates."
                Case 508
                    Return "Please select a .txt file."
                Case 509
                    Return "The following files have been used: "
                Case 510
                    Return "Either you selected a wrong file or tried to use a file created with an earlier version."
                Case 511
                    Return "Error"
                ' 512 and 513 repeat 752 and 754 as separate slots.
                Case 512
                    Return "Service Packs"
                Case 513
                    Return "Feature Packs"
                Case 514
                    Return "There are no entries to record."
                ' 515 to 518 share the opening "You did not specify". Each ends with a period and
                ' stands alone.
                Case 515
                    Return "You did not specify any parameters."
                Case 516
                    Return "You did not specify a file."
                Case 517
                    Return "You did not specify the Operating System."
                Case 518
                    Return "You did not specify the type."
                Case 519
                    Return "Miscellaneous"
                Case 520
                    Return "Please select an entry"
                Case 521
                    Return "There are no parameters for this format."
                ' 522 and 523 cover a missing target directory in two wordings.
                Case 522
                    Return "You must specify a target directory."
                Case 523
                    Return "No target directory given."
                Case 524
                    Return "Status"
                Case 525
                    Return "Loading settings, please wait..."
                ' 526 uses vbCr, a lone carriage return, rather than vbCrLf. Two vbCr give two CR
                ' characters and no line feed, so a caller that splits text on vbCrLf finds no
                ' break here.
                Case 526
                    Return "You must be a member of the administrators group in order to use the application." & vbCr & _
                        vbCr & "Get WSUS Content .NET will be closed now."
                ' 527 and 528 are 403 and 404 with a leading ampersand. Both mark S.
                Case 527
                    Return "&Search for updates (Express Mode)"
                Case 528
                    Return "&Search for updates (Expert Mode)"
                Case 529
                    Return "&Extract updates"
                ' 530 begins with a space, so it can follow a name directly. For example "App" &
                ' 530 reads "App Portable version".
                Case 530
                    Return " Portable version"
                Case 531
                    Return "It has been found that the Windows Update Agent is not up to date. Would you like to update it now?"
                Case 532
                    Return "Installing Windows Update Agent, please wait..."
                Case 533
                    Return "Please select an entry"
                ' 534 and 535 form a pair like 809 and 810 but end with an abort notice. 553 and
                ' 554 hold the same pair again.
                Case 534
                    Return "The directory "
                Case 535
                    Return " could not be found. The operation will be aborted."
                ' 536 and 537 differ only in the leading space of 536, which keeps it apart from
                ' text placed in front of it.
                Case 536
                    Return " Additional updates"
                Case 537
                    Return "Additional updates"
                Case 538
                    Return "Gathering additional Office updates"
                Case 539
                    Return "Additional Office updates"
                Case 540
                    Return "Please specifiy the drive of your USB mass storage device."
                ' The trailing space here and the leading space in 542 put a drive name between
                ' them. For example 541 & "E:" & 542 reads "The drive E: is not a valid USB mass
                ' storage device. The operation will be aborted."
                Case 541
                    Return "The drive "
                Case 542
                    Return " is not a valid USB mass storage device. The operation will be aborted."
                Case 543
                    Return "Operation in progress, please wait..."
                ' 544, 570 and 790 each return "Analyzing " with a trailing space so that a name
                ' can follow.
                Case 544
                    Return "Analyzing "
                Case 545
                    Return "Download"
                Case 546
                    Return "Downloading, please wait..."
                Case 547
                    Return "Definition updates"
                ' 548 ends in a space so that a name can follow. For example 548 & "a.cab" & 549
                ' reads "Adding a.cab on hold (".
                Case 548
                    Return "Adding "
                ' 549 opens a parenthesis that neither 548 nor 550 closes. A closing one has to
                ' come from text placed after it.
                Case 549
                    Return " on hold ("
                ' 550 and 610 start with a space before the comma. For example 609 & "a.cab" & 610
                ' reads "Downloading a.cab , please wait...".
                Case 550
                    Return " , please wait..."
                Case 551
                    Return "Copying files to "
                Case 552
                    Return "Copy"
                Case 553
                    Return "The directory "
                Case 554
                    Return " could not be found. The operation will be aborted."
                Case 555
                    Return "Checking and recording new updates, please wait..."
                Case 556
                    Return "Creating installation scripts and copying files, please wait..."
                ' 557 begins with a space so that a path can come in front of it. For example
                ' "D:\x" & 557 reads "D:\x could not be found."
                Case 557
                    Return " could not be found."
                Case 558
                    Return "Creating installation scripts for missing updates, please wait..."
                Case 559
                    Return "Install missing updates"
                ' 560 and 585 return the same sentence as separate slots.
                Case 560
                    Return "Installs the selected updates"
                Case 561
                    Return "Missing updates"
                Case 562
                    Return "Copying missing updates, please wait..."
                Case 563
                    Return "Creating list, please wait..."
                ' 564, 733 and 734 end in a trailing space so that a server or source name can be
                ' appended.
                Case 564
                    Return "Create list of all authorized updates on "
                Case 565
                    Return ""
                Case 566
                    Return "Reading update information"
                Case 567
                    Return "Reading update information, please wait..."
                Case 568
                    Return "Scanning"
                Case 569
                    Return "Operation in progress, please wait..."
                Case 570
                    Return "Analyzing "
                Case 571
                    Return "Reading"
                Case 572
                    Return "Reading data, please wait..."
                Case 573
                    Return "The following updates are not installed on the computer: "
                Case 574
                    Return "Searching on WSUS-Server "
                ' 575 and 576 end in ": ", so a file name can be appended to each directly.
                Case 575
                    Return "Physical file: "
                Case 576
                    Return "File according to database: "
                Case 577
                    Return "Listing files, please wait..."
                Case 578
                    Return "Identifying files"
                Case 579
                    Return "Selected product: "
                Case 580
                    Return "Querying database, please wait..."
                Case 581
                    Return "Database query"
                Case 582
                    Return "Copy in progress, please wait..."
                Case 583
                    Return "Files for installation"
                ' 584 names the file in plain single quotes, which need no doubling inside a VB
                ' literal.
                Case 584
                    Return "The file 'Autologon.exe' could not be found. There will be no automatic restart for the installation."
                Case 585
                    Return "Installs the selected updates"
                Case 586
                    Return "Files have been copied."
                Case 587
                    Return "There is not enough storage space available."
                Case 588
                    Return "There are no entries to delete."
                Case 589
                    Return ""
                ' Starts with a space so that a count placed in front stays a separate word. For
                ' example "3" followed by this text begins "3 files".
                Case 590
                    Return " files(s) have been deleted."
                Case 591
                    Return "Determining files to copy, please wait..."
                ' 592 and 680 return the same text with a trailing space for a name.
                Case 592
                    Return "Copying "
                Case 593
                    Return "Reading data, please wait..."
                Case 594
                    Return "Reading data"
                Case 595
                    Return "Operation in progress"
                Case 596
                    Return "Mounting image, please wait..."
                Case 597
                    Return "Integrating files, please wait..."
                ' 598 begins with a space. For example "KB123" & 598 reads "KB123 has been
                ' integrated."
                Case 598
                    Return " has been integrated."
                Case 599
                    Return "Integrating more files, please wait..."
                Case 600
                    Return "The image has been saved."
                Case 601
                    Return "Identifying packets"
                Case 602
                    Return "Identifying packets, please wait..."
                Case 603
                    Return "Operation in progress"
                Case 604
                    Return "Discarding changes, please wait..."
                Case 605
                    Return "The changes have been discarded."
                Case 606
                    Return "Creating ISO image, please wait..."
                ' 607 ends in a space so that an image name can follow. Text placed after that
                ' name has to supply its own leading space.
                Case 607
                    Return "The image "
                Case 608
                    Return "No drivers have been found."
                ' 609 and 610 frame a name. The space in 609 separates the name from
                ' "Downloading", and 610 adds " , please wait..." after it.
                Case 609
                    Return "Downloading "
                Case 610
                    Return " , please wait..."
                ' 611 and 612 frame a running count. For example 611 & "3" & 612 & "10" reads
                ' "Download 3 of 10".
                Case 611
                    Return "Download "
                Case 612
                    Return " of "
                ' Ends with an opening parenthesis. The closing one has to come from whatever text
                ' is appended after it.
                Case 613
                    Return "Download information ("
                Case 614
                    Return "Processing"
                Case 615
                    Return "Processing files, please wait..."
                Case 616
                    Return "Restarting services, please wait..."
                ' 617 ends with a space so that a computer name can follow directly.
                Case 617
                    Return "Starting services on "
                Case 618
                    Return "Export"
                Case 619
                    Return "Exporting data, please wait..."
                ' 620 to 623 end in ":;". The semicolon closes the label's field, so a value
                ' appended directly lands in the next field. For example 620 & "PC01" reads
                ' "Computer:;PC01", which splits into "Computer:" and "PC01".
                Case 620
                    Return "Computer:;"
                Case 621
                    Return "Created by:;"
                Case 622
                    Return "Date:;"
                Case 623
                    Return "Number of entries:;"
                ' This line holds ten column names separated by semicolons. Any row meant to line
                ' up under it needs the same ten fields in the same order. A semicolon added
                ' inside a name would split it into an extra column.
                Case 624
                    Return "KB-Number;Title;Installed;File;Existing;Download-URL;Published;Computer;Operating System;Operating System version"
                Case 625
                    Return "Please specify an image."
                Case 626
                    Return "Collecting information, please wait..."
                Case 627
                    Return "Information"
                Case 628
                    Return "Protocol entires"
                Case 629
                    Return "Reading protocol entires, please wait..."
                ' 630 to 632 end in ": " instead of the ":;" used in 620 to 622. For example 630 &
                ' "PC01" reads "Computer: PC01" and contains no field split.
                Case 630
                    Return "Computer: "
                Case 631
                    Return "Created by: "
                Case 632
                    Return "Date: "
                Case 633
                    Return "Counting entries, please wait..."
                Case 634
                    Return "Reading protocol entries, please wait..."
                Case 635
                    Return "Identifying computer, please wait..."
                Case 636
                    Return "Identifying computer"
                Case 637
                    Return "Identifying updates, please wait..."
                Case 638
                    Return "Updates for "
                Case 639
                    Return "Copying updates, please wait..."
                Case 640
                    Return "Updates from clipboard"
                Case 641
                    Return "Downloaded file: "
                Case 642
                    Return "The clipboard data did not contain any available files."
                ' 643 ends with a space so that text placed after it stays a separate word.
                Case 643
                    Return "An update has been copied "
                ' 644 ends in a bare colon, unlike 487, so a count appended directly touches the
                ' colon.
                Case 644
                    Return "Number of updates copied:"
                Case 645
                    Return ""
                Case 646
                    Return "Create list"
                Case 647
                    Return "Listing files, please wait..."
                Case 648
                    Return "Stopping services, please wait..."
                Case 649
                    Return "Establish connection"
                ' 650 ends in ": " so that a group name can be appended directly.
                Case 650
                    Return "Group: "
                Case 651
                    Return "Stopping services, please wait..."
                Case 652
                    Return "Remove connection"
                Case 653
                    Return "Identifying data, please wait..."
                Case 654
                    Return "Identifying data"
                ' Four semicolon-separated column names. As with 624, rows matched to this header
                ' need four fields in this order.
                Case 655
                    Return "KB-Number;Title;Description;Filename"
                Case 656
                    Return "Loading components, please wait..."
                Case 657
                    Return "Missing components"
                Case 658
                    Return "Identifying drivers, please wait..."
                ' 659 ends in a space so that a computer name can follow directly.
                Case 659
                    Return "Drivers identified for "
                ' 660 to 665 are labels ending in ": ". Several repeat 490, 494 and 495 as
                ' separate slots.
                Case 660
                    Return "Title: "
                Case 661
                    Return "Description: "
                Case 662
                    Return "File: "
                Case 663
                    Return "ID: "
                Case 664
                    Return "Product: "
                Case 665
                    Return "Directory: "
                Case 666
                    Return "Unpacking, please wait..."
                Case 667
                    Return "Unpacking"
                Case 668
                    Return "Please select the update directory."
                Case 669
                    Return "Accepting files, please wait..."
                Case 670
                    Return "Accepting data"
                Case 671
                    Return "Copying files, please wait..."
                Case 672
                    Return "Create directory"
                Case 673
                    Return "Downloading archive, please wait..."
                Case 674
                    Return "Updating Sysinternals-Suite"
                Case 675
                    Return "Updating files, please wait..."
                Case 676
                    Return "Cleaning up update file, please wait..."
                Case 677
                    Return "Cleanup"
                Case 678
                    Return "Copying updates, please wait..."
                Case 679
                    Return "Copy updates"
                Case 680
                    Return "Copying "
                Case 681
                    Return "Creating DVD, please wait..."
                Case 682
                    Return "The operation has been finished."
                ' 683 and 783 both begin with a space. 851 carries the same words without one.
                Case 683
                    Return " has been created."
                Case 684
                    Return "Reading entries, please wait..."
                Case 685
                    Return "Entries"
                Case 686
                    Return "Gathering files, please wait..."
                Case 687
                    Return "Files"
                ' 688 ends with a space and 689 starts with one, so a path fits between them. For
                ' example 688 & "E:\" & 689 reads "The target directory E:\ is too small. Please
                ' select another mass storage device."
                Case 688
                    Return "The target directory "
                Case 689
                    Return " is too small. Please select another mass storage device."
                ' A number goes between 690 and 691. For example 690 & "250" & 691 reads "The size
                ' of the USB mass storage device will be exceeded by 250 MBytes."
                Case 690
                    Return "The size of the USB mass storage device will be exceeded by "
                Case 691
                    Return " MBytes."
                ' 692, 693 and 694 take a drive letter, a disk number and a size in turn. 693
                ' begins with the colon that follows the drive letter, so the letter must be
                ' passed without one. For example 692 & "E" & 693 & "1" & 694 reads "Selected
                ' drive: E:, disk number: 1, size primary partition: ".
                Case 692
                    Return "Selected drive: "
                Case 693
                    Return ":, disk number: "
                Case 694
                    Return ", size primary partition: "
                ' As with 693, 696 supplies the colon after the drive letter. For example 695 &
                ' "E" & 696 & "1" reads "You have select drive E:. This equals disk number 1".
                Case 695
                    Return "You have select drive "
                Case 696
                    Return ":. This equals disk number "
                Case 697
                    Return "The data on this drive will be deleted."
                Case 698
                    Return "Are you sure you want to delete the data?"
                Case 699
                    Return "Starting USB mass storage device partitioning."
                Case 700
                    Return "Partitioning finished."
                ' 701 ends with a space so that a target can follow. 703 is the complete sentence
                ' for the USB case.
                Case 701
                    Return "Copying Product DVD to "
                Case 702
                    Return "Copy"
                Case 703
                    Return "Copying Product DVD to USB mass storage device."
                Case 704
                    Return "64-Bit version found, setting up UEFI support."
                ' 705 and 706 contain their own "Product: " prefix. They are whole lines and not
                ' values meant to follow 491.
                Case 705
                    Return "Product: Windows Vista"
                Case 706
                    Return "Product: Windows 7"
                Case 707
                    Return "UEFI support set up."
                Case 708
                    Return "Setting up UEFI support"
                Case 709
                    Return "UEFI"
                Case 710
                    Return "The operation has been completed. The USB mass storage device can now be used."
                Case 711
                    Return "The USB mass storage device has been created."
                Case 712
                    Return "Please select the files for downloading."
                Case 713
                    Return "No file selected for downloading."
                ' 714 repeats 445 and 716 repeats 446, each ending with ": ". 715 is 121 with a
                ' trailing space.
                Case 714
                    Return "Number of selected files: "
                Case 715
                    Return "Files not yet available in the target folder: "
                Case 716
                    Return "Target: "
                Case 717
                    Return "Adding entries, please wait..."
                Case 718
                    Return "Add downloads to waiting queue"
                ' 719 and 720 are file-type captions. 844, 845 and 971 continue the same ".ext
                ' files" form in other slots.
                Case 719
                    Return ".reg files"
                Case 720
                    Return ".bat files"
                Case 721
                    Return "Brief instruction"
                Case 722
                    Return "Be a fan on Facebook"
                Case 723
                    Return "Update directory"
                Case 724
                    Return "Program directory"
                Case 725
                    Return "Backup directory"
                Case 726
                    Return "Update file"
                Case 727
                    Return "Exclude file"
                Case 728
                    Return "Information"
                Case 729
                    Return "Windows Update Agent codes"
                Case 730
                    Return "Command prompt for tools"
                Case 731
                    Return "WSUS-Console"
                Case 732
                    Return "Please select an entry"
                Case 733
                    Return "Creating list of all authorized updates on WSUS-Server "
                Case 734
                    Return "Creating list of all authorized updates from "
                ' 735 is a four-field header separated by semicolons. 996 to 999 hold display
                ' names for the same four fields in the same order.
                Case 735
                    Return "Title;Classification;Description;UpdateId"
                Case 736
                    Return "Get WSUS Content .NET uninstallation"
                Case 737
                    Return "Welcome to Get WSUS Content .NET"
                Case 738
                    Return "This application will remove the following components of" & vbCrLf & _
                        "Get WSUS Content .NET from your computer:"
                ' 739 to 741 each end with a space so that a path or other text can follow
                ' directly.
                Case 739
                    Return "Program directory "
                Case 740
                    Return "Registry entries "
                Case 741
                    Return "Update directory "
                Case 742
                    Return "Delete updates as well"
                Case 743
                    Return "No installation of Get WSUS Content .NET found. The operation will be aborted."
                Case 744
                    Return "Removing Get WSUS Content .NET"
                Case 745
                    Return "Deinstallation"
                ' 746 uses vbCrLf & vbCrLf, which leaves an empty line between the notice and the
                ' question.
                Case 746
                    Return "The computer must be restarted in order to complete the deinstallation process." & vbCrLf & vbCrLf & _
                        "Would you like to restart the computer now? You can restart the computer later if you want."
                ' 747 ends with ": ". For example 747 & "a.cab" reads "Download finished. File:
                ' a.cab".
                Case 747
                    Return "Download finished. File: "
                Case 748
                    Return "Miscellaneous applications"
                Case 749
                    Return "Install updates now"
                ' 750 to 760 are short category and state names with no punctuation. 752 and 754
                ' repeat 512 and 513.
                Case 750
                    Return "Security updates"
                Case 751
                    Return "Critical updates"
                Case 752
                    Return "Service Packs"
                Case 753
                    Return "Updates"
                Case 754
                    Return "Feature Packs"
                Case 755
                    Return "Definition updates"
                Case 756
                    Return "Update Rollups"
                Case 757
                    Return "Mandatory update"
                Case 758
                    Return "Non-Mandatory update"
                Case 759
                    Return "Hidden"
                Case 760
                    Return "Visible"
                ' Numbers 761 to 770 have no Case of their own, so they return "Not specified"
                ' like any unknown index.
                Case 771
                    Return "Per-user update"
                Case 772
                    Return "Non per-user update"
                Case 773
                    Return "Driver"
                Case 774
                    Return "Please click here to remove the connection to the WSUS-Server"
                Case 775
                    Return "Content"
                Case 776
                    Return "Integrating drivers, please wait..."
                ' 777 marks I, like 109 and 263. Each of these slots keeps its own literal.
                Case 777
                    Return "&Integrate drivers"
                Case 778
                    Return "Please specify the folder holding the drivers to integrate."
                Case 779
                    Return "Saving changes, please wait..."
                Case 780
                    Return "Compress and save update directory"
                Case 781
                    Return "Compressing and saving, please wait..."
                ' 782 ends with a space and 783 begins with one, so a file name fits between them.
                ' For example 782 & "backup.zip" & 783 reads "The backup file backup.zip has been
                ' created."
                Case 782
                    Return "The backup file "
                Case 783
                    Return " has been created."
                Case 784
                    Return "The computer will be restarted now to finish the installation process."
                Case 785
                    Return "Microsoft FixIt"
                Case 786
                    Return "Network"
                Case 787
                    Return "Network share for the network installation with Get WSUS Content .NET"
                Case 788
                    Return "Network share could not be created."
                Case 789
                    Return "Network share successfully created."
                Case 790
                    Return "Analyzing "
                Case 791
                    Return "Starting process on "
                Case 792
                    Return "Gathering updates on "
                Case 793
                    Return "Network installation"
                Case 794
                    Return "Automated installation in the network"
                Case 795
                    Return "The following statements will start an installation in the network."
                Case 796
                    Return "Password:"
                Case 797
                    Return "Temporary network share:"
                Case 798
                    Return "Target computer:"
                Case 799
                    Return "User network share: "
                Case 800
                    Return "Please specify a target computer."
                Case 801
                    Return "Please specify a user."
                Case 802
                    Return "Please specify the users password."
                Case 803
                    Return "Please specify the character of the network drive."
                Case 804
                    Return "Guest"
                Case 805
                    Return "The update installation will be on the network computers"
                Case 806
                    Return "User target computer:"
                Case 807
                    Return "Password:"
                ' 808 puts vbCrLf & vbCrLf between the warning and the question, so they show as
                ' two paragraphs.
                Case 808
                    Return "While Get WSUS Content .NET is installing, it will automatically log onto the given user after restarting the system. The password will be saved in plaintext." & vbCrLf & vbCrLf & _
                        "Are you sure that you want to proceed?"
                ' A path goes between 809 and 810. For example 809 & "D:\Share" & 810 reads "The
                ' directory D:\Share could not be found. Would you like to create it now?"
                Case 809
                    Return "The directory "
                Case 810
                    Return " could not be found. Would you like to create it now?"
                ' 811 ends with ": " so that a share path can follow directly.
                Case 811
                    Return "Please make sure that you can access the following network share and its files: "
                Case 812
                    Return "The following information has been collected for the target computer."
                Case 813
                    Return "Acronym:"
                Case 814
                    Return "Calculating hash vlaues, please wait..."
                Case 815
                    Return "Start network installation"
                Case 816
                    Return "The following file seems to be corrupted: "
                Case 817
                    Return "Checking files for validity, please wait..."
                Case 818
                    Return "Checking validity"
                Case 819
                    Return "Local"
                ' 820 and 821 end with ": ", while 1277 and 1278 hold the same words ending in a
                ' bare colon.
                Case 820
                    Return "Download: "
                Case 821
                    Return "Local file: "
                Case 822
                    Return "Please select the file you wish to validate"
                Case 823
                    Return "Selected file: "
                Case 824
                    Return "Identify SHA1 values for selected files"
                ' 825 and 826 end in ": " so that a count can follow. They form a before-and-after
                ' pair.
                Case 825
                    Return "Number of drivers included in the image before integration: "
                Case 826
                    Return "Number of drivers included in the image after integration: "
                Case 827
                    Return "Language UI"
                Case 828
                    Return "Select language"
                Case 829
                    Return "Unpacket"
                Case 830
                    Return "Please specify the previous update directory. The data will be transfered into the actual update directory."
                ' 831 marks I. 1337 has the same wording without an ampersand and so has no access
                ' key.
                Case 831
                    Return "&I want to use NTFS (no UEFI-Support possible)"
                ' 832 uses vbCr & vbCr like 526, two carriage returns with no line feed, before
                ' its question.
                Case 832
                    Return "You want to use the NTFS file system. It is not possible to start UEFI-based systems with it." & vbCr & vbCr & "Are you sure that you want to proceed?"
                Case 833
                    Return "Productkey"
                ' Each vbCr & vbCr & Chr(10) gives three characters, CR, CR and LF. Only the last
                ' two form a vbCrLf pair, so this text differs from slots that use vbCrLf &
                ' vbCrLf.
                Case 834
                    Return "Get WSUS Content .NET is equipped with a database that is already holding recorded updates for different German systems." & vbCr & vbCr & Chr(10) & _
                        "You can adopt these entries for your language or re-enter them manually. " & vbCr & vbCr & Chr(10) & _
                        "Would you like to adopt the entries for your language now?"
                Case 835
                    Return "Adopted entries for: "
                Case 836
                    Return "Adopting update database"
                Case 837
                    Return "Analyzes Windows computer for Microsoft Updates and installs them. In addition it can also install updates from third-party vendors and sources."
                Case 838
                    Return "Up-to-date information, suggestions and wishes can be found on Facebook"
                Case 839
                    Return "Information about Get WSUS Content .NET"
                Case 840
                    Return "Remove Get WSUS Content .NET"
                Case 841
                    Return "Removes Get WSUS Content .NET from this computer"
                Case 842
                    Return "Windows Update Agent return values"
                Case 843
                    Return "Explanation for the Windows Update Agent return values"
                Case 844
                    Return ".vbs files"
                Case 845
                    Return ".ps1 files"
                Case 846
                    Return "Spaces are not allowed in the path or the file name. Please select another storage location."
                Case 847
                    Return "Installation on "
                ' 848 to 850 mark h, m and o. 849 ends with a space inside the literal, after
                ' "device".
                Case 848
                    Return "Installation from &hard disk drive"
                Case 849
                    Return "Installation from USB &mass storage device "
                Case 850
                    Return "Installation from netw&ork"
                ' Unlike 683 and 783, this text has no leading space, so any text placed in front
                ' of it must end with a space itself.
                Case 851
                    Return "has been created."
                ' 852 ends in ": " so that a media name can be appended directly.
                Case 852
                    Return "Media: "
                Case 853
                    Return "Please enter the computer name."
                Case 854
                    Return "Please enter administrator's password."
                Case 855
                    Return "The application has detected that your Windows update Agent is not up to date. Please download additional components and try again."
                ' 856 and 885 both return "Windows Update Agent" as separate slots.
                Case 856
                    Return "Windows Update Agent"
                Case 857
                    Return "Download updates"
                Case 858
                    Return "Local"
                Case 859
                    Return "Network"
                Case 860
                    Return "Third party"
                Case 861
                    Return "Update archive"
                Case 862
                    Return "Manage"
                Case 863
                    Return "Purge"
                Case 864
                    Return "Create update package"
                Case 865
                    Return "All updates"
                Case 866
                    Return "Missing updates"
                Case 867
                    Return "Local"
                Case 868
                    Return "Network"
                Case 869
                    Return "Integrate updates"
                Case 870
                    Return "Windows"
                Case 871
                    Return "Office"
                Case 872
                    Return "Information System"
                Case 873
                    Return "Updateinformation"
                Case 874
                    Return "Report"
                Case 875
                    Return "Windows Server Update Services"
                Case 876
                    Return "Extract updates"
                Case 877
                    Return "KB-Numbers"
                Case 878
                    Return "Update ID"
                Case 879
                    Return "All downloaded files"
                Case 880
                    Return "Computer"
                Case 881
                    Return "Clipboard"
                Case 882
                    Return "Execute as different user"
                Case 883
                    Return "Settings"
                ' 884 to 890 are a separate list of tab names from 177 to 183, and some entries
                ' differ in wording.
                Case 884
                    Return "General"
                Case 885
                    Return "Windows Update Agent"
                Case 886
                    Return "Windows Server Update Services"
                Case 887
                    Return "Langugages"
                Case 888
                    Return "Systeminformation"
                Case 889
                    Return "Mass storage device"
                Case 890
                    Return "Expert"
                Case 891
                    Return "Files found"
                Case 892
                    Return "Files to download"
                Case 893
                    Return "xxx"
                Case 894
                    Return "xxx"
                Case 895
                    Return "xxxx"
                Case 896
                    Return "xxx"
                Case 897
                    Return "Please select the folder that contains the Product DVD."
                Case 898
                    Return "Please specify a folder which contains the Product DVD."
                Case 899
                    Return "Modify Windows Image"
                Case 900
                    Return "Select the Windows Image to modify and choose one of the mentioned tasks."
                Case 901
                    Return "Please specify a search term."
                Case 902
                    Return "Please select the folder which belongs to the search term."
                Case 903
                    Return "Search term"
                Case 904
                    Return "No media has been selected."
                Case 905
                    Return "Refresh"
                Case 906
                    Return "Windows Update Settings"
                Case 907
                    Return "Notify for download and auto install"
                Case 908
                    Return "Auto download and notify for install"
                Case 909
                    Return "Auto download and schedule the install"
                Case 910
                    Return "Allow local admin to choose setting"
                ' 911 is "Every day", and 912 to 918 run from Sunday to Saturday. A weekday n,
                ' counted from 0 for Sunday to 6 for Saturday, is at 912 + n. For example
                ' Wednesday, n = 3, is 915.
                Case 911
                    Return "Every day"
                Case 912
                    Return "Every Sunday"
                Case 913
                    Return "Every Monday"
                Case 914
                    Return "Every Tuesday"
                Case 915
                    Return "Every Wednesday"
                Case 916
                    Return "Every Thursday"
                Case 917
                    Return "Every Friday"
                Case 918
                    Return "Every Saturday"
                ' 919 to 942 are 24 hour captions in order. The caption for hour h (0 to 23) is at
                ' 919 + h. For example 14:00 is 933 and 23:00 is 942.
                Case 919
                    Return "00:00"
                Case 920
                    Return "01:00"
                Case 921
                    Return "02:00"
                Case 922
                    Return "03:00"
                Case 923
                    Return "04:00"
                Case 924
                    Return "05:00"
                Case 925
                    Return "06:00"
                Case 926
                    Return "07:00"
                Case 927
                    Return "08:00"
                Case 928
                    Return "09:00"
                Case 929
                    Return "10:00"
                Case 930
                    Return "11:00"
                Case 931
                    Return "12:00"
                Case 932
                    Return "13:00"
                Case 933
                    Return "14:00"
                Case 934
                    Return "15:00"
                Case 935
                    Return "16:00"
                Case 936
                    Return "17:00"
                Case 937
                    Return "18:00"
                Case 938
                    Return "19:00"
                Case 939
                    Return "20:00"
                Case 940
                    Return "21:00"
                Case 941
                    Return "22:00"
                Case 942
                    Return "23:00"
                Case 943
                    Return "Install while automatic servicing"
                Case 944
                    Return "The settings have been made."
                Case 945
                    Return "Please specify a computername."
                Case 946
                    Return "The selected entries have been excluded and will not be used anymore."
                Case 947
                    Return "Please specify the volume description of the selected image, e. g. GRMCULXFREO_DE_DVD"
                Case 948
                    Return "The product DVD has been already copied to the hard disk"
                Case 949
                    Return "I would like to open the image"
                Case 950
                    Return "I would like to display the already integrated packages"
                Case 951
                    Return "I would like to integrate updates"
                Case 952
                    Return "I would like to integrate drivers"
                Case 953
                    Return "I would like to integrate more files"
                Case 954
                    Return "I would like to save the changes and close the image"
                Case 955
                    Return "I would like to reject the changes and close the image"
                Case 956
                    Return "I’ve got a problem and would like to reject all changes"
                Case 957
                    Return "I would like to create a mass storage device"
                Case 958
                    Return "I would like to create a DVD"
                Case 959
                    Return "Please select WAIK or WADK"
                Case 960
                    Return "Please enter a search term"
                Case 961
                    Return "I would like to use a search term"
                Case 962
                    Return "I would like to convert an .esd file"
                Case 963
                    Return "Please select an .esd image."
                Case 964
                    Return "No Install.esd has been found."
                Case 965
                    Return "Specifications for the mass storage device"
                Case 966
                    Return "Addtional data"
                Case 967
                    Return "&Do not show the welcome screen anymore"
                Case 968
                    Return "Gathering additional data"
                Case 969
                    Return "Listing"
                Case 970
                    Return "A installation packet will be created out of your update archive, which only includes the selected products"
                Case 971
                    Return ".seq files"
                Case 972
                    Return "Create installation sequence"
                Case 973
                    Return "Sequence"
                ' The dash here is an en dash, not a hyphen. Like the typographic quotes in 956
                ' and 1145, it keeps its form only if this file is saved in an encoding that can
                ' hold it.
                Case 974
                    Return "Create user-defined installation sequence – step 1 of 2"
                Case 975
                    Return "Select udpates or files which should be installed or executed in a specific order."
                Case 976
                    Return "Details"
                Case 977
                    Return "Select the system for which you want to install updates or exucute files in a specific order"
                ' 978 uses the same en dash as 974. Its "step 2 of 2" pairs with "step 1 of 2" in
                ' 974, so changing the count means editing both.
                Case 978
                    Return "Create user-defined installation sequence – step 2 of 2"
                Case 979
                    Return "Transfer the desired updates from the left and therefore determine the order on the right side"
                Case 980
                    Return "Files referred to selection"
                Case 981
                    Return "Order"
                Case 982
                    Return "Please specify a file name for the sequence."
                Case 983
                    Return "Please specify a description for the sequence."
                Case 984
                    Return "Office 2007"
                Case 985
                    Return "Office 2010 and later"
                Case 986
                    Return "Selecting missing updates"
                ' 987 and 989 return the same sentence, and 1216 states it in other words.
                Case 987
                    Return "Only updates are offered for installation which are not installed on this computer."
                Case 988
                    Return "Please specify a network computer"
                Case 989
                    Return "Only updates are offered for installation which are not installed on this computer."
                Case 990
                    Return "Local computer"
                Case 991
                    Return "I would like to select missing updates of this computer"
                ' 992 returns its letters as written and ends with a space. This method puts no
                ' value in their place.
                Case 992
                    Return "Use offline information of dd.mm.yyyy "
                Case 993
                    Return "Network computer"
                Case 994
                    Return "I would like to select missing updates of a network computer"
                ' 994, 995 and 1218 return the same sentence as three separate slots.
                Case 995
                    Return "I would like to select missing updates of a network computer"
                ' 996 to 999 are display names matching the fields of 735 in order. 999 reads
                ' "Update identifier" where 735 has "UpdateId".
                Case 996
                    Return "Title"
                Case 997
                    Return "Classification"
                Case 998
                    Return "Description"
                Case 999
                    Return "Update identifier"
                Case 1000
                    Return "The below listed report displays the most important data"
                Case 1001
                    Return "Establish temporarly connection to a WSUS server"
                ' 1002 marks e and 1003 marks r, so these two opposite choices have different Alt
                ' keys.
                Case 1002
                    Return "I would like to &establish a connection to a WSUS server"
                Case 1003
                    Return "I would like to &remove the connection to a WSUS server"
                Case 1004
                    Return "Establish connection"
                Case 1005
                    Return "Remove connection"
                Case 1006
                    Return "Specify the settings for the following categories. They apply for the entire program."
                Case 1007
                    Return "Not sure about the text"
                Case 1008
                    Return "Specifying an update for a file"
                Case 1009
                    Return "Restart update service"
                Case 1010
                    Return "Temporary WSUS connection"
                Case 1011
                    Return "List of all files"
                Case 1012
                    Return "More tools"
                Case 1013
                    Return "Cross-functional tools"
                Case 1014
                    Return "Information"
                Case 1015
                    Return "Select products"
                Case 1016
                    Return "Please select products from the list below which you like to use"
                ' 1017 and 1018 end in a bare colon. 1019 ends in ": ", so it alone separates a
                ' value appended directly.
                Case 1017
                    Return "Start of examination:"
                Case 1018
                    Return "End of examination:"
                ' 1020 has no leading space. For example 1019 & "5" & " " & 1020 reads "Duration:
                ' 5 Minutes", and the space before "Minutes" comes from the caller.
                Case 1019
                    Return "Duration: "
                Case 1020
                    Return "Minutes"
                Case 1021
                    Return "Load installation sequence"
                Case 1022
                    Return "Exclude updates"
                Case 1023
                    Return "Prepare update folder"
                Case 1024
                    Return "Create user-defined installation sequence"
                Case 1025
                    Return "The updates have been hidden."
                Case 1026
                    Return "Hide updates"
                Case 1027
                    Return "Mark the updates you want to hide. A multi selection is possible. You can undo this action as well."
                Case 1028
                    Return "Updates"
                Case 1029
                    Return "The updates have been unhidden."
                Case 1030
                    Return "Unhide updates"
                Case 1031
                    Return "Mark the updates you want to unhide"
                Case 1032
                    Return "KB number"
                Case 1033
                    Return "Title"
                Case 1034
                    Return "Description"
                Case 1035
                    Return "File name"
                Case 1036
                    Return "Date and time"
                Case 1037
                    Return "Notice"
                Case 1038
                    Return "Event log"
                Case 1039
                    Return "Update search"
                Case 1040
                    Return "Download volume in MB:"
                Case 1041
                    Return "The file has been recorded."
                Case 1042
                    Return "Used search term:"
                Case 1043
                    Return "Searching in folder:"
                Case 1044
                    Return "Converting .esd file"
                Case 1045
                    Return "Opening image"
                Case 1046
                    Return "Integrating updates"
                Case 1047
                    Return "Integrating drivers"
                Case 1048
                    Return "Integrating more files"
                Case 1049
                    Return "Search term:"
                Case 1050
                    Return "Saving changes"
                Case 1051
                    Return "Rejecting changes"
                Case 1052
                    Return "Rejecting changes because of a problem"
                Case 1053
                    Return "Creating DVD"
                Case 1054
                    Return "Copy product DVD"
                ' 1055 ends in a space so that a computer name can follow directly.
                Case 1055
                    Return "Creating report for "
                Case 1056
                    Return "Collecting update information"
                Case 1057
                    Return "Reading event log"
                Case 1058
                    Return "Download components for Windows XP and earlier"
                Case 1059
                    Return "Create new update folder"
                Case 1060
                    Return "Setting Windows Update preferences and configuring services"
                Case 1061
                    Return "Take over update folder"
                Case 1062
                    Return "Connection details:"
                Case 1063
                    Return "I would like to create an .esd file"
                Case 1064
                    Return "Creating .esd file"
                Case 1065
                    Return "If necessary, search for new updates with Windows Update to establish the connection to the WSUS server."
                Case 1066
                    Return "Removing connection to "
                Case 1067
                    Return "Please specify the path where the files for the old system are stored."
                Case 1068
                    Return "Express mode"
                Case 1069
                    Return "Scanning for updates"
                Case 1070
                    Return "Download updates"
                Case 1071
                    Return "Copying files "
                Case 1072
                    Return "Please specify a file."
                Case 1073
                    Return "Please specify a description."
                Case 1074
                    Return "The data have been saved."
                Case 1075
                    Return "Exclude updates"
                Case 1076
                    Return "Search updates"
                Case 1077
                    Return "Hide updates"
                Case 1078
                    Return "Unhide updates"
                ' 1079 to 1081 share the opening "You do not have selected". Each ends with a
                ' period.
                Case 1079
                    Return "You do not have selected a product."
                Case 1080
                    Return "You do not have selected an installation phase."
                Case 1081
                    Return "You do not have selected a language."
                Case 1082
                    Return "Unpacking Office files"
                Case 1083
                    Return "Editing new files"
                Case 1084
                    Return "List updates"
                Case 1085
                    Return "Please specify a path to the drivers, e. g. C:\Drivers"
                Case 1086
                    Return "Please specify the path to the stored updates."
                Case 1087
                    Return "Please specify the folder in which you would like to search with the search term."
                Case 1088
                    Return "The product DVD was not found on the hard disk."
                Case 1089
                    Return "The image is still open. Please close it before."
                Case 1090
                    Return "Please select the category of the Office product."
                Case 1091
                    Return "Please specify the folder where the product DVD is stored."
                Case 1092
                    Return "Please specify a description."
                Case 1093
                    Return "Copying Office DVD"
                Case 1094
                    Return "Copy Office DVD from folder"
                Case 1095
                    Return "Read update information"
                Case 1096
                    Return "Download drivers"
                Case 1097
                    Return "The download has been completed. The drivers are unpacked now."
                Case 1098
                    Return "Unpack driver"
                Case 1099
                    Return "View event log"
                Case 1100
                    Return "Update Sysinternals Suite"
                Case 1101
                    Return "The Update Service has been restarted."
                Case 1102
                    Return "Please specify the target folder where the files should be stored."
                Case 1103
                    Return "Copy Windows product DVD"
                Case 1104
                    Return "Please check if the selected mass storage device is plugged in."
                Case 1105
                    Return "Copy selected files"
                Case 1106
                    Return "All files are listed which are in the update folder. These can be selected individually and copied afterwards."
                Case 1107
                    Return "Restart update service"
                Case 1108
                    Return "The Windows update service will be stopped and the respective folder deleted. After a restart the folder will be created once again."
                Case 1109
                    Return "Descriptions"
                Case 1110
                    Return "Data of the updates, e. g. KB number, title, description and file name will be displayed clearly."
                Case 1111
                    Return "Event log"
                Case 1112
                    Return "The event log lists all activites which have been caused by Get WSUS Content .NET"
                Case 1113
                    Return "Create new update folder"
                Case 1114
                    Return "In case the update folder is not available it can be created with this function. The updates can be downloaded once again."
                Case 1115
                    Return "Sysinternals Suite"
                Case 1116
                    Return "The Sysinternals Suite will be downloaded and the files will be unpacked to the program folder afterwards"
                Case 1117
                    Return "System restore"
                Case 1118
                    Return "The system restore will be started and changes to the system can be made undone"
                Case 1119
                    Return "Download local drivers"
                Case 1120
                    Return "This computer will be scanned and drivers will be downloaded"
                Case 1121
                    Return "Downloaded updates"
                Case 1122
                    Return "All files which have been downloaded from the WSUS server can be selected individually"
                Case 1123
                    Return "Update information"
                Case 1124
                    Return "Information to the updates will be displayed, e. g. title, classification, description, etc."
                Case 1125
                    Return "Listing of all files"
                Case 1126
                    Return "All files and their physical path on the WSUS server will be listed"
                Case 1127
                    Return "Database entry"
                Case 1128
                    Return "Please make a choice."
                ' 1129 to 1132 end in a bare colon, so any value after them needs a space from the
                ' caller.
                Case 1129
                    Return "Query data for:"
                Case 1130
                    Return "Searching for updates on:"
                Case 1131
                    Return "Searching for missing updates on:"
                Case 1132
                    Return "Download driver for:"
                Case 1133
                    Return "Please specify a network computer."
                ' 1134 ends with neither a colon nor a space. For example 1134 & " " & "PC01"
                ' reads "Password for PC01".
                Case 1134
                    Return "Password for"
                Case 1135
                    Return "Please specify the password for the user 'Administrator'."
                Case 1136
                    Return "Exclude updates"
                Case 1137
                    Return "This computer will be scanned and the updates found can be excluded for further use"
                Case 1138
                    Return "Hide updates"
                Case 1139
                    Return "This computer will be scanned and the updates found can be hidden basicly"
                Case 1140
                    Return "Unhide updates"
                Case 1141
                    Return "Previously hidden updates can be basicly unhide for further search"
                Case 1142
                    Return "The following file was not integrated because the corresponding KB number was excluded:"
                Case 1143
                    Return "The update folder already exists. Please specify a different folder."
                Case 1144
                    Return "Clipboard"
                ' Unlike 202 and 271, which wrap button names in plain single quotes, 1145 uses
                ' typographic quote marks. They need no escaping in a VB literal but do depend on
                ' the file's encoding.
                Case 1145
                    Return "Copy the appropriate update to the clipboard and then click ‚Next‘"
                Case 1146
                    Return "Mount folder:"
                Case 1147
                    Return "Not all necessary files could be found."
                Case 1148
                    Return "Cleanup"
                Case 1149
                    Return "All not required files will be deleted."
                Case 1150
                    Return "Cleanup update folder"
                Case 1151
                    Return "The running task was not completed yet."
                ' 1152 to 1155 return the same sentence, and 1427 says it in other words. Each is
                ' its own slot.
                Case 1152
                    Return "No items have been selected."
                Case 1153
                    Return "No items have been selected."
                Case 1154
                    Return "No items have been selected."
                Case 1155
                    Return "No items have been selected."
                Case 1156
                    Return "Please specify a computer."
                Case 1157
                    Return "Please specify a password."
                Case 1158
                    Return "Please select files which have to be installed in the given order."
                Case 1159
                    Return "Please select the program folder."
                Case 1160
                    Return "Please select the update folder."
                Case 1161
                    Return "The specified folder does not exist."
                Case 1162
                    Return "Setup will install Get WSUS Content .NET and make basic settings"
                Case 1163
                    Return "Language"
                Case 1164
                    Return "Language:"
                Case 1165
                    Return "Execution"
                ' 1166 marks p and 1167 marks i, so the two choices do not share a key.
                Case 1166
                    Return "I would like to use the program &portable"
                Case 1167
                    Return "I would like to &install the program"
                Case 1168
                    Return "Program folder"
                Case 1169
                    Return "Storage location for updates"
                ' 1170 has no ampersand, while 45 marks B in the same word.
                Case 1170
                    Return "Browse"
                Case 1171
                    Return "Links"
                ' As in 46, "CTRL+G" is plain text and the "&" makes W the access key. Nothing
                ' here sets up a shortcut.
                Case 1172
                    Return "Start Get &WSUS Content with CTRL+G"
                Case 1173
                    Return "I would like to create a &link on the desktop"
                Case 1174
                    Return "I would like to create a link in the &control panel (requires restart)"
                Case 1175
                    Return "I would like to &restart the computer later"
                ' "<" and ">" are part of the displayed caption. The access keys are B here, N in
                ' 1177 and E in 1178.
                Case 1176
                    Return "< &Back"
                Case 1177
                    Return "&Next >"
                Case 1178
                    Return "&End"
                Case 1179
                    Return "Additional components"
                ' The apostrophe in 1180 is ordinary text in a VB literal. Only a double quote
                ' would have to be doubled. The access key is u.
                Case 1180
                    Return "I'm &using Windows 2000, Server 2000, Windows XP or Windows Server 2003"
                Case 1181
                    Return "The necessary components already exist."
                Case 1182
                    Return "Proxy server"
                Case 1183
                    Return "I'm using a &proxy server"
                Case 1184
                    Return "Address:"
                Case 1185
                    Return "Port:"
                Case 1186
                    Return "Clean up update file "
                Case 1187
                    Return "The update file will be cleaned up of not needed or not available entries anymore."
                Case 1188
                    Return "Supported products"
                Case 1189
                    Return "My selection"
                Case 1190
                    Return "Exclude updates"
                Case 1191
                    Return "Specify the updates which you do not want to use"
                Case 1192
                    Return "Overview"
                Case 1193
                    Return "Found updates on this computer"
                Case 1194
                    Return "Excluded"
                Case 1195
                    Return "Description:"
                Case 1196
                    Return "Please select one of the options"
                Case 1197
                    Return "You can download updates for several computers - including local computer, network computers and third party computers."
                ' 1198, 1199 and 1201 mark L, e and T. 1200 between them has no access key.
                Case 1198
                    Return "&Local computer"
                Case 1199
                    Return "N&etwork computer"
                Case 1200
                    Return "Use name or IP address"
                Case 1201
                    Return "&Third party computers"
                Case 1202
                    Return "Select the file which includes the saved information"
                Case 1203
                    Return "Gather additional data"
                Case 1204
                    Return "Gather files which are not delivered by Microsoft Update"
                Case 1205
                    Return "Data to be saved"
                Case 1206
                    Return "File:"
                Case 1207
                    Return "I would like to prevent to delete the file"
                Case 1208
                    Return "Description:"
                Case 1209
                    Return "Parameters:"
                Case 1210
                    Return "Product:"
                Case 1211
                    Return "Installation phase:"
                Case 1212
                    Return "Language:"
                Case 1213
                    Return "Remove outdated files"
                Case 1214
                    Return "Only the updates will be listed which are marked as not necessary by the Windows Update Agent."
                Case 1215
                    Return "Select missing updates"
                Case 1216
                    Return "Only those updates will be offered for installation which are not installed on this computer"
                Case 1217
                    Return "Network computer"
                Case 1218
                    Return "I would like to select missing updates of a network computer"
                Case 1219
                    Return "Use name or IP address"
                Case 1220
                    Return "Recordset to be stored"
                Case 1221
                    Return "File:"
                Case 1222
                    Return "Language:"
                Case 1223
                    Return "Installation phase:"
                Case 1224
                    Return "Description:"
                Case 1225
                    Return "Copy product DVD"
                Case 1226
                    Return "The product DVD is the installation media from which the software will be installed"
                Case 1227
                    Return "Physical media available"
                ' 1228, 1229 and 1231 mark p, r and d, all taken from the word "product", so the
                ' three options keep distinct Alt keys.
                Case 1228
                    Return "I would like to copy the &product DVD to hard disk"
                Case 1229
                    Return "The p&roduct DVD has been already copied to hard disk"
                Case 1230
                    Return "No physical media available"
                Case 1231
                    Return "I would like to use the pro&duct DVD from a folder"
                Case 1232
                    Return "Please select the folder which includes the product DVD"
                Case 1233
                    Return "Description of the product DVD, e. g. GRMCULXFREO_DE_DVD"
                Case 1234
                    Return "Edit Windows Image"
                Case 1235
                    Return "Select the Windows Image you want to edit and perform one of the listed tasks"
                Case 1236
                    Return "Tool"
                ' 1237 marks o inside "not" and 1238 marks u, so the two opposite choices use
                ' different keys.
                Case 1237
                    Return "I do n&ot want to use the WAIK"
                Case 1238
                    Return "I would like to &use the WAIK"
                Case 1239
                    Return "WAIK:"
                Case 1240
                    Return "Path:"
                Case 1241
                    Return "Where do I can download the WAIK?"
                Case 1242
                    Return "Tasks and sources"
                Case 1243
                    Return "Tasks:"
                Case 1244
                    Return "Image:"
                Case 1245
                    Return "Index:"
                Case 1246
                    Return "Updates:"
                Case 1247
                    Return "Driver:"
                Case 1248
                    Return "Path:"
                Case 1249
                    Return "Search term:"
                Case 1250
                    Return "Which index I've got to select?"
                Case 1251
                    Return "Copy Office product DVD"
                Case 1252
                    Return "The product DVD is the installation media from which the software will be installed"
                Case 1253
                    Return "Physical media available"
                ' 1254 and 1255 mark p and r as in 1228 and 1229, but 1257 marks u where 1231
                ' marks d.
                Case 1254
                    Return "I would like to copy the &product DVD to hard disk"
                Case 1255
                    Return "The p&roduct DVD has already been copied to hard disk"
                Case 1256
                    Return "Physical media not available"
                Case 1257
                    Return "I would like to &use the product DVD from a folder"
                Case 1258
                    Return "Select the folder which includes the product DVD"
                Case 1259
                    Return "Description of the product DVD, e. g. Office12"
                Case 1260
                    Return "Category of the Office product"
                Case 1261
                    Return "Bit version"
                ' An ampersand before a digit makes the digit the access key, so 1262 answers to
                ' Alt+3 and 1263 to Alt+6.
                Case 1262
                    Return "I'm using the &32bit version"
                Case 1263
                    Return "I'm using the &64bit version"
                Case 1264
                    Return "Show update informationen"
                Case 1265
                    Return "Please specify a KB number. The appropriate information will be displayed."
                Case 1266
                    Return "Create report"
                Case 1267
                    Return "You can create a report for this computer or for computers of the network"
                Case 1268
                    Return "Selection"
                Case 1269
                    Return "I would like to create a report for this &computer"
                Case 1270
                    Return "I would like to create a report for a n&etwork computer"
                Case 1271
                    Return "Use name or IP address"
                Case 1272
                    Return "The report below shows the most important data"
                Case 1273
                    Return "Determine SHA1 values"
                Case 1274
                    Return "Select a file and determine if the file is damaged"
                Case 1275
                    Return "Data"
                Case 1276
                    Return "File:"
                ' 1277 and 1278 end in a bare colon. 820 and 821 hold the same words followed by a
                ' space.
                Case 1277
                    Return "Download:"
                Case 1278
                    Return "Local file:"
                Case 1279
                    Return "Identical:"
                Case 1280
                    Return "Clean-up update file"
                Case 1281
                    Return "The update file will be cleaned up of not necessary or not present entries"
                Case 1282
                    Return "Supported products"
                Case 1283
                    Return "My selection"
                Case 1284
                    Return "Files to be copied"
                Case 1285
                    Return "Select files which have been extracted from the WSUS server"
                Case 1286
                    Return "Please specify a file from the WSUS folder"
                Case 1287
                    Return "Data"
                Case 1288
                    Return "Download driver of network computers"
                Case 1289
                    Return "The below mentioned computer will be scanned and its drivers will be downloaded"
                Case 1290
                    Return "Network computer"
                Case 1291
                    Return "Network computer:"
                Case 1292
                    Return "Please fill out the fields to start a network installation"
                Case 1293
                    Return "Details"
                Case 1294
                    Return "Determine computer information"
                Case 1295
                    Return "For the given computer the below mentioned information will be displayed"
                Case 1296
                    Return "Input"
                Case 1297
                    Return "Computer:"
                Case 1298
                    Return "Admin password:"
                Case 1299
                    Return "Operating system:"
                Case 1300
                    Return "Version:"
                Case 1301
                    Return "Service Pack:"
                Case 1302
                    Return "Architecture:"
                Case 1303
                    Return "Processor:"
                ' The leading space keeps this apart from text placed in front of it. The
                ' backslash is taken literally, as in 138.
                Case 1304
                    Return " Computer\Admin"
                Case 1305
                    Return "Settings for Microsoft Update"
                Case 1306
                    Return "Specify if the computer shall get updates for Microsoft products by Windows Update"
                Case 1307
                    Return "Target"
                ' 1308 marks T and 1309 marks o. 1309 ends in a colon because a computer name
                ' follows it.
                Case 1308
                    Return "&This computer"
                Case 1309
                    Return "Netw&ork computer:"
                ' As with 138, the backslash in 1310 is an ordinary character and is displayed as
                ' written.
                Case 1310
                    Return "Password computer\admin"
                Case 1311
                    Return "Settings"
                Case 1312
                    Return "&Do not use Microsoft Update"
                Case 1313
                    Return "Use M&icrosoft Update"
                Case 1314
                    Return "Options:"
                Case 1315
                    Return "Scheduled install day:"
                Case 1316
                    Return "Scheduled install time:"
                ' 1317, 1318 and 1320 mark r, a and e. 1312 and 1313 mark D and i.
                Case 1317
                    Return "Defe&r updates (only Windows 10 and higher)"
                Case 1318
                    Return "T&ake back settings"
                Case 1319
                    Return "Windows 10 Upgrade"
                Case 1320
                    Return "D&eactive automatic update to Windows 10 (including Windows 8.1)"
                Case 1321
                    Return "General options"
                Case 1322
                    Return "Identified products"
                Case 1323
                    Return "Environment information"
                Case 1324
                    Return "Get WSUS Content .NET has gathered subsequent information"
                Case 1325
                    Return "Select languages"
                Case 1326
                    Return "For language-dependent products like Windows XP select the applicable language"
                Case 1327
                    Return "Data are not available"
                ' 1328 begins in lower case. For example "12 " & 1328 reads "12 updates", with the
                ' space supplied by the caller.
                Case 1328
                    Return "updates"
                Case 1329
                    Return "The clean-up has been performed."
                Case 1330
                    Return "Create bootable device"
                Case 1331
                    Return "Please specify the information below to create a bootable device"
                Case 1332
                    Return "Data for external HDD"
                Case 1333
                    Return "External HDD:"
                Case 1334
                    Return "Refresh"
                Case 1335
                    Return "Primary partition in %:"
                Case 1336
                    Return "Data partition in MB:"
                Case 1337
                    Return "I would like to use NTFS (no UEFI support possible)"
                Case 1338
                    Return "Addtional data"
                Case 1339
                    Return "Product key:"
                Case 1340
                    Return "Select external HDD"
                ' 1341 marks p and 1342 marks c, so the two alternatives keep separate keys.
                Case 1341
                    Return "I would like to &prepare the external HDD and copy the data"
                Case 1342
                    Return "I would like to &copy the data only"
                Case 1343
                    Return "Do you want to continue?"
                Case 1344
                    Return "I would like to use the standard settings"
                Case 1345
                    Return "I would like to use different settings"
                Case 1346
                    Return "Users of the portable version do please click here to update"
                Case 1347
                    Return "Create sequence"
                Case 1348
                    Return "Please select a product."
                Case 1349
                    Return "Components for Windows XP and earlier"
                Case 1350
                    Return "Missing components will be downloaded which are necessary for Windows XP and earlier"
                Case 1351
                    Return "User:"
                Case 1352
                    Return "Password:"
                Case 1353
                    Return "Please enter a user name for the proxy server."
                Case 1354
                    Return "Please enter a password for the proxy server."
                Case 1355
                    Return "There were problems regarding the display of the taskbar."
                ' 1356 uses vbCr & vbCr like 526 and 832 before its closing question.
                Case 1356
                    Return "If you are running a WSUS-Server in your network, this option leads to scans for Windows Updates exclusively online. The WSUS-Server will be bypassed." & vbCr & vbCr & _
                        "Do you want to continue?"
                Case 1357
                    Return "Alternative Download server:"
                Case 1358
                    Return "Please specify a alternative Download server."
                Case 1359
                    Return "The installation sequence has been saved."
                Case 1360
                    Return "Installation time of updates is temporarily postponed."
                Case 1361
                    Return "Installation time of updates is reset to the original values."
                ' 1362 uses vbCrLf & vbCrLf, which leaves one empty line between its two
                ' sentences.
                Case 1362
                    Return "Unfortunately, Microsoft has an error in Windows 10 and the scan function is limited." & vbCrLf & vbCrLf & "Unfortunately it is not available for network functions."
                Case 1363
                    Return "The offline catalogue will be downloaded from the Microsoft Servers."
                Case 1364
                    Return "The offline catalogue was downloaded."
                Case 1365
                    Return "Use offline search"
                Case 1366
                    Return "Help"
                Case 1367
                    Return "Readme"
                Case 1368
                    Return "Manual"
                Case 1369
                    Return "The detailed manual is currently only available in German."
                Case 1370
                    Return "Manage favorites"
                Case 1371
                    Return "From the list of all tasks select those tasks for quick access"
                Case 1372
                    Return "Available tasks"
                Case 1373
                    Return "Selected tasks"
                Case 1374
                    Return "Favorites"
                Case 1375
                    Return "The favorites have been removed."
                Case 1376
                    Return "The favorites have been created."
                Case 1377
                    Return "The WAIK could not be found."
                Case 1378
                    Return "Specify the path from which the DVD shall be created."
                Case 1379
                    Return "Create bootable Windows DVD"
                Case 1380
                    Return "The following data will be used to create a bootable Windows DVD"
                Case 1381
                    Return "Create DVD"
                Case 1382
                    Return "Please specify the source folder from which the DVD shall be created."
                Case 1383
                    Return "Create Windows DVD"
                Case 1384
                    Return "Product DVD"
                ' 1385 and 1386 have no leading space, so the value placed in front of them must
                ' end with a space. For example "12 " followed by 1386 reads "12 is a numerical
                ' value."
                Case 1385
                    Return "is not a numerical value."
                Case 1386
                    Return "is a numerical value."
                Case 1387
                    Return "Update identified products"
                ' 1388 ends in a bare colon, so a KB number appended directly would touch it.
                Case 1388
                    Return "The download of the following KB number is incorrect:"
                ' 1389, 1414 and 1415 share the same "- " form and have no leading space. Any text
                ' they are appended to needs its own trailing space, and a new mode text in this
                ' set should keep the same form.
                Case 1389
                    Return "- Offline Search"
                Case 1390
                    Return "Select product family"
                Case 1391
                    Return "Select one of the product families and all available files will be copied from the WSUS server."
                Case 1392
                    Return "Available product families"
                Case 1393
                    Return "Selected product family"
                Case 1394
                    Return "Determine product families"
                Case 1395
                    Return "Select product"
                Case 1396
                    Return "Select one of the products and all available files will be copied from the WSUS server."
                Case 1397
                    Return "Available products"
                Case 1398
                    Return "Selected product"
                Case 1399
                    Return "Determine products"
                Case 1400
                    Return "Data are requested for: "
                Case 1401
                    Return "Product"
                Case 1402
                    Return "Product family"
                ' 1403 and 1404 both report a node in the selection, one for a single entry and
                ' one for a whole selection.
                Case 1403
                    Return "The entry cannot be selected because it is a node."
                Case 1404
                    Return "The selection contained nodes and was skipped."
                Case 1405
                    Return "Extract files by product"
                Case 1406
                    Return "Extract files by product family"
                Case 1407
                    Return "Extract all updates of a selected product."
                Case 1408
                    Return "Extract all updates of a selected product family."
                Case 1409
                    Return "Adjustment Window"
                Case 1410
                    Return "Online"
                Case 1411
                    Return "Offline"
                Case 1412
                    Return "Hybrid"
                Case 1413
                    Return "Scanmode"
                Case 1414
                    Return "- Hybrid Search"
                Case 1415
                    Return "- Online Search"
                Case 1416
                    Return "I would like to capture the extracted files"
                Case 1417
                    Return "Window size"
                Case 1418
                    Return "Please select a file"
                Case 1419
                    Return "Path used:"
                Case 1420
                    Return "This mode is not supported by Microsoft for networks."
                Case 1421
                    Return "Password administrator"
                Case 1422
                    Return "Not all parameters for search were specified."
                Case 1423
                    Return "All listed entries have been taken over."
                Case 1424
                    Return "All marked entries have been taken over."
                Case 1425
                    Return "The listed updates were rejected"
                Case 1426
                    Return "No elements were found to reject"
                Case 1427
                    Return "No items were selected."
                Case 1428
                    Return "Reject updates"
                Case 1429
                    Return "The following search patterns are available. These entries are searched for in the unapproved updates and proposed for rejection."
                Case 1430
                    Return "The following updates were found according to the search criteria and can be rejected"
                Case 1431
                    Return "Results"
                Case 1432
                    Return "Criteria for rejection"
                ' 1433 to 1437 mark different letters (A, M, l, r, k). If these captions are shown
                ' together on one form, each keeps its own Alt key.
                Case 1433
                    Return "&All"
                Case 1434
                    Return "&Marked"
                Case 1435
                    Return "A&ll"
                Case 1436
                    Return "Ma&rked"
                Case 1437
                    Return "Mar&ked"
                Case 1438
                    Return "Saved search criteria"
                Case 1439
                    Return "Products to be included"
                Case 1440
                    Return "Exceptions"
                ' 1441 ends in ": " so that a list can be appended directly.
                Case 1441
                    Return "From the automatic WSUS rejection is excluded: "
                Case 1442
                    Return "Automatic rejection"
                Case 1443
                    Return "Search text:"
                Case 1444
                    Return "Product"
                Case 1445
                    Return "Is approved"
                Case 1446
                    Return "Is declined"
                ' 1447 marks R and 1448 marks x. 146 and 339 mark E in the same word "Export".
                Case 1447
                    Return "&Raw data"
                Case 1448
                    Return "E&xport"
                Case 1449
                    Return "Reject mass updates according to a specific search pattern"
                Case 1450
                    Return "&Remove"
                Case 1451
                    Return "Please select the installation phase."
                Case 1452
                    Return "No drive was specified for the data partition."
                ' 1453 is the highest number listed. 1452 reports the missing drive that this
                ' label names, and 1336 labels the size of the same partition.
                Case 1453
                    Return "Data partition drive:"
                ' Reached for every index without its own Case: negatives, numbers above 1453 and
                ' unlisted numbers in between. A new text needs a new Case. Until it exists,
                ' callers of that number get this fallback.
                Case Else
                    Return "Not specified"
            End Select
        Catch ex As Exception
            ' The exception's message takes the place of the requested text. Whatever called this
            ' function shows or stores it as if it were interface text, and it is not guaranteed
            ' to be English.
            Return ex.Message.ToString
        End Try


    End Function


End Class
