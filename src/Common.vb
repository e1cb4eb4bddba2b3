Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Public fields here are process-wide state. initialize fills most of them from the Settings
''' section of the ini file, and several helpers below read or append to them.
''' </summary>
Module Common

    Public Username As String
    Public Password As String
    Public LookupType As String
    ''' <summary>
    ''' AppendField builds this as pipe-separated fields, and each call adds a leading pipe.
    ''' </summary>
    Public LogRecord As String
    ''' <summary>
    ''' AppendDataField builds this as a run of &lt;name:length&gt;data entries separated by spaces;
    ''' nothing in this module clears it.
    ''' </summary>
    Public LoggerInput As String
    ''' <summary>
    ''' Selects the lookup mode. initialize lays out the form for 0 and for 1 or 3, treats 1 as the
    ''' XML mode that needs a session key, and turns a stored 2 into 1.
    ''' </summary>
    Public LookupNum As Short
    Public AppPath As String
    Public Debugging As Boolean
    Public iniFileName As String
    Public DebugLogFilename As String
    Public ErrorLogFilename As String
    Public LookupCall As String
    Public Workingtext As String
    ''' <summary>
    ''' connectToLogger32 fills this with the handle found by caption; 0 means no window matched.
    ''' </summary>
    Public L32Hwnd As Integer
    Public L32Msg As Integer
    ''' <summary>
    ''' connectToLogger32 posts this handle as the lParam of the L32Msg message.
    ''' </summary>
    Public LookupsHwnd As Integer
    Public lpPrevWndProc As Integer
    ''' <summary>
    ''' Used as ConnectTimer.Interval, in milliseconds, while the target window cannot be found.
    ''' </summary>
    Public absentRetry As Short
    Public rejectRetry As Short
    Public Logger32TextBoxhWnd As Integer
    Public LookupOutput As System.IO.StreamWriter
    Public InternetCallsignLookupMsg As Integer

    ''' <summary>
    ''' Standard SetWindowPos values: the two HWND_ constants pick the z-order band, and the SWP_
    ''' flags are ORed together into uFlags.
    ''' </summary>
    Public Const HWND_TOPMOST As Integer = -1
    Public Const HWND_NOTOPMOST As Integer = -2
    Public Const SWP_NOSIZE As Integer = &H1
    Public Const SWP_NOMOVE As Integer = &H2
    Public Const SWP_NOACTIVATE As Integer = &H10
    Public Const SWP_SHOWWINDOW As Integer = &H40
    Public Const WM_SETTEXT As Integer = &HC

    ''' <summary>
    ''' SetonTop records the requested state here before it calls any window function, so the value
    ''' is kept even when those calls fail.
    ''' </summary>
    Public SetFormonTop As Boolean

    ''' <summary>
    ''' Posts the message without waiting for the target window to process it; handles travel as
    ''' 32-bit Integers.
    ''' </summary>
    Public Declare Function PostMessage Lib "User32" Alias "PostMessageA" _
       (ByVal hwnd As Integer, ByVal wMsg As Integer, _
        ByVal wParam As Integer, ByVal lParam As Integer) _
        As Integer

    Public Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (
    ByVal lpApplicationName As String,
    ByVal lpKeyName As String,
    ByVal lpString As String,
    ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' ReadIni depends on this call writing into the preallocated string passed as lpReturnedString
    ''' and returning the number of characters copied.
    ''' </summary>
    Public Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (
     ByVal lpApplicationName As String,
     ByVal lpKeyName As String,
     ByVal lpDefault As String,
     ByVal lpReturnedString As String,
     ByVal nSize As Integer,
     ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Passing Nothing for the class matches on the window caption alone; the result is a zero
    ''' handle when no top-level window matches.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto)>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    End Function

    Public Declare Auto Function SetWindowPos Lib "user32" (
     ByVal hWnd As IntPtr,
     ByVal hWndInsertAfter As IntPtr,
     ByVal X As Integer,
     ByVal Y As Integer,
     ByVal cx As Integer,
     ByVal cy As Integer,
     ByVal uFlags As UInteger) As Boolean

    ''' <summary>
    ''' Fills a RECT with the window's screen coordinates; SetonTop reads the window position
    ''' through it.
    ''' </summary>
    Friend Declare Function GetWindowRect Lib "user32" (ByVal HWND As Integer, ByRef lpRect As RECT) As Integer

    Public Declare Function CopyRect Lib "user32" (ByRef lpDestRect As RECT, ByRef lpSourceRect As RECT) As Integer

    Public SearchString As String = ""
    Public strL32Folder As String = ""
    ''' <summary>
    ''' Set by both update checks; only AutoCheckforUpdate clears it when no newer version is found.
    ''' </summary>
    Public UpDateAvailable As Boolean = False
    ''' <summary>
    ''' initialize reads this after the Setup dialog closes and resets it to False after a save.
    ''' </summary>
    Public SetupSaved As Boolean = False
    Public QRZXMLBaseCallsignURL As String = ""
    Public QRZXMLBaseBioURL As String = ""
    Public QRZXMLBaseLoginURL As String = ""
    Public QRZHTTPBaseCallsignURL As String = ""
    ''' <summary>
    ''' initialize raises this while the Setup dialog is needed and clears it only when the mode
    ''' after setup is not 1.
    ''' </summary>
    Public SetupOpen As Boolean = False
    Public CacheCall As String = ""
    ''' <summary>
    ''' Session key read from the ini file in mode 1; an empty value or the text Not Set makes
    ''' initialize call doLogin.
    ''' </summary>
    Public xmlSession As String = ""
    Public Loading As Boolean = False
    ''' <summary>
    ''' initialize sets this True when the stored XML session is reused without logging in again.
    ''' </summary>
    Public isOnline As Boolean = False
    Public xmlError As String = ""
    Public xmlMessage As String = ""
    Public HamQTHBaseCallsignURL As String = ""
    Public HamQTHBaseBioURL As String = ""
    Public HamQTHBaseLoginURL As String = ""

    ''' <summary>
    ''' Save Settings to the ini file and picks the appropriate section
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="Setting"></param>
    ''' <remarks></remarks>
    Public Sub SaveSettings(ByRef key As String, ByRef Setting As String)
        ' All settings share the one Settings section; the profile API adds a key that does not
        ' exist yet.
        writeIni(iniFileName, "Settings", key, Setting)
    End Sub

    ''' <summary>
    ''' Return the setting stored in a given Key name from the ini file
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="defaultsetting"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSettings(ByRef key As String, ByRef defaultsetting As String) As String
        ' ReadIni already returns the default for a missing key. The next line also covers a key
        ' that is present but empty, so LookupType= yields the default rather than an empty
        ' string.
        GetSettings = ReadIni(iniFileName, "Settings", key, defaultsetting)

        If GetSettings = "" Then GetSettings = defaultsetting

    End Function


    ''' <summary>
    ''' Write the settings back to the ini file
    ''' </summary>
    ''' <param name="iniFileName">IniFileName</param>
    ''' <param name="Section"></param>
    ''' <param name="ParamName">Key</param>
    ''' <param name="ParamVal"></param>
    ''' <remarks>Called by SaveSettings to save the actual
    ''' change to the ini file</remarks>
    Public Sub writeIni(iniFileName As String, Section As String, ParamName As String, ParamVal As String)
        ' The API takes section, key, value and then file, while this method takes the file name
        ' first.
        WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)
    End Sub

    ''' <summary>
    ''' Used by GetSettings to read the data from the ini
    ''' </summary>
    ''' <param name="IniFileName">IniFileName</param>
    ''' <param name="Section">What Section To find the value in</param>
    ''' <param name="ParamName">Key to Read</param>
    ''' <param name="ParamDefault">DefaultValue</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadIni(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String

        ' The 1024-character buffer caps the value, because the API keeps room for its terminating
        ' null and returns at most 1023 characters.
        Dim Returned As String = Space$(1024)

        Dim Res As Integer = GetPrivateProfileString(Section, ParamName, ParamDefault, Returned, Len(Returned), IniFileName)
        ' Left keeps only the characters the API reported and drops the space padding; a count of
        ' 0 gives an empty string.
        ReadIni = Left(Returned, Res)
    End Function

    ''' <summary>
    ''' Check for and create the INI file with defaults if required,
    ''' Called by initilize
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckforInIfile()
        ' Every exception is swallowed, so if the file cannot be written, later reads fall back to
        ' the defaults passed to GetSettings.
        Try
            Dim strOutput As String
            Dim strFileName As String
            Dim Start As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew
            strFileName = Common.iniFileName

            ' An existing file is never touched, so its keys are not merged with this template.
            If Dir(strFileName) = "" Then

                ' The template seeds LookupType and the XML and HTTP credential keys with the text
                ' Not Set. For those keys GetSettings returns that text, not its own default.
                strOutput = "[Settings]" & vbCrLf
                strOutput = strOutput & "Debug=False" & vbCrLf
                strOutput = strOutput & "LookupType=Not Set" & vbCrLf
                strOutput = strOutput & "LookupNum=0" & vbCrLf
                strOutput = strOutput & "LastUpdateCheck=01/04/2009 7:59:00 PM" & vbCrLf
                strOutput = strOutput & "XMLUserName=Not Set" & vbCrLf
                strOutput = strOutput & "XMLPassword=Not Set" & vbCrLf
                strOutput = strOutput & "XMLSessionKey=Not Set" & vbCrLf
                strOutput = strOutput & "XMLSessionKeyTime=Not Set" & vbCrLf
                strOutput = strOutput & "XMLAlwaysShowExtended=False" & vbCrLf
                strOutput = strOutput & "HTTPTop=10" & vbCrLf
                strOutput = strOutput & "HTTPLeft=10" & vbCrLf
                strOutput = strOutput & "HTTPWindowState=0" & vbCrLf
                strOutput = strOutput & "HTTPHeight=430" & vbCrLf
                strOutput = strOutput & "HTTPWidth=700" & vbCrLf
                strOutput = strOutput & "HTTPAlwaysonTop=True" & vbCrLf
                strOutput = strOutput & "HTTPUserName=Not Set" & vbCrLf
                strOutput = strOutput & "HTTPPassword=Not Set" & vbCrLf
                strOutput = strOutput & "HTTPSetonTop=False" & vbCrLf
                strOutput = strOutput & "HTTPUseExtendedData=True" & vbCrLf
                strOutput = strOutput & "QRZXMLCallsignURL=http://xmldata.qrz.com/xml/current/?s=xxxxx;callsign=yyyyy" _
                                  & vbCrLf
                strOutput = strOutput & "QRZXMLBioURL=http://xmldata.qrz.com/xml/current/?s=xxxxx;html=yyyyy" & vbCrLf
                strOutput = strOutput & "QRZXMLLoginURL=http://xmldata.qrz.com/xml/current/?username=xxxxx;password=yyyyy" _
                                  & vbCrLf

                strOutput = strOutput & "QRZHTTPCallsignURL=http://www.qrz.com/db/xxxxx" & vbCrLf

                ' This StreamWriter constructor creates the file and writes UTF-8 without a byte
                ' order mark. The Using block closes the file before any later profile read.
                Using TxtFileWriter As System.IO.StreamWriter = New StreamWriter(strFileName)
                    TxtFileWriter.Write(strOutput)
                End Using
            End If

            Start.Stop()
            If Debugging = True Then DebugLog("Checkforini Total Time -> ", CStr(Start.Elapsed.TotalMilliseconds) + "ms")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Loads settings into the shared fields and opens Setup when the current mode has no
    ''' credentials. It refreshes the XML session if needed and then lays out QrzLookupForm for the
    ''' mode. AppPath and iniFileName must be set before it runs.
    ''' </summary>
    Public Sub initialize()
        Dim TmpTime As Date
        Dim Start As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew
' Control jumps back here after Setup is saved in mode 1, so every setting below is read again and
' the stopwatch restarts.
Startover:
        Start.Restart()
        If Debugging = True Then DebugLog("Common.Initialize Started -> ", "")
        ErrorLogFilename = AppPath & "\L32LookupsErrorLog.txt"
        If Dir(iniFileName) = "" Then CheckforInIfile()

        ' A freshly written ini file holds LookupType=Not Set, so the QRZHttp default applies only
        ' when the key is absent or empty.
        LookupType = GetSettings("LookupType", "QRZHttp")

        ' CShort throws on a non-numeric stored value, and nothing in this method catches it.
        LookupNum = CShort(GetSettings("LookupNum", "0"))

        ' From here on, mode 2 is handled as mode 1, for the session check and for the form
        ' layout.
        If LookupNum = 2 Then LookupNum = 1

        strL32Folder = GetSettings("L32Folder", "")
        ' When no folder is stored, the registry lookup supplies one, or the text Not Set when its
        ' key is absent.
        If strL32Folder = "" Then strL32Folder = GetL32Folder()
        ' The trailing backslash is dropped before saving, so the stored L32Folder never ends in
        ' one; the key is rewritten on every run.
        If Right(strL32Folder, 1) = "\" Then strL32Folder = Left(strL32Folder, Len(strL32Folder) - 1)
        SaveSettings("L32Folder", strL32Folder)

        ' Credentials are stored per mode: mode 1 reads Username1 and Password1, and mode 0 reads
        ' Username0 and Password0.
        Username = GetSettings("Username" & LookupNum, "")

        Password = GetSettings("Password" & LookupNum, "")


        ' If either value is empty, Setup opens modally. Closing it without saving ends the
        ' process through End, and saving while LookupNum is 1 restarts initialization so the new
        ' credentials are read.
        If Username = "" Or Password = "" Then

            SetupOpen = True
            Setup.ShowDialog()
            If SetupSaved = False Then
                End
            Else
                SetupSaved = False
            End If
            If LookupNum = 1 Then
                GoTo Startover
            Else
                SetupOpen = False
            End If

        End If
        ' The password is masked in the log; the username is written as is.
        If Debugging = True Then DebugLog("Username and Password Loaded -> ", "Username= " & Username & "     Password= ********")

        QRZXMLBaseLoginURL = GetSettings("QRZXMLLoginURL", "")
        ' When the login URL is empty, all four QRZ URLs are written with these defaults,
        ' replacing any stored values for the other three, and the login URL is then read again.
        If QRZXMLBaseLoginURL = "" Then
            SaveSettings("QRZHTTPCallsignURL", "http://www.qrz.com/db/xxxxx")
            SaveSettings("QRZXMLCallsignURL", "http://xmldata.qrz.com/xml/current/?s=xxxxx;callsign=yyyyy")
            SaveSettings("QRZXMLBioURL", "http://xmldata.qrz.com/xml/current/?s=xxxxx;html=yyyyy")
            SaveSettings("QRZXMLLoginURL", "http://xmldata.qrz.com/xml/current/?username=xxxxx;password=yyyyy")

            QRZXMLBaseLoginURL = GetSettings("QRZXMLLoginURL", "")

        End If
        If Debugging = True Then DebugLog("QRZXMLBaseLoginURL -> ", QRZXMLBaseLoginURL)

        QRZXMLBaseCallsignURL = GetSettings("QRZXMLCallsignURL", "")
        If Debugging = True Then DebugLog("QRZXMLBaseCallsignURL -> ", QRZXMLBaseCallsignURL)

        QRZXMLBaseBioURL = GetSettings("QRZXMLBioURL", "")
        If Debugging = True Then DebugLog("QRZXMLBaseBioURL -> ", QRZXMLBaseBioURL)

        QRZHTTPBaseCallsignURL = GetSettings("QRZHTTPCallsignURL", "")
        If Debugging = True Then DebugLog("QRZHTTPBaseCallsignURL -> ", QRZHTTPBaseCallsignURL)

        ' The HamQTH defaults are used in memory only; unlike the QRZ URLs above, they are not
        ' written back to the ini file.
        HamQTHBaseLoginURL = GetSettings("HamQTHLoginURL", "http://www.hamqth.com/xml.php?u=xxxxx&p=yyyyy")
        HamQTHBaseCallsignURL = GetSettings("HamQTHCallsignURL", "http://www.hamqth.com/xml.php?id=xxxxx&callsign=yyyyy&prg=L32Lookups")
        HamQTHBaseBioURL = GetSettings("HamQTHBioURL", "http://www.hamqth.com/xml_bio.php?id=xxxxx&callsign=yyyyy&strip_html=1")


        If LookupNum = 1 Then ' XML lookup: check the session and log in again if necessary
            xmlSession = GetSettings("XMLSessionKey", "")
            If Debugging = True Then DebugLog("xmlSession -> ", If(xmlSession = "" Or xmlSession = "Not Set", xmlSession, "********"))

            ' When XMLSessionTime is missing the default is the current time, so the age is 0
            ' hours and only an empty or Not Set key triggers a login. A stored value that cannot
            ' be parsed makes CDate throw.
            TmpTime = CDate(GetSettings("XMLSessionTime", CStr(Now)))
            If Debugging = True Then DebugLog("TmpTime -> ", CStr(TmpTime))


            ' DateDiff by hour counts the hour boundaries crossed, not the elapsed time. From
            ' 10:59 to 15:00 gives 5, so a login happens; from 10:00 to 14:59 gives 4, so the
            ' session is kept.
            If DateDiff(DateInterval.Hour, TmpTime, Now) > 4 Or (xmlSession = "") Or (xmlSession = "Not Set") Then
                If Debugging = True Then DebugLog("DateDiff -> ", Str(DateDiff(DateInterval.Hour, TmpTime, Now)))
                Call doLogin()        '  Login again Get new timedate and new Sessionkey.
            Else
                If Debugging = True Then DebugLog("Everything was OK Not doing Login -> ", "")
                isOnline = True

            End If


        End If


        ' Modes 2 and 4 change nothing here, and mode 2 cannot reach this point after the remap
        ' above.
        Select Case LookupNum
            Case 0
                'This is the HTTP Lookup
                QrzLookupForm.ToolStrip1.Visible = True
                QrzLookupForm.Webbrowser.Visible = True
                QrzLookupForm.WebSource.Visible = False
                QrzLookupForm.ToolStrip2.Visible = False
                QrzLookupForm.LookupFrame.Visible = False
                QrzLookupForm.mnuResetXMLSessionKey.Visible = False
                QrzLookupForm.ToolStrip1.Top = 0
                QrzLookupForm.Webbrowser.Left = 0
                ' The browser sits 2 pixels under the toolbar and leaves 41 pixels at the bottom.
                ' A 25-pixel toolbar in a 430-pixel form gives Top 27 and Height 364.
                QrzLookupForm.Webbrowser.Top = QrzLookupForm.ToolStrip1.Top + QrzLookupForm.ToolStrip1.Height + 2
                QrzLookupForm.Webbrowser.Width = QrzLookupForm.Width - 20
                QrzLookupForm.Webbrowser.Height = QrzLookupForm.Height - (QrzLookupForm.ToolStrip1.Top + QrzLookupForm.ToolStrip1.Height + 41)
            Case 1, 3
                QrzLookupForm.ToolStrip1.Visible = False
                QrzLookupForm.Webbrowser.Visible = False
                QrzLookupForm.WebSource.Visible = False
                QrzLookupForm.ToolStrip2.Visible = True
                QrzLookupForm.InfoPages.Visible = True
                QrzLookupForm.LookupFrame.Visible = True
                QrzLookupForm.mnuResetXMLSessionKey.Visible = True
                QrzLookupForm.ToolStrip2.Top = 0
                QrzLookupForm.ToolStrip2.Left = 0
                QrzLookupForm.LookupFrame.Top = QrzLookupForm.ToolStrip2.Top + QrzLookupForm.ToolStrip2.Height + 2
                QrzLookupForm.LookupFrame.Left = 0
                QrzLookupForm.InfoPages.Left = 0

                ' InfoPages sits 10 pixels under LookupFrame. Its width and height come from the
                ' form size before the form is set to 675 by 420 below.
                QrzLookupForm.InfoPages.Top = QrzLookupForm.ToolStrip2.Top + QrzLookupForm.ToolStrip2.Height + 2 + QrzLookupForm.LookupFrame.Height + 10
                QrzLookupForm.InfoPages.Width = QrzLookupForm.Width - 3
                QrzLookupForm.InfoPages.Height = QrzLookupForm.Height - (QrzLookupForm.ToolStrip2.Top + QrzLookupForm.ToolStrip2.Height + 2 + QrzLookupForm.LookupFrame.Height + 10)
                QrzLookupForm.Height = 420
                QrzLookupForm.Width = 675

                ' Clearing the picture, deleting BioPage.html from the startup folder and blanking
                ' BioBrowser keep a previous lookup's photo and biography from showing.
                QrzLookupForm.Imagepb.Image = Nothing
                QrzLookupForm.Imagepb.BackColor = Color.Empty
                QrzLookupForm.Imagepb.Invalidate()
                Dim File As String = System.Windows.Forms.Application.StartupPath & "\BioPage.html"
                If Dir(File) <> "" Then Kill(File)
                QrzLookupForm.BioBrowser.Source = New System.Uri("about:blank")
            Case 2

            Case 4


        End Select
        Start.Stop()
        If Debugging = True Then DebugLog("Common.Initialize Total Time -> ", CStr(Start.Elapsed.TotalMilliseconds) + "ms")

    End Sub

    ''' <summary>
    ''' Appends a dashed block to ErrorLogFilename holding the timestamp, the title, and the text
    ''' between Error Report markers. Failures are shown in a message box and are not rethrown.
    ''' </summary>
    Public Sub ErrorLog(Title As String, ByVal Setting As String)
        Dim logfilename As String
        Dim ErrorLog As String
        Dim fs As FileStream = Nothing
        Dim ErrorLogFilewriter As StreamWriter
        Try


            ErrorLog = "----------" & vbCrLf & Now & " - " & Title & vbCrLf & " =Error Report= " _
                       & vbCrLf & Setting & vbCrLf & " =Error Report End= " & vbCrLf
            logfilename = Common.ErrorLogFilename
            ' A missing file is created and closed first, then opened for append; a failure in
            ' this branch shows the creation message instead of the outer write message.
            If Not (System.IO.File.Exists(logfilename)) Then
                Try
                    fs = File.Create(logfilename)

                    fs.Close()
                    ErrorLogFilewriter = File.AppendText(logfilename)
                    ErrorLogFilewriter.WriteLine(ErrorLog)
                    ErrorLogFilewriter.Close()
                Catch ex As Exception
                    MsgBox("Error Creating Log File. " & ex.ToString)
                End Try
            Else
                ErrorLogFilewriter = File.AppendText(logfilename)
                ErrorLogFilewriter.WriteLine(ErrorLog)
                ErrorLogFilewriter.Close()
            End If
        Catch
            MsgBox("Error Writing Log File. " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every time it is called; the Debugging checks are made by the callers. AppendAllText
    ''' creates the file if needed, and any failure is passed to ErrorLog, so debug logging problems
    ''' end up in the error log.
    ''' </summary>
    Public Sub DebugLog(Title As String, ByVal Setting As String)
        Try

            System.IO.File.AppendAllText(Common.DebugLogFilename,
                                             String.Format("{0} - {1} = {2}{3}", DateTime.Now, Title, Setting,
                                                           Environment.NewLine))


        Catch
            Common.ErrorLog("Error - ErrorLog", Err.Description)
        End Try


    End Sub

    ''' <summary>
    ''' Returns the text between the first StartTag and the next EndTag after it. "a
    ''' &lt;b&gt;X&lt;/b&gt; c" with "&lt;b&gt;" and "&lt;/b&gt;" splits into "a " and "X&lt;/b&gt;
    ''' c", and "X" is kept. With the default spaces the result is the second space-separated word.
    ''' </summary>
    Public Function Extract(TextIN As String, Optional StartTag As String = " ", Optional EndTag As String = " ") _
        As String
        Dim arr_text As Object
        Dim header As String
        Try
            header = ""

            arr_text = Split(TextIN, StartTag, , CompareMethod.Binary)
            If IsArray(arr_text) Then
                ' Text without StartTag splits into a single element, so index 1 throws and the
                ' Catch returns an empty string. A missing EndTag leaves the whole rest of the
                ' text.
                header = arr_text(1)
                arr_text = Split(header, EndTag, , CompareMethod.Binary)
                If IsArray(arr_text) Then
                    header = arr_text(0)
                Else
                    header = ""
                End If

            End If
        Catch
            header = ""
        End Try
        Return header
    End Function

    Public Sub AppendDataField(ByRef FieldName As String, ByRef theData As String)
        ' Each field is written as <name:length>data followed by a space, where length is the
        ' character count; FieldName NAME with ABCDE appends <NAME:5>ABCDE and a space.
        LoggerInput = LoggerInput & "<" & FieldName & ":" & Len(theData) & ">" & theData & " "
    End Sub

    Public Sub AppendField(ByVal data As String)

        ' The data is trimmed and prefixed with a pipe, so starting from an empty LogRecord, A and
        ' then B give |A|B.
        LogRecord = LogRecord & "|" & Trim(data)
        ' Debug.Print output appears only in debug builds.
        Debug.Print(LogRecord)
        If Debugging = True Then DebugLog("LogRecordAppend " & Now & " -> ", LogRecord)

    End Sub

    ''' <summary>
    ''' Loads the file into picBox, shrinking it to fit while keeping its aspect ratio, and never
    ''' enlarges it. A missing file leaves the box empty, and any exception is shown in a message
    ''' box.
    ''' </summary>
    Public Sub AutosizeImage(ByVal ImagePath As String, picBox As PictureBox,
                             Optional pSizeMode As PictureBoxSizeMode = PictureBoxSizeMode.CenterImage)
        Try
            picBox.Image = Nothing
            picBox.SizeMode = pSizeMode

            If (System.IO.File.Exists(ImagePath)) = True Then
                Dim bm_source As Bitmap = Image.FromFile(ImagePath)
                Dim bm_dest As Bitmap
                Dim gr_dest As Graphics
                ' A factor above 1 means the image is larger than the box on that axis, and the
                ' larger factor is used for both axes. An 800x600 image in a 400x400 box gives
                ' factors 2 and 1.5, so the result is 400x300.
                Dim scaleX As Double = CDbl(bm_source.Width) / CDbl(picBox.Width)
                Dim scaley As Double = CDbl(bm_source.Height) / CDbl(picBox.Height)

                If (scaleX > 1.0) Or (scaley > 1.0) Then
                    Dim tscale As Double
                    If scaleX > scaley Then
                        tscale = scaleX
                    Else
                        tscale = scaley
                    End If


                    ' Make the result picture.
                    bm_dest = New Bitmap(CInt(bm_source.Width / tscale), CInt(bm_source.Height / tscale))
                    bm_dest.SetResolution(bm_source.HorizontalResolution,
                                          bm_source.VerticalResolution)
                    gr_dest = Graphics.FromImage(bm_dest)
                    gr_dest.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    gr_dest.DrawImage(bm_source,
                                      New Rectangle(0, 0, CInt(bm_source.Width / tscale), CInt(bm_source.Height / tscale)),
                                      0, 0, bm_source.Width, bm_source.Height,
                                      GraphicsUnit.Pixel)
                    gr_dest.Dispose()
                Else
                    ' Make the result picture.
                    bm_dest = New Bitmap(bm_source.Width, bm_source.Height)
                    bm_dest.SetResolution(bm_source.HorizontalResolution,
                                          bm_source.VerticalResolution)
                    gr_dest = Graphics.FromImage(bm_dest)
                    gr_dest.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    gr_dest.DrawImage(bm_source,
                                      New Rectangle(0, 0, bm_source.Width, bm_source.Height),
                                      0, 0, bm_source.Width, bm_source.Height,
                                      GraphicsUnit.Pixel)
                    gr_dest.Dispose()
                End If

                ' Image.FromFile keeps the file locked until the image is disposed. Drawing into a
                ' new bitmap first lets the source be disposed, which releases the file.
                bm_source.Dispose()
                picBox.Image = bm_dest
            Else
                picBox.Image = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())

        End Try
    End Sub

    ''' <summary>
    ''' Runs the update check at most once per calendar day, gated by the stored LastUpdateCheck
    ''' date.
    ''' </summary>
    Public Sub AutoCheckforUpdate()

        Dim LastUpDateCheck As Date
        Dim Ver As String
        Dim lookupsVer As String = ""
        Dim remoteVer As Version = Nothing

        ' A missing key falls back to a past default date, so the first call performs the check.
        LastUpDateCheck = CDate(GetSettings("LastUpdateCheck", "01/04/2009"))
        If Debugging = True Then DebugLog("Start AutoCheckforUpdate " & Date.Now.ToString("d") & " -> ",
                                          DateDiff("d", LastUpDateCheck, Date.Now.ToString("d")))
        ' The day difference is positive only when the stored date is before today: a check saved
        ' yesterday gives 1 and the check runs, while one saved today gives 0 and nothing happens.
        If DateDiff("d", LastUpDateCheck, Date.Now.ToString("d")) > 0 Then

            Ver = Split(Application.ProductVersion, "+")(0) ' build metadata after "+" does not count

            ' A WebException shows a message and returns without saving LastUpdateCheck, so the
            ' next call tries again.
            Using wClient As New WebClient
                Try
                    lookupsVer = wClient.DownloadString("http://www.lookups-updates.example/files/LookupsVer.txt")
                Catch wex As WebException

                    MsgBox("While checking for an update the following error was returned" & vbCr & wex.Message)
                    DebugLog("Common.AutoCheckforUpdate Connecting to lookups-updates.example Failed. Exiting.", wex.Message)

                    Exit Sub
                End Try
            End Using

            lookupsVer = Trim(lookupsVer)

            ' Version compares each component as a number, so a remote 1.2.10 is newer than a
            ' local 1.2.9, unlike a string comparison. Remote text that does not parse counts as
            ' no update.
            If Not Version.TryParse(lookupsVer, remoteVer) OrElse remoteVer <= New Version(Ver) Then
                QrzLookupForm.StatusLabel.Text = "No New Updates available."
                ' SaveSettings takes strings, so the Boolean is stored as the text False.
                Common.SaveSettings("UpdateAvailable", False)
                Common.SaveSettings("LastUpdateCheck", Date.Now.ToString("d"))
                UpDateAvailable = False
            Else
                Common.SaveSettings("UpdateAvailable", True)
                Common.SaveSettings("LastUpdateCheck", Date.Now.ToString("d"))
                UpDateAvailable = True

                If UpDateAvailable = True Then
                    QrzLookupForm.lblUpdate.Visible = True
                    QrzLookupForm.StatusLabel.Text = "New Updates available."
                    QrzLookupForm.QrzLookupForm_Resize(QrzLookupForm, New EventArgs())
                Else
                    QrzLookupForm.lblUpdate.Visible = False
                    QrzLookupForm.StatusLabel.Text = "No New Updates available."
                    UpDateAvailable = False

                End If
            End If
        End If
        If Debugging = True Then DebugLog("End AutoCheckforUpdate " & Date.Now.ToString("d") & " -> ", "")

    End Sub

    ''' <summary>
    ''' Same download and comparison as AutoCheckforUpdate but without the daily gate. It also hides
    ''' lblUpdate when nothing newer is found, but it never sets UpDateAvailable back to False.
    ''' </summary>
    Public Sub CheckForUpdates()
        Dim Ver As String
        Dim lookupsVer As String = ""
        Dim remoteVer As Version = Nothing

        Ver = Split(Application.ProductVersion, "+")(0) ' build metadata after "+" does not count

        Using wClient As New WebClient
            Try
                lookupsVer = wClient.DownloadString("http://www.lookups-updates.example/files/LookupsVer.txt")
            Catch wex As WebException
                MsgBox("While checking for an update the following error was returned" & vbCr & wex.Message)
                DebugLog("Common.AutoCheckforUpdate Connecting to lookups-updates.example Failed. Exiting.", wex.Message)

                Exit Sub
            End Try
        End Using

        lookupsVer = Trim(lookupsVer)
        If Not Version.TryParse(lookupsVer, remoteVer) OrElse remoteVer <= New Version(Ver) Then
            QrzLookupForm.StatusLabel.Text = "No New Updates available."
            Common.SaveSettings("UpdateAvailable", False)
            Common.SaveSettings("LastUpdateCheck", Date.Now.ToString("d"))
            QrzLookupForm.lblUpdate.Visible = False

        Else
            Common.SaveSettings("UpdateAvailable", True)
            Common.SaveSettings("LastUpdateCheck", Date.Now.ToString("d"))

            UpDateAvailable = True

            If UpDateAvailable = True Then
                QrzLookupForm.lblUpdate.Visible = True
                QrzLookupForm.StatusLabel.Text = "New Updates available."
                QrzLookupForm.QrzLookupForm_Resize(QrzLookupForm, New EventArgs())
            Else
                QrzLookupForm.lblUpdate.Visible = False
                QrzLookupForm.StatusLabel.Text = "No New Updates available."

            End If
        End If


        If Debugging = True Then DebugLog("End CheckforUpdates " & Now & " -> ", "")
    End Sub

    ''' <summary>
    ''' Reads the default value of the App Paths registry key, which holds the executable's full
    ''' path, and keeps only its folder; C:\Apps\Prog.exe gives C:\Apps. The sentinel text returned
    ''' for a missing key is turned into Not Set.
    ''' </summary>
    Private Function GetL32Folder() As String
        Dim Path As String
        Dim L32Folder As String

        Path = CStr(Microsoft.Win32.Registry.GetValue _
                        (
                            "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Logger32.exe", "",
                            "Key does not exist"))
        L32Folder = File_ParsePath(Path)
        If Path = "Key does not exist" Then
            L32Folder = "Not Set"
        End If

        Return L32Folder
    End Function

    ''' <summary>
    ''' Extracts the entries under BaseFolder, or under the current directory when BaseFolder is
    ''' empty. Any exception returns False, and entries already written stay in place.
    ''' </summary>
    Public Function ExtractZip(FileName As String, BaseFolder As String) As Boolean
        Try
            Using zip As ZipStorer = ZipStorer.Open(FileName, FileAccess.Read)
                Dim entries As List(Of ZipStorer.ZipFileEntry) = zip.ReadCentralDir()
                Dim baseFull As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(BaseFolder), ".", BaseFolder))
                ' The trailing separator makes the prefix test exact, so a base of C:\out does not
                ' also match C:\outside.
                If Not baseFull.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                    baseFull &= System.IO.Path.DirectorySeparatorChar
                End If
                For Each entry As ZipStorer.ZipFileEntry In entries
                    Dim extractPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseFull, entry.FilenameInZip))
                    If Not extractPath.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then Continue For
                    zip.ExtractFile(entry, extractPath)
                Next
            End Using
            ExtractZip = True
        Catch ex As Exception
            ExtractZip = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the folder part of a path without the trailing backslash
    ''' </summary>
    Public Function File_ParsePath(path As String) As String
        On Error GoTo ParseError
        Dim i As Short
        Dim pathLength As Short = CShort(Len(path))

        ' Scans from the end for the last backslash or slash. C:\a\b.exe gives C:\a, but a
        ' trailing slash is kept, so x/y/z gives x/y/. A path with no separator, or one longer
        ' than 32767 characters that overflows the Short, gives an empty string.
        For i = pathLength To 1 Step -1
            If Mid(path, i, 1) = "\" Or Mid(path, i, 1) = "/" Then
                If Mid(path, i, 1) = "\" Then
                    File_ParsePath = Left(path, i - 1) & "\"
                Else
                    File_ParsePath = Left(path, i - 1) & "/"
                End If
                If Right(File_ParsePath, 1) = "\" Then
                    File_ParsePath = Left(File_ParsePath, Len(File_ParsePath) - 1)
                End If
                Exit Function
            End If
        Next
        File_ParsePath = ""
        Exit Function
