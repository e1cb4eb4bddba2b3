Imports System.IO
Imports System.Net
Imports Xunit

''' <summary>
''' These tests share one program started by Harness.OnUi, so each test sets the service it needs
''' instead of relying on what an earlier test left.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesTheIniAndSetupSaveReachesInitialize()
        ' The first-start values were captured right after Form.Show, so later tests that switch
        ' services or rewrite the INI do not change what is asserted here.
        OnUi(Sub()
                 Dim ini = IniText
                 Assert.Contains("QRZHTTPCallsignURL=http://www.qrz.com/db/xxxxx", ini)
                 Assert.Contains("XMLAlwaysShowExtended=False", ini)
                 Assert.Contains("Username1=demo", ini)
                 Assert.Contains("Password1=demo123", ini)
                 ' The lookup number equals the service index (1) that the Setup dialog was
                 ' answered with.
                 Assert.Equal(1, FirstStartLookupNum)
                 Assert.True(FirstStartOnline)
             End Sub)
    End Sub

    <Fact>
    Public Sub ClosingSavesThePositionThatTheNextStartPutsBack()
        OnUi(Sub()
                 ' Opening Setup again with service 1 puts the form in a known mode before the
                 ' layout is checked.
                 UseService(1)
                 ' Switching to Bio and back to Info must leave ToolStrip2 at the top; the same
                 ' check after reopening shows the closed and restored form keeps that layout.
                 Form.InfoPages.SelectedTab = Form.BioPage
                 Form.InfoPages.SelectedTab = Form.InfoPage
                 Assert.Equal(0, Form.ToolStrip2.Top)
                 Form.Height = 600
                 Form.Location = New Point(123, 87)
                 ' The default instance is closed and shown again, so the location comes back only
                 ' if closing saved it and showing read it back.
                 Form.Close()
                 Form.Show()
                 Assert.Equal(New Point(123, 87), Form.Location)
                 Assert.Equal(0, Form.ToolStrip2.Top)
                 ' The INI now exists, so the reopened form does not open Setup as it did at first
                 ' start.
                 Assert.False(Global.L32Lookups.My.MyProject.Forms.Setup.Visible)
             End Sub)
    End Sub

End Class

Public Class QrzXmlTests

    <Fact>
    Public Sub LookupFillsTheTabsAndAnUnknownCallIsNotFound()
        OnUi(Sub()
                 UseService(1)
                 Dim before = Form.Lcall.Text
                 ' FN42 is a grid locator, not a call (IsValidCall rejects it), so no lookup
                 ' happens and the call label keeps its previous text.
                 LookUp("FN42")
                 Assert.Equal(before, Form.Lcall.Text)
                 LookUp("W1AW")
                 Assert.Equal("W1AW", Form.Lcall.Text)
                 Assert.Equal("Hiram Percy Maxim", Form.Lfullname.Text)
                 Assert.Equal("Newington CT 06111", Form.Laddr2.Text)
                 Assert.Equal("Y", Form.MqslLabel.Text)
                 Assert.NotNull(Form.Imagepb.Image)
                 Assert.Contains("html=W1AW", Form.BioBrowser.Source.ToString())
                 ' The marker is placed when the map tab is selected; the latitude is compared to
                 ' 6 decimal places.
                 Form.InfoPages.SelectedTab = Form.MapPage
                 Dim marker = Form.GMapControl1.Overlays.Single().Markers.Single()
                 Assert.Equal(41.714775, marker.Position.Lat, 6)
                 Assert.Equal("W1AW", marker.ToolTipText)
                 ' The satellite map type is saved to the INI as GoogleMapView=1.
                 Form.mnuMapTypeSatellite.PerformClick()
                 Assert.Contains("GoogleMapView=1", IniText)
                 ' VE3QQQ's record has empty latitude and longitude (see its Lookup.dat record in
                 ' Logger32Tests), so the map tab is removed, and a call with coordinates adds it
                 ' back.
                 LookUp("VE3QQQ")
                 Assert.False(Form.InfoPages.TabPages.Contains(Form.MapPage))
                 LookUp("W1AW")
                 Assert.True(Form.InfoPages.TabPages.Contains(Form.MapPage))
                 LookUp("K9ZZZ")
                 ' An unknown call shows the not-found text in the name label, not an exception or
                 ' an empty field.
                 Assert.Equal("Not found in DataBase!", Form.Lfullname.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub AnExpiredKeyLogsInAgainAndResetGetsANewKey()
        OnUi(Sub()
                 UseService(1)
                 ' A session key the service rejects must make the lookup log in again, so the
                 ' lookup still succeeds and xmlSession holds a new key.
                 xmlSession = "expired-key"
                 LookUp("G4XYZ")
                 Assert.Equal("G4XYZ", Form.Lcall.Text)
                 Assert.NotEqual("expired-key", xmlSession)
                 Dim key = xmlSession
                 ' Resetting obtains another key and writes it to the INI, which the final
                 ' assertion reads back.
                 Form.mnuResetXMLSessionKey.PerformClick()
                 Assert.NotEqual(key, xmlSession)
                 Assert.Contains("XMLSessionKey=" & xmlSession, IniText)
             End Sub)
    End Sub

End Class

Public Class CallsignRuleTests

    <Fact>
    Public Sub IsValidCallTurnsAwayWhatIsNoCall()
        ' The rejected inputs include empty text, a prefix alone, signal reports, grid locators,
        ' digits only, a symbol, letters only and a trailing digit after the suffix.
        For Each notACall In {"", "W1", "599", "5NN", "1234Z", "FN42", "FN42AB", "12345", "W1A$", "ABCD", "K1ABC2"}
            Assert.False(IsValidCall(notACall), notACall)
        Next
        For Each callsign In {"W1AW", "G4XYZ", "K2ABC/P", "DL/W1AW"}
            Assert.True(IsValidCall(callsign), callsign)
        Next
    End Sub

    <Fact>
    Public Sub NormalizeCallDropsSuffixesAndPutsThePrefixFirst()
        ' A /P or /QRP suffix is dropped, a lone-digit or country suffix becomes a prefix before
        ' the slash, and a call already written with a prefix comes back unchanged.
        Assert.Equal("W1AW", NormalizeCall("W1AW/P"))
        Assert.Equal("G4XYZ", NormalizeCall("G4XYZ/QRP"))
        Assert.Equal("W4/W1AW", NormalizeCall("W1AW/4"))
        Assert.Equal("DL/W1AW", NormalizeCall("DL/W1AW"))
        Assert.Equal("DL/W1AW", NormalizeCall("W1AW/DL"))
    End Sub

End Class

Public Class WebPageTests

    ''' <summary>
    ''' The 22 pipe-separated fields the web page service writes to Lookup.dat for W1AW; fields 5 to
    ''' 7 hold the city, state and zip, and fields 13 and 14 hold the latitude and longitude.
    ''' </summary>
    Private Const W1awRecord As String = "W1AW|HIRAM|MAXIM|225 Main St|Newington|CT|06111|USA|C|W1ZZ|Hartford|FN31PR|41.714775|-72.727260|Not Available|HTTP://WWW.EXAMPLE.ORG/W1AW|VIA BUREAU||NA-001|Y|Y|N"

    <Fact>
    Public Sub ALookupLogger32AsksForEndsWithThePageRecordInLookupDat()
        OnUi(Sub()
                 UseService(0)
                 File.Delete(LookupDat)
                 ' Setting TextBox.Text is how a Logger32 request arrives; the lookup finishes
                 ' before the assignment returns, because Lookup.dat is read on the next line.
                 Form.TextBox.Text = "W1AW"
                 Assert.Equal(W1awRecord, File.ReadAllText(LookupDat))
                 Assert.Equal("http://www.qrz.com/db/W1AW", Form.Webbrowser.Source.ToString())
                 ' Clearing the box means the next test that sets a call changes the text and
                 ' starts a lookup.
                 Form.TextBox.Text = ""
             End Sub)
    End Sub

    <Fact>
    Public Sub TheToolbarNavigatesTheBrowser()
        OnUi(Sub()
                 UseService(0)
                 ' Go opens the typed URL and Home opens the site root, so Back returns to the
                 ' typed page and Forward goes to the root again.
                 Form.txtURL.Text = "http://www.qrz.com/db/G4XYZ"
                 Form.Go.PerformClick()
                 Form.Home.PerformClick()
                 Assert.Equal("http://www.qrz.com/", Form.Webbrowser.Source.ToString())
                 Form.Back.PerformClick()
                 Assert.Equal("http://www.qrz.com/db/G4XYZ", Form.Webbrowser.Source.ToString())
                 Form.Forward.PerformClick()
                 Assert.Equal("http://www.qrz.com/", Form.Webbrowser.Source.ToString())
             End Sub)
    End Sub

    <Fact>
    Public Sub TheParserReadsEachFormOfPage()
        ' This test runs off the UI thread: it downloads the pages and calls ProcessHTTPString
        ' directly, which leaves its result in the shared LogRecord.
        Using client As New WebClient
            Dim page = Function(callsign As String) client.DownloadString("http://www.qrz.com/db/" & callsign)
            ProcessHTTPString(page("W1AW"))
            Assert.Equal(W1awRecord, LogRecord)
            ' With the state and zip removed from the address line, String.Join over LogRecord
            ' elements 4 to 6 gives "Newington||": the city is kept and the state and zip fields
            ' are left empty.
            ProcessHTTPString(page("W1AW").Replace("Newington, CT 06111", "Newington,"))
            Assert.Equal("Newington||", String.Join("|", LogRecord.Split("|"c), 4, 3))
            ProcessHTTPString(page("K2ABC"))
            Assert.StartsWith("K2ABC|Jack|BAKER|7 Ocean Ave|Brooklyn|NY|11225|USA|E|KB2XYZ|Kings|", LogRecord)
            ' A page without a state or zip leaves those fields empty, along with several others.
            ProcessHTTPString(page("G4XYZ"))
            Assert.Equal("G4XYZ|ALAN|TURNER|12 High Street|Cambridge|||ENGLAND||||JO02BA|52.205337|0.121817|Not Available|HTTP://WWW.EXAMPLE.ORG/G4XYZ|DIRECT OR BUREAU|||Y|N|Y", LogRecord)
            ' The not-found record is built from LookupCall, so it is set first; both shared
            ' fields are cleared afterwards so other tests do not see them.
            LookupCall = "K9ZZZ"
            ProcessHTTPString(page("K9ZZZ"))
            Assert.Equal("K9ZZZ not found in lookup database|", LogRecord)
            ' A page without any call data, such as a login prompt, gives the "See QRZ.Com for
            ' Details|" record.
            ProcessHTTPString("<html><body>Please log in</body></html>")
            Assert.Equal("See QRZ.Com for Details|", LogRecord)
            LookupCall = ""
            LogRecord = ""
        End Using
    End Sub

End Class

Public Class HamQthTests

    <Fact>
    Public Sub LookupFillsTheWindowAndTheRecordAfterLoggingInAgain()
        OnUi(Sub()
                 ' The password contains & and +, which have special meanings in a URL query, so
                 ' the login succeeds only if they are encoded.
                 AnswerSetup(2, "ve3qqq", "p&ss+word")
                 Form.mnuOpenSetup1.PerformClick()
                 ' An expired key forces a new HamQTH login before the lookup.
                 xmlSession = "expired"
                 File.Delete(LookupDat)
                 Form.TextBox.Text = "K2ABC"
                 Assert.Equal("K2ABC", Form.Lcall.Text)
                 ' The nickname label shows only the quoted nickname, while the first-name field
                 ' in Lookup.dat keeps the full text with its spaces and quotes.
                 Assert.Equal("""Jack""", Form.NickName.Text)
                 Assert.Equal("Brooklyn NY 11225", Form.Laddr2.Text)
                 Assert.NotEqual("expired", xmlSession)
                 Assert.StartsWith("K2ABC|Jonathan   ""Jack""|Baker|7 Ocean Ave|Brooklyn|NY|11225|USA|||Kings|FN30as|40.650002|-73.949997|k2abc@example.org||LoTW only||", File.ReadAllText(LookupDat))
                 LookUp("VE3QQQ")
                 Assert.Equal("Marie Tremblay", Form.Lfullname.Text)
                 ' VE3QQQ's HamQTH record brings no picture, so the image tab is removed.
                 Assert.False(Form.InfoPages.TabPages.Contains(Form.ImagePage))
                 Form.TextBox.Text = ""
             End Sub)
    End Sub

End Class

Public Class Logger32Tests

    <Fact>
    Public Sub ALookupLogger32AsksForWritesLookupDatAndGoWritesNone()
        OnUi(Sub()
                 UseService(1)
                 File.Delete(LookupDat)
                 ' A lookup started with Go does not write Lookup.dat; only requests that arrive
                 ' through TextBox do.
                 LookUp("W1AW")
                 Assert.False(File.Exists(LookupDat))
                 Form.TextBox.Text = "G4XYZ"
                 Assert.StartsWith("G4XYZ|Alan|Turner|12 High Street|Cambridge|", File.ReadAllText(LookupDat))
                 Form.TextBox.Text = "VE3QQQ"
                 Assert.Equal("VE3QQQ|Marie|Tremblay|44 Rue Principale|Ottawa ON|||Canada|Basic|||FN25dk|||ve3qqq@example.org|||||N||N", File.ReadAllText(LookupDat))
                 ' SendtoLogger32 replaces the accented letters with plain ones (ü becomes u, ñ
                 ' becomes n), while the en dash and the euro sign are written unchanged.
                 LogRecord = "EA1ABC|Jürgen|Muñoz|QSL – 5 €"
                 Form.SendtoLogger32()
                 Assert.Equal("EA1ABC|Jurgen|Munoz|QSL – 5 €", File.ReadAllText(LookupDat))
                 Form.TextBox.Text = ""
             End Sub)
    End Sub

    <Fact>
    Public Sub Logger32sAcceptAndRejectAnswersAreHandled()
        OnUi(Sub()
                 Dim answer = Sub(wParam As Integer)
                                  ' The message carries the Logger32 message id, the answer in
                                  ' wParam and 4242 in lParam; WndProc is fetched from the Form
                                  ' base type, but the invocation is virtual, so it runs this
                                  ' form's override.
                                  Dim m = Message.Create(Form.Handle, New IntPtr(L32Msg), New IntPtr(wParam), New IntPtr(4242))
                                  GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, {m})
                              End Sub
                 UseService(1)
                 Try
                     L32Msg = CInt(CallPrivate("RegisterWindowMessage", "Logger32 1"))
                     ' wParam 0 is a rejection: the connect timer starts at the rejectRetry
                     ' interval, and its tick switches L32Msg to the "Logger32 2" message and
                     ' stops the timer.
                     answer(0)
                     Assert.True(Form.ConnectTimer.Enabled)
                     Assert.Equal(CInt(rejectRetry), Form.ConnectTimer.Interval)
                     CallPrivate("ConnectTimer_Tick", Form, EventArgs.Empty)
                     Assert.Equal(CInt(CallPrivate("RegisterWindowMessage", "Logger32 2")), L32Msg)
                     Assert.False(Form.ConnectTimer.Enabled)
                     ' wParam 1 is an acceptance: lParam is kept as Logger32's text box handle,
                     ' and a later Go lookup sends the call as an ADIF-style field whose length,
                     ' 4, is the length of W1AW.
                     answer(1)
                     Assert.Equal(4242, Logger32TextBoxhWnd)
                     LookUp("W1AW")
                     Assert.Equal("<CALL:4>W1AW ", LoggerInput)
                 Finally
                     ' The two private flags are reset even when an assertion fails, so the
                     ' accepted connection does not carry over into later tests.
                     SetField("LocalLookup", True)
                     SetField("LoggerLookup", False)
                 End Try
             End Sub)
    End Sub

End Class

Public Class MenuTests

    <Fact>
    Public Sub CheckForUpdatesComparesTheVersionFile()
        OnUi(Sub()
                 ' 9.9.9 is compared with the running version to give the "update available"
                 ' result; writing the product version itself must give "no updates".
                 Dim versionFile = Path.Combine(Environment.GetEnvironmentVariable("STANDIN_DATA"), "LookupsVer.txt")
                 File.WriteAllText(versionFile, "9.9.9")
                 Form.mnuCheckForUpdates1.PerformClick()
                 Assert.True(Form.lblUpdate.Visible)
                 Assert.Equal("New Updates available.", Form.StatusLabel.Text)
                 Assert.Contains("UpdateAvailable=True", IniText)
                 File.WriteAllText(versionFile, Application.ProductVersion)
                 Form.mnuCheckForUpdates1.PerformClick()
                 Assert.False(Form.lblUpdate.Visible)
                 Assert.Equal("No New Updates available.", Form.StatusLabel.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub DebugOnAndOffAreSavedAndLogged()
        OnUi(Sub()
                 Form.mnuDebugOn1.PerformClick()
                 Assert.True(Debugging)
                 Assert.True(Form.mnuDebugOn.Checked)
                 Assert.Contains("Debug=True", IniText)
                 Form.mnuDebugOff.PerformClick()
                 Assert.False(Debugging)
                 Assert.Contains("Debug=False", IniText)
                 ' Turning debug off writes the change to the debug log, as well as the
                 ' Debug=False line in the INI.
                 Assert.Contains("Debugging= --> = False", File.ReadAllText(DebugLogFilename))
                 ' Appending empty text creates the error log if it does not exist, so the
                 ' FileMode.Open below cannot fail on a missing file.
                 File.AppendAllText(ErrorLogFilename, "")
                 Using debugLogInUse As New FileStream(DebugLogFilename, FileMode.Open, FileAccess.ReadWrite, FileShare.None),
                       errorLogInUse As New FileStream(ErrorLogFilename, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                     ' Both logs are held open with FileShare.None, so the program cannot write
                     ' them; turning debug on must then show exactly one message box, which the
                     ' harness timer closes and records.
                     Dim shown = MessageBoxesClosed.Count
                     Form.mnuDebugOn.PerformClick()
                     Assert.Equal(shown + 1, MessageBoxesClosed.Count)
                 End Using
                 ' Debug is turned off only after the streams are released, so the program can
                 ' write the log again.
                 Form.mnuDebugOff.PerformClick()
             End Sub)
    End Sub

End Class
