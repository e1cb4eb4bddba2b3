Imports System.IO
Imports System.Threading

Partial Public Class QrzLookupForm
	Inherits Form

#Region "UsrControl"
	''' <summary>
	''' WindowState is saved in every case, even when hidden or minimized. Size and position are
	''' saved only while visible and not minimized.
	''' </summary>
	Public Sub SaveWindowPosition()
		Try
			If Debugging Then DebugLog("SaveWindowPosition  ->Visibility ", CStr(Me.Visible))
			Dim regKey As String = "HTTPWindowState"
			Dim newValue As String = CStr(Me.WindowState)
			SaveSettings(regKey, newValue)
			If Debugging Then DebugLog("SaveWindowPosition  ->WindowState ", CStr(Me.WindowState))
			'   if the form is invisible because it is closing
			'    they do not save the location
			If Not Me.Visible Then Exit Sub
			' if minimized training location retains previous
			'   position.  Don't save
			If WindowState = FormWindowState.Minimized Then Exit Sub

			' Only positive values are stored, so a window at Top 0 or above the screen keeps its
			' older saved position.
			If Me.Top > 0 Then
				regKey = "HTTPTop"
				newValue = CStr(Me.Top)
				SaveSettings(regKey, newValue)
			End If
			If Debugging Then DebugLog("SaveWindowPosition  ->HTTPTopLocation ", CStr(Me.Top))

			If Me.Left > 0 Then
				regKey = "HTTPLeft"
				newValue = CStr(Me.Left)
				SaveSettings(regKey, newValue)
			End If
			If Debugging Then DebugLog("SaveWindowPosition  ->HTTPLeftLocation ", CStr(Me.Left))

			regKey = "HTTPHeight"
			newValue = CStr(Me.Height)
			SaveSettings(regKey, newValue)
			If Debugging Then DebugLog("SaveWindowPosition  ->HTTPHeight ", CStr(Me.Height))

			regKey = "HTTPWidth"
			newValue = CStr(Me.Width)
			SaveSettings(regKey, newValue)
			If Debugging Then DebugLog("SaveWindowPosition  ->HTTPWidth ", CStr(Me.Width))
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub

	Public Sub SendtoLogger32()
		Try
			' skip the rest if called when no data to send is present
			If LogRecord = "" Then Exit Sub
			'   clear info for next send
			If StopL32Send Then
				' This path runs after btnCall_Click made a local lookup. The record is dropped
				' without writing Lookup.dat or posting to the logger. Unlike the normal path,
				' FoundCalldata is not reset here.
				LookupComplete = True
				LogRecord = ""
				LookupCall = ""
				SearchString = ""
				WebSource.Text = ""
				txtCallsign.Text = ""
				txtURL.Text = ""
				Exit Sub
			End If
			If Debugging Then DebugLog("SendtoLogger32  -> ", LogRecord)
			Debug.Print(LogRecord)
			Dim regFile As String = strL32Folder & "\Lookup.dat"
			If Debugging Then DebugLog("SendtoLogger32  -> ", regFile)
			'   Kill any existing Lookup.dat file
			If Dir(regFile) <> "" Then Kill(regFile)
			'   If Logger32 open pass info back to logger
			If Debugging Then DebugLog("SendtoClearHighbitAscii  -> ", LogRecord)
			' Each character whose code is listed in ClearHighbitAscii becomes a plain letter
			' before the record reaches the file.
			Dim Registertext As String = ClearHighbitAscii(LogRecord)
			If Debugging Then DebugLog("ReturnfromClearhighbitAscii  -> ", Registertext)
			' AppendAllText creates the file. Because any old file was killed above, it holds only
			' this record, with no newline added.
			IO.File.AppendAllText(regFile, Registertext)

			' FindWindow matches the exact title "Logger32" and returns 0 when no such window
			' exists. In that case both posts and the AppActivate below are skipped, and only
			' Lookup.dat is left behind.
			L32Hwnd = FindWindow(Nothing, "Logger32")

			' This overwrites whatever message the connect timer settled on ("Logger32 2" to "5")
			' with the "Logger32 1" message. RegisterWindowMessage returns the same number for the
			' same name in every process of the session, so both programs agree on it.
			L32Msg = RegisterWindowMessage("Logger32 1")

			Do Until IO.File.Exists(regFile)
				Thread.Sleep(1)
			Loop
			If Debugging Then DebugLog("SendtoLogger32 --Lookup Complete -> " & Dir(regFile), "")

			If Dir(regFile) = "" Then DebugLog("SendtoLogger32 No File -> ", "")
			'   Logger32 closed, we are done.
			If Dir(regFile) <> "" Then
				Using inStream As New IO.StreamReader(regFile)
					Dim resp As String = inStream.ReadLine()
					If Debugging Then DebugLog("Lookup.dat= ", resp)
				End Using
			End If
			' send for the build that uses RegMessage to connect.
			If L32Hwnd > 0 Then
				PostMessage(L32Hwnd, L32Msg, 20, 0)
			End If
			' send a second time for the build that does NOT use RegMessage to connect.
			If L32Hwnd > 0 Then
				PostMessage(L32Hwnd, L32Msg, 20, 0)
			End If
			'   clear info for next send
			LookupComplete = True
			LogRecord = ""
			LookupCall = ""
			SearchString = ""
			WebSource.Text = ""
			txtCallsign.Text = ""
			txtURL.Text = ""
			FoundCalldata = False
			If L32Hwnd > 0 Then AppActivate("Logger32")
			If Debugging Then DebugLog("HandleHTTP Lookup Complete.. complete -->", _stopwatch.ElapsedMilliseconds & "ms")
			' Restart zeroes the stopwatch and starts it again, so the next lookup is timed from
			' this point.
			_stopwatch.Restart()
			' UpdateTimer_Tick switches the timer off before checking, so each completed send
			' leads to one update check.
			UpdateTimer.Enabled = True
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub


	Dim FoundCalldata As Boolean = False
	Dim LookupComplete As Boolean = False
	Dim Loggedin As Boolean = False
	Dim FoundLoginPage As Boolean = False
	Dim UpdatingComplete As Boolean = False
	Dim LoginAttempts As Integer = 0
	Dim StopL32Send As Boolean = False
	Dim LocalLookup As Boolean = False
	Dim LoggerLookup As Boolean = False

	''' <summary>
	''' Replaces each character whose code in the OEM code page 437, the page the list below is
	''' written in, appears in the list with a plain letter and keeps every other character. Empty
	''' input returns "". The length is held in a Short, so input longer than 32,767 characters
	''' throws OverflowException.
	''' </summary>
	Private Function ClearHighbitAscii(Astr As String) As String
		Dim I As Short = 0
		Dim tmpstr As String = ""
		Dim tmpstr1 As String = ""
		Dim strLen As Short = Len(Astr)
		Dim oem As System.Text.Encoding = System.Text.Encoding.GetEncoding(437)
		For I = 1 To strLen
			tmpstr = Mid(Astr, I, 1)
			Select Case oem.GetBytes(tmpstr)(0)
				Case 128 : tmpstr = "C" ' \U00C71
				Case 129 : tmpstr = "u" ' \U00FC
				Case 150 : tmpstr = "u" ' \U00FB
				Case 151 : tmpstr = "u" ' \U00F9
				Case 163 : tmpstr = "u" ' \U00FA
				Case 130 : tmpstr = "e" ' \U00E9
				Case 136 : tmpstr = "e" ' \U00EA
				Case 137 : tmpstr = "e"
				Case 138 : tmpstr = "e" ' \U00E8
				Case 131 : tmpstr = "a" ' \U00E2
				Case 132 : tmpstr = "a" ' \U00E4
				Case 133 : tmpstr = "a" ' \U00E0
				Case 134 : tmpstr = "a" ' \U00E5
				Case 160 : tmpstr = "a"
				Case 135 : tmpstr = "c" ' \U00e7 
				Case 139 : tmpstr = "i" ' \U00EF
				Case 140 : tmpstr = "i" ' \U00EE
				Case 141 : tmpstr = "i" ' \U00EC
				Case 161 : tmpstr = "i"
				Case 142 : tmpstr = "A" ' \U00C4
				Case 143 : tmpstr = "A" ' \U00C5
				Case 144 : tmpstr = "E" ' \U00c9
				Case 147 : tmpstr = "o" ' \U00F4
				Case 148 : tmpstr = "o" ' \U00F6
				Case 149 : tmpstr = "o" ' \U00F2
				Case 162 : tmpstr = "o" ' \U00F3
				Case 152 : tmpstr = "y" ' \U00ff
				Case 153 : tmpstr = "O" ' \U00D6
				Case 154 : tmpstr = "U" ' \U00dc
				Case 164 : tmpstr = "n"
				Case 165 : tmpstr = "N"

			End Select
			tmpstr1 += tmpstr
		Next
		Return tmpstr1
	End Function


    Private Sub InfoPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles InfoPages.SelectedIndexChanged
        Try
            ' Pages sit 10 pixels below LookupFrame. Example: ToolStrip2 at Top 0 with Height 25
            ' and LookupFrame Height 100 gives Top 137. With a form Height of 460 the pages get
            ' 460 - (0+25+2+100+48) = 285.
            InfoPages.Top = ToolStrip2.Top + ToolStrip2.Height + 2 + LookupFrame.Height + 10
            InfoPages.Width = Me.Width - 13
            InfoPages.Height = Me.Height - (ToolStrip2.Top + ToolStrip2.Height + 2 + LookupFrame.Height + 48)
            ' size info windows
            Select Case InfoPages.SelectedTab.Name
				Case InfoPage.Name
					' Choosing the info tab always resets the form to 460 by 675.
					Me.Height = 460
					Me.Width = 675
				Case BioPage.Name
					BioBrowser.Height = BioPage.Height - 186
					BioBrowser.Width = BioPage.Width - 20
					BioBrowser.Left = BioPage.Left

				Case ImagePage.Name
					Imagepb.SizeMode = PictureBoxSizeMode.StretchImage
					InfoPages.Top = ToolStrip2.Top + ToolStrip2.Height + 2 + LookupFrame.Height + 10
					InfoPages.Width = Me.Width - 13
					InfoPages.Height = Me.Height - (ToolStrip2.Top + ToolStrip2.Height + 2 + LookupFrame.Height + 48)
					Imagepb.Height = ImagePage.Height - 300
					Imagepb.Width = ImagePage.Width - 86
					Imagepb.Left = 0
				Case MapPage.Name
					' The map is drawn only when both coordinate labels hold text.
					If Llat.Text <> "" And Llon.Text <> "" Then
						GMapbyLatLon()
					End If


			End Select
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub
	Private Sub mnuDebug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDebugOn.Click, mnuDebugOff.Click, mnuDebugOn1.Click, mnuDebugOff1.Click
		Dim tsmi As ToolStripMenuItem
		Dim DebugOn As Integer
		If TypeOf sender Is ToolStripMenuItem Then
			tsmi = CType(sender, ToolStripMenuItem)
			' Tag 1 turns debugging on and 2 turns it off. Any other tag, or a sender that is not
			' a menu item, leaves Debugging as it was but still saves and logs it.
			DebugOn = CInt(tsmi.Tag)
		End If
		Select Case DebugOn
			Case 2
				mnuDebugOff.Checked = True
				mnuDebugOff1.Checked = True
				mnuDebugOn.Checked = False
				mnuDebugOn1.Checked = False
				Debugging = False
			Case 1
				mnuDebugOff.Checked = False
				mnuDebugOff1.Checked = False
				mnuDebugOn.Checked = True
				mnuDebugOn1.Checked = True
				Debugging = True
		End Select
		Dim regKey As String = "Debug"
		Dim newValue As String = CStr(Debugging)
		SaveSettings(regKey, newValue)
		' This is logged without the Debugging check, so switching the log off is still recorded.
		DebugLog("Debugging= -->", CStr(Debugging))
	End Sub
	Private Sub Lemail_Click(sender As Object, e As EventArgs) Handles Lemail.Click
		Process.Start("mailto:" & Lemail.Text)
	End Sub

	Private Sub Lemail_MouseEnter(sender As Object, e As EventArgs) Handles Lemail.MouseEnter
		Lemail.ForeColor = Color.Red
	End Sub

	Private Sub Lemail_MouseLeave(sender As Object, e As EventArgs) Handles Lemail.MouseLeave
		Lemail.ForeColor = Color.MediumBlue
	End Sub

	Public Sub GMapbyLatLon()
		Try
			' Val reads only the leading number, so text with no number gives 0 and the map
			' centres on 0,0.
			Dim lat As Double = Val(Llat.Text)
			Dim lon As Double = Val(Llon.Text)

			GMapControl1.Refresh()

			' A stored value other than 0 or 1 keeps the current provider.
			Select Case GetSettings("GoogleMapView", 0)
				Case 0
					GMapControl1.MapProvider = GMap.NET.MapProviders.GMapProviders.GoogleMap
				Case 1
					GMapControl1.MapProvider = GMap.NET.MapProviders.GMapProviders.GoogleSatelliteMap
			End Select

			GMapControl1.DragButton = MouseButtons.Left
			GMapControl1.Position = New GMap.NET.PointLatLng(lat, lon)

			Dim myOverlay As New GMap.NET.WindowsForms.GMapOverlay()

			Dim mymarker = New GMap.NET.WindowsForms.Markers.GMarkerGoogle(New GMap.NET.PointLatLng(lat, lon), GMap.NET.WindowsForms.Markers.GMarkerGoogleType.blue)   ' Marker on my QTH

			mymarker.ToolTipText = UCase(Lcall.Text)                                                                            'Set Tool Tip Text
			myOverlay.Markers.Add(mymarker)                                                                                     'Add My Marker
			mymarker.ToolTipMode = GMap.NET.WindowsForms.MarkerTooltipMode.Always                                               'Always show tooltip
			' Old overlays are cleared, so only this station's marker shows.
			GMapControl1.Overlays.Clear()                                                                                       'clear prior locations
			GMapControl1.Overlays.Add(myOverlay)                                                                                'Add overlay
			GMapControl1.ZoomAndCenterMarkers(1)
			' The zoom is fixed at 11 after centring, whatever ZoomAndCenterMarkers chose.
			GMapControl1.Zoom = 11                                                                                              'Set zoom level
			GMapControl1.ShowCenter = True                                                                                      ' show red X
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub
	Private Sub mnuSendBugReports_Click(sender As Object, e As EventArgs) Handles mnuSendBugReports.Click, mnuSendBugReports1.Click
		Dim strlink As String = "mailto:sydaria@sydaria.com?subject=Logger32Lookups v" & Application.ProductVersion & " Feedback and Bug Reports"
		Process.Start(strlink)
	End Sub

	Private Sub mnuCheckForUpdates_Click(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click, mnuCheckForUpdates1.Click
		CheckForUpdates()
	End Sub

	Private Sub UpdateTimer_Tick(sender As Object, e As EventArgs) Handles UpdateTimer.Tick
		UpdateTimer.Enabled = False
		AutoCheckforUpdate()
	End Sub

    Private Sub Update_MouseClick(sender As Object, e As MouseEventArgs) Handles lblUpdate.MouseClick
        ProgressBar1.Visible = True
		StatusLabel.Text = "Downloading Update..."

		' Any earlier installer is deleted first, so the download writes a fresh copy.
		SetupDirectory()
		Dim Client As New Net.WebClient
		' WebClient started on the UI thread raises these events back on that thread, so the
		' handlers set controls directly.
		AddHandler Client.DownloadProgressChanged, AddressOf ShowDownloadProgress
		AddHandler Client.DownloadFileCompleted, AddressOf OnDownloadComplete

		Client.DownloadFileAsync(New Uri("https://www.sydaria.com/files/L32LookupsInstall.msi"), AppPath + "\Update\L32LookupsInstall.msi")
	End Sub

    Private Sub Update_MouseEnter(sender As Object, e As EventArgs) Handles lblUpdate.MouseEnter
        lblUpdate.ForeColor = Color.DarkBlue
    End Sub

    Private Sub Update_MouseLeave(sender As Object, e As EventArgs) Handles lblUpdate.MouseLeave
        lblUpdate.ForeColor = Color.Red
    End Sub

	Private Sub LoadUpdater()

		' change working directory to the update directory
		Dim startInfo = New ProcessStartInfo With {.WorkingDirectory = AppPath + "\Update", .FileName = AppPath + "\L32LookupsUpdater.exe"}
		Process.Start(startInfo)

	End Sub

	Private Sub OnDownloadComplete(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
		If e.Cancelled = False AndAlso e.Error Is Nothing Then
			StatusLabel.Text = "Download success"
			ProgressBar1.Visible = False
			LoadUpdater()
			' The form closes as soon as the updater process starts.
			Me.Close()
		Else
			MessageBox.Show("Update Download failed" & vbCrLf & vbCrLf & e.Error.ToString())
            If Debugging Then DebugLog("Update Download Failed -->", e.Error.ToString())
            ErrorLog("Update Download failed", e.Error.ToString())
        End If
	End Sub

	Private Sub ShowDownloadProgress(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
		ProgressBar1.Value = e.ProgressPercentage

	End Sub
	Private Sub SetupDirectory()
		' if found delete the installer stored in the existing update folder
		Dim installFolder As String = AppPath & "\Update"
		Dim updateFile As String = ""

		'  If any file exists, take it out now
		If Directory.Exists(installFolder) Then ' directory exists, delete any existing download
			' ChDir changes the process-wide current directory to Update in both branches.
			ChDir(installFolder)
			updateFile = installFolder & "\L32LookupsInstall.msi"
			If File.Exists(updateFile) Then
				File.Delete(updateFile)
			End If
		Else
			MkDir(installFolder)
			ChDir(installFolder)
		End If
		' Clears attributes such as read-only or hidden on the folder.
		SetAttr(installFolder, FileAttribute.Normal)
	End Sub

	Private Sub FinishUpgrade()
		Dim regKey As String
		Dim newValue As String

		regKey = ""
		newValue = ""

		Try
			Dim hWndI As Int32
			' This blocks the UI thread until no window titled "Updating..." remains.
			hWndI = FindWindow(Nothing, "Updating...")
			While hWndI > 0        ' Loop until FindWindow fails to find the next window.
				hWndI = FindWindow(Nothing, "Updating...")
			End While
			StatusLabel.Text = "Update Complete...."
			regKey = "UpdateComplete"
			newValue = CStr(False)
			SaveSettings(regKey, newValue)
			' all updates made
			regKey = "UpDateAvailable"
			newValue = CStr(False)
			SaveSettings(regKey, newValue)
			' Because this is forced to False, the Else branch below always runs here.
			UpDateAvailable = False
			If UpDateAvailable Then
				lblUpdate.Visible = True
				StatusLabel.Text = "New Updates available."
			Else
				lblUpdate.Visible = False
				StatusLabel.Text = "No New Updates available."
			End If
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub
#End Region

	Public Sub New()
		InitializeComponent()
	End Sub

	Private _stopwatch As New Stopwatch

    Private Sub mnuResetXMLSessionKey_Click(sender As Object, e As EventArgs) Handles mnuResetXMLSessionKey.Click
        Dim regKey As String = "XMLSessionKey"
        Dim newValue As String = ""
        SaveSettings(regKey, newValue)
        QRZ.doLogin()
    End Sub

    Private Sub Webbrowser_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles Webbrowser.NavigationCompleted
        If Debugging Then DebugLog("Webbrowser_Documentcomplete Total Time -> ", "T elapsed time= " & _stopwatch.ElapsedMilliseconds & "ms")
        GetDocumenttext()
    End Sub
	Private CoreLoaded As Boolean = False

    Private Sub Webbrowser_CoreWebView2InitializationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2InitializationCompletedEventArgs) Handles Webbrowser.CoreWebView2InitializationCompleted
		' Nothing in this form sets this back to False.
		CoreLoaded = True
		DebugLog("CoreWebview Initialize Complete", CStr(CoreLoaded))
	End Sub

    Public Sub CheckforWebview2()

		' The process bitness picks which pair of registry checks is used. "0" from both means no
		' runtime was found.
		If Environment.Is64BitProcess Then
            Dim version1 As String = RegistrySettings.Checkfor64bitWebview2Machine()
			Dim version2 As String = RegistrySettings.Checkfor64bitWebview2User()

            If version1 = "0" And version2 = "0" Then
                If Debugging Then DebugLog("Webview2 Not Found Trying to Install.", "")
				Dim MsgResult As MsgBoxResult = MsgBox("Webview2 runtime files are missing from this computer." & vbCrLf & "These files will be installed when you click OK." & vbCrLf & "If they are NOT installed this program will Not run correctly and will exit!" & vbCrLf & vbCrLf & "Once the Runtime installer starts this program will close and need to be reopened after install has completed.", MsgBoxStyle.OkCancel, "Webview2 Run Time Missing")
				If MsgResult = MsgBoxResult.Ok Then
					Dim startInfo = New ProcessStartInfo With {.WorkingDirectory = Application.StartupPath, .FileName = "MicrosoftEdgeWebview2Setup.exe"}
					Dim installer As Process = Process.Start(startInfo)
					' End stops the program at once without the usual form closing events. If
					' Process.Start returns Nothing, the program keeps running without the
					' runtime.
					Thread.Sleep(400)
					' End this program because we need to check again to start after runtimes are installed
					If installer IsNot Nothing Then
						End
					End If
				Else
					' operator wants no runtime updates just go ahead and end the app
					End
				End If
            ElseIf version1 <> "0" Or version2 <> "0" Then
                If Debugging Then DebugLog("Webview2 Already Loaded -->", "")
            End If
        Else
			Dim versionX As String = RegistrySettings.Checkfor32bitWebview2Machine()
			Dim versionY As String = RegistrySettings.Checkfor32bitWebview2User()

			If versionX = "0" And versionY = "0" Then
				If Debugging Then DebugLog("Webview2 Not Found Trying to Install.", "")
				Dim MsgResult As MsgBoxResult = MsgBox("Webview2 runtime files are missing from this computer." & vbCrLf & "These files will be installed when you click OK." & vbCrLf & "If they are NOT installed this program will Not run correctly and will exit!" & vbCrLf & vbCrLf & "Once the Runtime installer starts this program will close and need to be reopened after install has completed.", MsgBoxStyle.OkCancel, "Webview2 Run Time Missing")
				If MsgResult = MsgBoxResult.Ok Then
					Dim startInfo = New ProcessStartInfo With {.WorkingDirectory = Application.StartupPath, .FileName = "MicrosoftEdgeWebview2Setup.exe"}
					Dim installer As Process = Process.Start(startInfo)
					Thread.Sleep(400)
					' End this program because we need to check again to start after runtimes are installed
					If installer IsNot Nothing Then
						End
					End If
				Else
					' operator wants no runtime updates just go ahead and end the app
					End
				End If
			ElseIf versionX <> "0" Or versionY <> "0" Then
				' webview2 version number found ok
				If Debugging Then DebugLog("Webview2 Already Loaded -->", "")
			End If
        End If

    End Sub
	Private Sub mnuMapType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMapTypeNormal.Click, mnuMapTypeSatellite.Click
		Dim tsmi As ToolStripMenuItem
		Dim mapProviderType As Integer
		Dim regKey As String
		Dim newValue As String
		Try
			If TypeOf sender Is ToolStripMenuItem Then
				tsmi = CType(sender, ToolStripMenuItem)
				mapProviderType = CInt(tsmi.Tag)
			End If

			' The choice is stored under GoogleMapView, which GMapbyLatLon reads for later maps.
			Select Case mapProviderType
				Case 0
					GMapControl1.MapProvider = GMap.NET.MapProviders.GMapProviders.GoogleMap
					regKey = "GoogleMapView"
					newValue = CStr(0)
					SaveSettings(regKey, newValue)
				Case 1
					GMapControl1.MapProvider = GMap.NET.MapProviders.GMapProviders.GoogleSatelliteMap
					regKey = "GoogleMapView"
					newValue = CStr(1)
					SaveSettings(regKey, newValue)
			End Select
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub

	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		BioBrowser.GoBack()
	End Sub

	Private Sub btnCall_Click(sender As Object, e As EventArgs) Handles btnCall.Click

		If IsValidCall(txtCallsign.Text) = False Then Exit Sub

		' clear the loggerinput from this logger32 lookups instance
		LoggerInput = ""
		LookupCall = txtCallsign.Text

		' LocalLookup is tested first, so it wins when both flags are set. When neither is set,
		' the click does nothing.
		Select Case True
			' HamerLookup
			Case LocalLookup
				StopL32Send = True
				WebLookup(txtCallsign.Text)
			' sendbacktologger
			Case LoggerLookup
				StopL32Send = False
				AppendDataField("CALL", txtCallsign.Text)
				' WM_SETTEXT writes the record straight into the logger's text box: trimmed,
				' upper-cased, with " <APP_TAB>" appended.
				SendMessage(Logger32TextBoxhWnd,
				WM_SETTEXT,
				0,
				Trim(UCase(LoggerInput)) & " <APP_TAB>")
				Exit Sub
		End Select


	End Sub

	Private Sub ConnectTimer_Tick(sender As Object, e As EventArgs) Handles ConnectTimer.Tick
		' While the interval equals absentRetry, each tick polls for the Logger32 window. Once
		' the window is found, the timer stops and a connect request goes out with wParam 1 and
		' LookupsHwnd.
		If ConnectTimer.Interval = absentRetry Then
			L32Hwnd = FindWindow(Nothing, "Logger32")

			If L32Hwnd = 0 Then Exit Sub
			Me.Text = "Found Logger32"

			ConnectTimer.Enabled = False

			PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)

		Else
			' Each tick here moves L32Msg one step along "Logger32 1" to "5" and posts again, then
			' stops the timer. After "5" it gives up. If L32Msg matches none of the five, nothing
			' is posted.
			If L32Msg = RegisterWindowMessage("Logger32 1") Then
				L32Msg = RegisterWindowMessage("Logger32 2")
				PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)
			Else
				If L32Msg = RegisterWindowMessage("Logger32 2") Then
					L32Msg = RegisterWindowMessage("Logger32 3")
					PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)
				Else
					If L32Msg = RegisterWindowMessage("Logger32 3") Then
						L32Msg = RegisterWindowMessage("Logger32 4")
						PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)
					Else
						If L32Msg = RegisterWindowMessage("Logger32 4") Then
							L32Msg = RegisterWindowMessage("Logger32 5")
							PostMessage(L32Hwnd, L32Msg, 1, LookupsHwnd)
						Else
							If L32Msg = RegisterWindowMessage("Logger32 5") Then
								ConnectTimer.Enabled = False
								MsgBox("Unable to connect to Logger32.  I tried 5 different registered messages and all were rejected", , "Too busy")
								Me.Text = "Connection failed.  Too busy"
							End If
						End If
					End If
				End If
			End If

			ConnectTimer.Enabled = False
		End If
	End Sub


	Private Sub txtCallsign_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtCallsign.PreviewKeyDown
		If e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Enter Then
			' IsInputKey keeps Tab and Enter at the control instead of moving focus, and either
			' key starts the lookup.
			e.IsInputKey = True
			btnCall_Click(Me, New EventArgs())
		End If

	End Sub

	Private Sub txtCallsign_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCallsign.KeyPress
		' Enter has already started the lookup in PreviewKeyDown: its line break is kept out of the box.
		e.Handled = (e.KeyChar = ControlChars.Cr)
	End Sub

	Private Sub QrzLookupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		AppPath = Application.StartupPath
		iniFileName = AppPath & "\L32Lookups.ini"
		DebugLogFilename = AppPath & "\L32LookupsDebugLog.txt"
		Debugging = CBool(GetSettings("Debug", "False"))
		mnuDebugOn.Checked = Debugging
		mnuDebugOn1.Checked = Debugging
		mnuDebugOff.Checked = Not Debugging
		mnuDebugOff1.Checked = Not Debugging
		CheckforWebview2()
		' Mono sizes a toolbar text box by its text alone; this keeps the address box its designed width
		txtURL.TextBox.MinimumSize = txtURL.Size
		StartPosition = FormStartPosition.Manual
		Top = CInt(GetSettings("HTTPTop", "10"))
		Left = CInt(GetSettings("HTTPLeft", "10"))
		Height = CInt(GetSettings("HTTPHeight", "430"))
		Width = CInt(GetSettings("HTTPWidth", "700"))
		WindowState = CType(CInt(GetSettings("HTTPWindowState", "0")), FormWindowState)
		initialize()
		Webbrowser.EnsureCoreWebView2Async()
		BioBrowser.EnsureCoreWebView2Async()
		lblUpdate.Visible = GetSettings("UpdateAvailable", "False") = "True"
		' Logger32 link: poll every 2 s while it is absent, try the next message 1 s after a rejection
		absentRetry = 2000
		rejectRetry = 1000
		L32Msg = RegisterWindowMessage("Logger32 1")
		LookupsHwnd = Handle.ToInt32()
		LocalLookup = True
		connectToLogger32()
	End Sub

	Private Sub QrzLookupForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		SaveWindowPosition()
	End Sub

	''' <summary>
	''' Keeps the layout's toolbar at the top, where initialize places it (its anchor would move it
	''' by half of each change of height), and the browser (web-page mode) or the tab pages (XML
	''' modes) filling the window.
	''' </summary>
	Public Sub QrzLookupForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		If LookupNum = 0 Then
			ToolStrip1.Top = 0
			Webbrowser.Width = Width - 20
			Webbrowser.Height = Height - (ToolStrip1.Top + ToolStrip1.Height + 41)
		Else
			ToolStrip2.Top = 0
			InfoPages.Width = Width - 13
			InfoPages.Height = Height - (ToolStrip2.Top + ToolStrip2.Height + 2 + LookupFrame.Height + 48)
		End If
	End Sub

	''' <summary>
	''' Looks the call up with the chosen service, after putting back any Bio, Image or Map tab that
	''' an earlier lookup removed.
	''' </summary>
	Public Sub WebLookup(ByVal CallSign As String)
		Dim pages() As TabPage = {InfoPage, BioPage, ImagePage, MapPage}
		For i As Integer = 1 To pages.Length - 1
			If Not InfoPages.TabPages.Contains(pages(i)) Then InfoPages.TabPages.Insert(i, pages(i))
		Next
		_stopwatch.Restart()
		Select Case LookupNum
			Case 0
				txtURL.Text = Replace(QRZHTTPBaseCallsignURL, "xxxxx", CallSign)
				Webbrowser.CoreWebView2.Navigate(txtURL.Text)
			Case 1
				QRZ.getCallsign(CallSign)
			Case 3
				HamQTH.getCallsign(CallSign)
		End Select
	End Sub

	''' <summary>
	''' While a lookup waits, takes the loaded page's HTML, turns it into the record and sends it.
	''' </summary>
	Private Async Sub GetDocumenttext()
		Try
			If LookupCall = "" Then Exit Sub
			Dim json As String = Await Webbrowser.CoreWebView2.ExecuteScriptAsync("document.documentElement.outerHTML")
			If json.StartsWith("""") Then WebSource.Text = System.Text.RegularExpressions.Regex.Unescape(json.Substring(1, json.Length - 2))
			QRZ.ProcessHTTPString(WebSource.Text)
			SendtoLogger32()
		Catch ex As Exception
			HandleError(ex)
		End Try
	End Sub

	''' <summary>
	''' Logger32's answer to the connect request: wParam 1 accepts (lParam is its call box), 0 rejects.
	''' </summary>
	Protected Overrides Sub WndProc(ByRef m As Message)
		Dim answer As Integer = If(L32Msg <> 0 AndAlso m.Msg = L32Msg, m.WParam.ToInt32(), -1)
		Select Case answer
			Case 1
				Logger32TextBoxhWnd = m.LParam.ToInt32()
				LoggerLookup = True
				LocalLookup = False
			Case 0
				ConnectTimer.Interval = rejectRetry
				ConnectTimer.Enabled = True
			Case Else
				MyBase.WndProc(m)
		End Select
	End Sub

	''' <summary>
	''' Logger32 asks for a lookup by writing the call into this hidden box.
	''' </summary>
	Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox.TextChanged
		Dim CallSign As String = Trim(TextBox.Text)
		If Not IsValidCall(CallSign) Then Exit Sub
		LookupCall = CallSign
		txtCallsign.Text = CallSign
		StopL32Send = False
		WebLookup(CallSign)
	End Sub

	Private Sub Back_Click(sender As Object, e As EventArgs) Handles Back.Click
		Webbrowser.GoBack()
	End Sub

	Private Sub Forward_Click(sender As Object, e As EventArgs) Handles Forward.Click
		Webbrowser.GoForward()
	End Sub

	Private Sub RefreshPage_Click(sender As Object, e As EventArgs) Handles RefreshPage.Click
		Webbrowser.Reload()
	End Sub

	Private Sub Stopbtn_Click(sender As Object, e As EventArgs) Handles Stopbtn.Click
		Webbrowser.Stop()
	End Sub

	Private Sub Home_Click(sender As Object, e As EventArgs) Handles Home.Click
		Webbrowser.CoreWebView2.Navigate(New Uri(QRZHTTPBaseCallsignURL).GetLeftPart(UriPartial.Authority))
	End Sub

	Private Sub Go_Click(sender As Object, e As EventArgs) Handles Go.Click
		Webbrowser.CoreWebView2.Navigate(txtURL.Text)
	End Sub

	Private Sub txtURL_KeyDown(sender As Object, e As KeyEventArgs) Handles txtURL.KeyDown
		If e.KeyCode = Keys.Enter Then Go_Click(sender, e)
	End Sub

	Private Sub mnuOpenSetup_Click(sender As Object, e As EventArgs) Handles mnuOpenSetup.Click, mnuOpenSetup1.Click
		Setup.ShowDialog()
		If SetupSaved Then
			SetupSaved = False
			initialize()
		End If
	End Sub

	Private Sub mnuVersion_Click(sender As Object, e As EventArgs) Handles mnuVersion.Click, mnuVersion1.Click
		MsgBox("Version " & Application.ProductVersion, MsgBoxStyle.Information, "About")
	End Sub

End Class