ParseError:
        File_ParsePath = ""
    End Function

    ''' <summary>
    ''' Sets or clears the topmost state of a window
    ''' </summary>
    Public Sub SetonTop(State As Boolean, hwnd As Long)
        Dim WindowRect As RECT
        Dim NewRect As RECT
        On Error GoTo SetonTopError
        ' SetWindowPos ignores the rectangle read below because SWP_NOMOVE and SWP_NOSIZE keep the
        ' position and size; only the z-order changes and the window is shown. Any error ends the
        ' method silently.
        SetFormonTop = State
        GetWindowRect(CInt(hwnd), WindowRect)
        CopyRect(NewRect, WindowRect)
        Select Case State
            Case False
                SetWindowPos(New IntPtr(hwnd), New IntPtr(HWND_NOTOPMOST), NewRect.Left, NewRect.Top, NewRect.Right - NewRect.Left, NewRect.Bottom - NewRect.Top, SWP_NOMOVE Or SWP_NOSIZE Or SWP_SHOWWINDOW)
            Case True
                SetWindowPos(New IntPtr(hwnd), New IntPtr(HWND_TOPMOST), NewRect.Left, NewRect.Top, NewRect.Right - NewRect.Left, NewRect.Bottom - NewRect.Top, SWP_NOMOVE Or SWP_NOSIZE Or SWP_SHOWWINDOW)
        End Select
        Exit Sub
SetonTopError:
    End Sub

    Public Function LastToken(aString As String, Optional delimiter As String = " ") As String
        Dim trimmed As String
        Dim prefix As String
        Dim delim As String = delimiter

        ' aString is passed untrimmed, but AllButLastToken trims it too, so the prefix length
        ' matches trimmed. " AB CD EF " gives prefix "AB CD " of length 6 and returns EF; with no
        ' delimiter the whole trimmed text is returned.
        trimmed = Trim(aString)
        prefix = AllButLastToken(aString, delim)
        If Len(prefix) > 0 Then
            LastToken = Trim(Mid(trimmed, Len(prefix) + 1))
        Else
            LastToken = trimmed
        End If
    End Function

    Public Function AllButLastToken(aString As String, Optional delimiter As String = " ") As String
        Dim i As Integer
        Dim textLength As Integer
        Dim trimmed As String
        Dim delim As String = delimiter

        trimmed = Trim(aString)
        textLength = Len(trimmed)
        AllButLastToken = ""
        ' The search stops at position 2, so the result is the trimmed text up to and including
        ' the last delimiter after the first character, or an empty string when there is none.
        For i = textLength To 2 Step -1
            If Mid(trimmed, i, 1) = delim Then
                AllButLastToken = Left(trimmed, i)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Handle any errors by sending them to a debug log
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub HandleError(e As Exception)

        ' Writes to the debug log even when Debugging is off, so DebugLogFilename must be set; if
        ' that write fails, DebugLog passes the failure to ErrorLog.
        DebugLog("ERROR Reported!!", e.Message & vbNewLine & e.StackTrace)
    End Sub

    ''' <summary>
    ''' Vets new callsignstring for issues
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>True if its an OK callsign</returns>
    Public Function IsValidCall(SCall As String) As Boolean


        Dim FoundQualifier As String = ""
        Dim tempcall As String = ""

        ' The result starts as False, so every early exit below rejects the text, and only input
        ' that passes every check reaches the True at the end.
        IsValidCall = False


        If (IsNumeric(SCall)) Then
            Exit Function
        End If

        If Len(SCall) > 15 Then Exit Function
        If Len(SCall) < 3 Then Exit Function
        ' Signal reports are rejected: 5NN in either case, and any text containing 599.
        If SCall = "5NN" Or SCall = "5nn" Or InStr(SCall, "599") > 0 Then Exit Function

        ' Five characters made of four digits and a trailing Z in either case are rejected, such
        ' as 1234Z.
        If Len(SCall) = 5 And IsNumeric(Left(SCall, 4)) And (Right(SCall, 1) = "Z" Or Right(SCall, 1) = "z") _
            Then Exit Function

        ' Four- or six-character grid locators such as AB12 are rejected.
        If IsValidGridCheck(SCall, Len(SCall)) Then Exit Function

        If Not HasNumber(UCase(SCall)) Then Exit Function
        If Not ValidChars(UCase(SCall)) Then Exit Function
        ' The normalized form must not end in a digit. AB1CD/3 normalizes to AB3/AB1CD and passes,
        ' while ABC1 is too short to change and fails.
        If IsNumeric(Right(NormalizeCall(SCall), 1)) Then Exit Function

        IsValidCall = True

    End Function

    ''' <summary>
    ''' Accepts 4 or 6 characters: two letters A to R, two digits, and for six characters two more
    ''' letters A to X, in either case. ab12cd passes and AS12 fails on the S; length must equal the
    ''' text's length.
    ''' </summary>
    Public Function IsValidGridCheck(grid As String, length As Integer) As Boolean
        Dim NewGrid As String

        IsValidGridCheck = False
        If length <> Len(grid) Then Exit Function

        If length <> 4 Then
            If length <> 6 Then Exit Function
        End If

        grid = UCase(grid)
        If Mid(grid, 1, 1) < "A" Or Mid(grid, 1, 1) > "R" Then Exit Function
        If Mid(grid, 2, 1) < "A" Or Mid(grid, 2, 1) > "R" Then Exit Function
        ' Val below keeps the pair between 0 and 99, and the trimmed-length test rejects a pair
        ' that contains a space, such as " 1".
        If Not IsNumeric(Mid(grid, 3, 2)) Then Exit Function

        NewGrid = Trim(Mid(grid, 3, 2))
        If Len(NewGrid) <> 2 Then Exit Function

        If Val(NewGrid) < 0 Or Val(NewGrid) > 99 Then Exit Function


        If length = 6 Then

            If Mid(grid, 5, 1) < "A" Or Mid(grid, 5, 1) > "X" Then Exit Function
            If Mid(grid, 6, 1) < "A" Or Mid(grid, 6, 1) > "X" Then Exit Function
        End If

        IsValidGridCheck = True
    End Function


    ''' <summary>
    ''' Checks a string for numbers
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>True if it finds a number</returns>
    Public Function HasNumber(SCall As String) As Boolean

        Dim i As Integer

        HasNumber = False

        ' Only the first six characters are checked, and a position past the end yields an empty
        ' string that is not numeric, so ABCDEFG7 counts as having no number.
        For i = 1 To 6
            If IsNumeric(Mid(SCall, i, 1)) Then HasNumber = True
        Next

    End Function


    ''' <summary>
    ''' Checks that a Call has only allowed charecters
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>True if it as only normal charecters</returns>
    Public Function ValidChars(SCall As String) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim Flag As Boolean

        Flag = True

        ' Allowed codes run from / through Z, excluding the gap between 9 and A, which leaves the
        ' slash, digits and upper-case letters. Lower case falls outside the range, so callers
        ' pass upper-cased text.
        For i = 1 To Len(SCall)
            j = Asc(Mid(SCall, i, 1))
            If j < Asc("/") Or j > Asc("Z") Then Flag = False
            If j > Asc("9") And j < Asc("A") Then Flag = False
        Next

        ' Any slash skips the short-call rules below, but not the character check above.
        If InStr(SCall, "/") > 0 Then
            GoTo SKIPRULES
        End If


        ' A call shorter than four characters is rejected when its third character is a digit and
        ' either of the first two also is, such as 1A2 or A12.
        If Len(SCall) < 4 Then
            If (IsNumeric(Mid(SCall, 1, 1)) And IsNumeric(Mid(SCall, 3, 1))) Then Flag = False

            If (IsNumeric(Mid(SCall, 2, 1)) And IsNumeric(Mid(SCall, 3, 1))) Then Flag = False
        End If

SKIPRULES:

        ValidChars = Flag
    End Function

    ''' <summary>
    ''' Normailize Calls with /
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>SCall</returns>
    Public Function NormalizeCall(SCall As String) As String

        NormalizeCall = SCall

        ' Calls of four characters or fewer, and calls without a slash, come back unchanged.
        If Len(SCall) <= 4 Then Exit Function

        If InStr(SCall, "/") = 0 Then Exit Function

        'Replace call exceptions like conevre /m

        Dim temp As String
        temp = CallExceptions(SCall)

        ' Calls starting with M/ or MM/ skip this swap and exception pass, which would otherwise
        ' move the prefix to the end and strip it as a /M or /MM suffix; MM/AB1CD stays MM/AB1CD.
        If Left(SCall, 2) <> "M/" And Left(SCall, 3) <> "MM/" Then

            temp = SwapCall(temp)
            temp = CallExceptions(temp)

        End If

        ' For AB1CD/3, CallExceptions gives AB1CD/AB3 and the two swaps return it to that order.
        ' CtNormalization then puts the shorter part that holds a digit first, giving AB3/AB1CD.
        temp = SwapCall(temp)

        temp = CtNormalization(temp)

        NormalizeCall = temp

    End Function

    ''' <summary>
    ''' Checks for extended calls and shortens them
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>SCall without the extensions</returns>
    ''' <remarks></remarks>
    Public Function CallExceptions(SCall As String) As String

        Dim i As Integer
        Dim Numeric As String
        Numeric = ""

        ' A slash followed by two or more characters that are all numeric is cut off together with
        ' everything after it, so AB1CD/12 becomes AB1CD; a single digit is left for the Select
        ' Case below.
        If InStr(SCall, "/") > 0 Then
            If InStr(SCall, "/") < SCall.Length - 1 Then
                If (IsNumeric(Mid(SCall, InStr(SCall, "/") + 1, SCall.Length))) Then ' Gets the simple direction extensions
                    SCall = Left(SCall, InStr(SCall, "/") - 1) ' and gets rid of them
                End If
            End If
        End If

        ' The suffix tests run in sequence on the shortened value, so stacked suffixes can come
        ' off one after another: AB1CD/QRP/P loses /P and then /QRP.
        If Right(SCall, 1) = "/" Then SCall = Left(SCall, Len(SCall) - 1)
        If Right(SCall, 2) = "/P" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "-#" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/B" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/A" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/E" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/J" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/M" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/N" Then SCall = Left(SCall, Len(SCall) - 2)
        If Right(SCall, 2) = "/T" Then SCall = Left(SCall, Len(SCall) - 2)

        If Right(SCall, 3) = "/MM" Then SCall = Left(SCall, Len(SCall) - 3)
        If Right(SCall, 3) = "/AM" Then SCall = Left(SCall, Len(SCall) - 3)

        If Right(SCall, 4) = "/QRP" Then SCall = Left(SCall, Len(SCall) - 4)

        If Right(SCall, 4) = "/BCN" Then SCall = Left(SCall, Len(SCall) - 4)
        If Right(SCall, 4) = "/ROK" Then SCall = Left(SCall, Len(SCall) - 4)

        Select Case Right(SCall, 2)
            ' A trailing single digit gets the call's prefix in front of it. The loop keeps the
            ' text before the leftmost digit at position 2 or later, so AB1CD/3 becomes AB1CD/AB3.
            ' With no such digit the prefix is empty and the text is unchanged.
            Case "/0", "/1", "/2", "/3", "/4", "/5", "/6", "/7", "/8", "/9" ' Grabs the call preffix.
                For i = Len(SCall) - 2 To 2 Step -1
                    If IsNumeric(Mid(SCall, i, 1)) Then
                        Numeric = Mid(SCall, 1, i - 1)
                    End If
                Next
                SCall = Left(SCall, Len(SCall) - 1) & Numeric & Right(SCall, 1)


        End Select
        CallExceptions = SCall
    End Function

    ''' <summary>
    ''' Normalize Portable, Roaming calls into something L32 can use
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>Normalized Call</returns>
    Private Function CtNormalization(SCall As String) As String

        Dim Target As Integer
        Dim str1 As String
        Dim str2 As String

        ' Splits at the first slash and puts the right part first when it is shorter than the left
        ' and either has at most two characters or has a digit in its first six. AB1CD/P2 becomes
        ' P2/AB1CD; otherwise the parts keep their order.
        Target = InStr(SCall, "/")
        If Target > 0 Then
            str1 = Left(SCall, Target - 1)
            str2 = Right(SCall, Len(SCall) - Target)

            If Len(str2) > 0 And Len(str1) > Len(str2) And (Len(str2) <= 2 Or HasNumber(str2)) Then
                CtNormalization = str2 & "/" & str1
            Else
                CtNormalization = str1 & "/" & str2
            End If
        Else
            CtNormalization = SCall
        End If
    End Function

    ''' <summary>
    ''' Swapcall takes a call such as PREFIX/CALL and swaps it around to CALL/PREFIX
    ''' </summary>
    ''' <param name="SCall"></param>
    ''' <returns>SCall Swapped around</returns>
    Private Function SwapCall(SCall As String) As String
        Dim LCall As Integer

        SwapCall = SCall

        ' Only the first slash splits, so A/B/C becomes B/C/A; text without a slash is returned as
        ' is.
        LCall = InStr(SCall, "/")

        If LCall > 0 Then
            SwapCall = Right(SCall, Len(SCall) - LCall) & "/" & Left(SCall, LCall - 1)
        End If
    End Function


    Public Sub connectToLogger32()
        ' This can be call when either Logger32 app is started or Lookups is started
        ' or either app loses track of the other and need to reconnect
        L32Hwnd = FindWindow(Nothing, "Logger32") '  main window caption

        With QrzLookupForm ' Lookups Form

            ' A zero handle means no window has that caption, and the timer is armed with
            ' absentRetry. When the window is found the timer is disabled, and the message is
            ' posted with wParam 1 and LookupsHwnd as lParam.
            If L32Hwnd = 0 Then
                ' Logger32 is not running yet
                .ConnectTimer.Interval = absentRetry

                .ConnectTimer.Enabled = True
            Else
                ' The Logger32 main window was found
                ' Send the message to Logger32 with the Lookups window handle in LookupsHwnd.
                .ConnectTimer.Enabled = False
                PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The field order Left, Top, Right, Bottom matches the Win32 RECT layout that GetWindowRect
    ''' and CopyRect fill through ByRef.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
End Module
