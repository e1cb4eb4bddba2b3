' Looks up amateur radio callsigns with the HamQTH XML service and shows the results on
' QrzLookupForm. getCallsign fills the session id and callsign into a URL. callHamQTH then
' downloads the reply into the shared DataSet HamQTHData and reads session or error data from it,
' and WriteBox turns the "search" row into LogRecord and the form labels. HamQTHdoLogin sends the
' credentials through callHamQTH, which stores the new xmlSession and sets isOnline. WriteBox
' reads only what the last callHamQTH loaded, so it must come after a successful lookup call.
Imports System.IO.StringReader
Imports System.Drawing
Imports System.Web
Imports System.Net
Imports System.IO
Imports System.Data
Imports System.Xml

Friend Module HamQTH

    ''' <summary>
    ''' Shared by every method here. Each callHamQTH clears and refills it, so WriteBox sees only
    ''' the most recent reply.
    ''' </summary>
    Private HamQTHData As DataSet = New DataSet("QData")


    ''' <summary>
    ''' Returns the raw response text with no parsing or session handling; Replace substitutes every
    ''' "xxxxx" in the base URL with str.
    ''' </summary>
    Public Function DoLookup(ByVal str As String) As String
        Dim cURL As String = QRZHTTPBaseCallsignURL
        cURL = Replace(cURL, "xxxxx", str)

        Using c As New WebClient()

            Return c.DownloadString(cURL)
        End Using
    End Function

    ''' <summary>
    ''' ReadXml with InferSchema creates columns only for elements that appeared, so a missing
    ''' column gives "" instead of an exception; DBNull values also convert to "".
    ''' </summary>
    Public Function QRZField(ByRef dr As DataRow, ByVal field As String) As String

        If dr.Table.Columns.Contains(field) Then
            Return dr(field).ToString
        Else
            Return ""
        End If

    End Function

    Public Sub callHamQTH(ByVal url As String)

        Dim dr As DataRow
        Dim xml As String = ""
        Try

            ' Clear empties the rows but keeps the tables and columns inferred from earlier
            ' replies, and ReadXml then adds any new ones.
            HamQTHData.Clear()
            Using client As New WebClient()
                Using stream As Stream = client.OpenRead(url)

                    HamQTHData.ReadXml(stream, XmlReadMode.InferSchema)
                    ' The text checks below search this re-serialized XML, not the raw response
                    ' stream.
                    xml = HamQTHData.GetXml
                    If Debugging Then DebugLog("XML Returned -->" & vbCr, xml)

                End Using
            End Using

            ' Without the root table, the reply is reported and nothing else here runs.
            If Not HamQTHData.Tables.Contains("HamQTH") Then
                MessageBox.Show("Error: failed to receive QRZDatabase object",
                                "XML Server Error")
                Exit Sub
            End If

            dr = HamQTHData.Tables("HamQTH").Rows(0)
            QrzLookupForm.Lversion.Text = QRZField(dr, "version")

            ' Parse for session
            If InStr(xml, "session") > 0 Then
                ' The first Case whose test is True runs. A reply containing both session_id and
                ' error takes the session branch.
                Select Case True
                    ' A login reply carries a session_id. It is saved with the current time, and
                    ' isOnline becomes True only for a non-empty id.
                    Case InStr(xml, "session_id") > 0

                        dr = HamQTHData.Tables("session").Rows(0)
                        xmlSession = QRZField(dr, "session_id")
                        If Debugging Then DebugLog("XMLSessionFromDownload  -->", xmlSession)
                        SaveSettings("XMLSessionKey", xmlSession)
                        SaveSettings("XMLSessionTime", Now)
                        If xmlSession.Length > 0 Then isOnline = True Else isOnline = False
                        QrzLookupForm.LSubExp.Text = ""
                        Exit Sub

                    Case InStr(xml, "error") > 0
                        dr = HamQTHData.Tables("session").Rows(0)
                        xmlError = QRZField(dr, "error")
                        If Len(xmlError) > 0 Then
                            ' A missing callsign still sends a record to the logger, ending in
                            ' "|". It also blanks the form but keeps the looked-up call visible.
                            If InStr(xmlError, "Callsign not found") > 0 Then

                                LogRecord = LookupCall & " not found in lookup database|"
                                QrzLookupForm.SendtoLogger32()
                                clearGroup()
                                QrzLookupForm.Lcall.Text = LookupCall
                                QrzLookupForm.Lfullname.Text = "Not found in DataBase!"
                                Exit Sub
                            End If

                            ' Re-login runs callHamQTH again. If that stores a new session id,
                            ' getCallsign sees xmlSession change and repeats the lookup.
                            If InStr(xmlError, "Session does not exist or expired") > 0 Then
                                HamQTHdoLogin()

                            Else
                                MsgBox("HamQTH has returned the following Error Message." & vbCrLf & xmlError, MsgBoxStyle.Critical, "Error Message")
                            End If
                            Exit Sub

                        End If

                End Select
            End If

        Catch ex As Exception
            ' Network, XML and missing-row failures all end here as a message box; isOnline and
            ' xmlSession are left as they were.
            MessageBox.Show(ex.Message, "XML Error")
        End Try
    End Sub

    ''' <summary>
    ''' Blanks only controls tagged "x" in the three group boxes; other controls keep their text.
    ''' </summary>
    Private Sub clearGroup()

        For Each Ctl As Control In QrzLookupForm.GroupBox1.Controls
            If Ctl.Tag = "x" Then Ctl.Text = ""
        Next
        For Each Ctl As Control In QrzLookupForm.GroupBox2.Controls
            If Ctl.Tag = "x" Then Ctl.Text = ""
        Next
        For Each Ctl As Control In QrzLookupForm.GroupBox3.Controls
            If Ctl.Tag = "x" Then Ctl.Text = ""
        Next
        QrzLookupForm.Refresh()
    End Sub

    ''' <summary>
    ''' LogRecord starts with the upper-cased callsign, and AppendField adds the fields in a fixed
    ''' order that sets each field's position. The empty AppendField calls hold places for values
    ''' that are not read from the reply.
    ''' </summary>
    Private Sub WriteBox()

        Dim dr As DataRow
        Dim qslFlag As String = ""
        Dim fullname As String = ""
        Dim named As String = ""
        Dim family As String = ""

        If Not HamQTHData.Tables.Contains("search") Then
            Exit Sub
        End If

        If HamQTHData.Tables("search").Rows.Count = 0 Then Exit Sub
        dr = HamQTHData.Tables("search").Rows(0)

        LogRecord = UCase(QRZField(dr, "callsign"))
        ' A name with a space is split with AllButLastToken into family and LastToken into named;
        ' a single word goes to family and named stays empty.
        fullname = QRZField(dr, "adr_name")
        If Len(fullname) > 0 Then
            If InStr(fullname, " ") > 0 Then
                family = AllButLastToken(fullname, " ")
                named = LastToken(fullname, " ")
            Else
                family = fullname
            End If
        End If
        ' With family "Jan" and nick "JJ" the field is Jan  "JJ" (two spaces, quoted nick); with
        ' no family it is the bare nick.
        If Len(QRZField(dr, "nick")) > 0 Then
            If family <> "" Then
                AppendField(family & "  " & Chr(34) & QRZField(dr, "nick") & Chr(34))
            ElseIf family = "" Then
                AppendField(QRZField(dr, "nick"))
            End If
        Else
            AppendField(family)
        End If
        AppendField(named)
        AppendField(QRZField(dr, "adr_street1"))
        AppendField(QRZField(dr, "adr_city"))
        AppendField(QRZField(dr, "us_state"))
        AppendField(QRZField(dr, "adr_zip"))
        AppendField(QRZField(dr, "country"))
        AppendField("")
        AppendField("")
        AppendField(QRZField(dr, "us_county"))
        AppendField(QRZField(dr, "grid"))
        AppendField(QRZField(dr, "latitude"))
        AppendField(QRZField(dr, "longitude"))
        AppendField(QRZField(dr, "email"))
        AppendField(QRZField(dr, "web"))
        AppendField(QRZField(dr, "qsl_via"))
        AppendField("")      ' DX
        AppendField(QRZField(dr, "iota"))
        ' Each QSL flag is both appended to LogRecord and shown on its label, with qslFlag reused
        ' for all three.
        qslFlag = QRZField(dr, "qsl")
        AppendField(qslFlag)
        QrzLookupForm.MqslLabel.Text = qslFlag
        qslFlag = QRZField(dr, "lotw")
        AppendField(qslFlag)
        QrzLookupForm.Llotw.Text = qslFlag
        qslFlag = QRZField(dr, "eqsl")
        AppendField(qslFlag)
        QrzLookupForm.EqslLabel.Text = qslFlag
        ' Sent only after every field has been appended, so the logger gets the complete record.
        QrzLookupForm.SendtoLogger32()

        QrzLookupForm.Lcall.Text = QRZField(dr, "callsign")
        QrzLookupForm.Lfullname.Text = QRZField(dr, "adr_name")
        If Len(QRZField(dr, "nick")) > 0 Then
            QrzLookupForm.NickName.Text = Chr(34) & QRZField(dr, "nick") & Chr(34)
        Else
            QrzLookupForm.NickName.Text = ""
        End If

        QrzLookupForm.Laddr1.Text = QRZField(dr, "adr_street1")
        ' City, state and zip are joined with single spaces, so missing parts leave extra spaces
        ' in the label.
        QrzLookupForm.Laddr2.Text =
            QRZField(dr, "adr_city") & " " &
            QRZField(dr, "us_state") & " " &
            QRZField(dr, "adr_zip")
        QrzLookupForm.Lcountry.Text = QRZField(dr, "country")
        QrzLookupForm.Llat.Text = QRZField(dr, "latitude")
        QrzLookupForm.Llon.Text = QRZField(dr, "longitude")
        QrzLookupForm.Lgrid.Text = QRZField(dr, "grid")
        QrzLookupForm.Lcounty.Text = QRZField(dr, "us_county")
        QrzLookupForm.Lefdate.Text = QRZField(dr, "lic_year")
        ' Labels with no matching field are blanked so text from a previous lookup does not
        ' remain.
        QrzLookupForm.Lexpdate.Text = ""
        QrzLookupForm.Lp_call.Text = ""
        QrzLookupForm.Ltrustee.Text = ""
        QrzLookupForm.Lclass.Text = ""
        QrzLookupForm.Lcodes.Text = ""
        QrzLookupForm.QslManagerLabel.Text = QRZField(dr, "qsl_via")
        QrzLookupForm.Lemail.Text = QRZField(dr, "email")
        QrzLookupForm.Lu_views.Text = ""
        QrzLookupForm.Laliases.Text = ""
        QrzLookupForm.LAreaCode.Text = ""
        QrzLookupForm.LTimeZone.Text = ""
        QrzLookupForm.LGMTOffset.Text = QRZField(dr, "utc_offset")
        QrzLookupForm.DstLabel.Text = ""
        QrzLookupForm.CqZoneLabel.Text = QRZField(dr, "CQ")
        QrzLookupForm.Lituzone.Text = QRZField(dr, "itu")
        QrzLookupForm.Liota.Text = QRZField(dr, "iota")
        ' Now see if any picture exist

        If Len(QRZField(dr, "picture")) > 0 Then
            ' SecurityProtocol is process-wide, so this also affects every later
            ' ServicePointManager-based request.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' The Image tab in QrzLookupForm is used to display pictures
            QrzLookupForm.Imagepb.Image = GetPicture(QRZField(dr, "picture"))
        Else
            ' If the picture page exists remove it
            If QrzLookupForm.InfoPages.TabPages.Contains(QrzLookupForm.ImagePage) Then QrzLookupForm.InfoPages.TabPages.Remove(QrzLookupForm.ImagePage)
        End If

        ' If there is a Bio reference, display it in a browser window
        Dim Bio As String = QRZField(dr, "bio")
        ' A reply with no bio column yields "", which is not "0", so getbio still runs then.
        If Bio <> "0" Then
            getbio(QrzLookupForm.Lcall.Text)
        Else
            If QrzLookupForm.InfoPages.TabPages.Contains(QrzLookupForm.BioPage) Then
                QrzLookupForm.InfoPages.TabPages.Remove(QrzLookupForm.BioPage)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Any download or decode failure shows a message and returns Nothing. The MemoryStream is not
    ''' disposed because an Image from Image.FromStream needs its stream open for its lifetime.
    ''' </summary>
    Private Function GetPicture(ByVal url As String) As Image
        Try
            url = Trim(url)
            Using wc As New WebClient
                Dim memoryStream As New MemoryStream(wc.DownloadData(url))

                Return Image.FromStream(memoryStream)
            End Using

        Catch ex As Exception
            MessageBox.Show("Error downloading picture " & url &
                            vbCrLf & ex.Message, "Download Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing

    End Function

    Public Sub getCallsign(ByVal cs As String)
        ' Callsigns shorter than three characters are ignored; "xxxxx" takes the session id and
        ' "yyyyy" the callsign.
        If cs.Length < 3 Then Exit Sub
        Dim url As String = HamQTHBaseCallsignURL
        url = Replace(url, "xxxxx", xmlSession)
        If Debugging Then DebugLog("GetCallsign xmlsession  -> ", xmlSession)
        url = Replace(url, "yyyyy", cs)
        If Debugging Then DebugLog("GetCallsign URL  -> ", url & "     IsOnline= " & Str(isOnline))
        ' The session id from before the call is kept so that a re-login inside callHamQTH can be
        ' detected.
        Dim session As String = xmlSession
        callHamQTH(url)
        ' It retries only if the login set isOnline. Otherwise it returns without writing the
        ' window. A new session id means callHamQTH logged in again, so the lookup is retried.
        If Not isOnline Then
            HamQTHdoLogin()
            If isOnline Then getCallsign(cs)
            Exit Sub
        End If
        If xmlSession <> session Then getCallsign(cs) : Exit Sub
        WriteBox()

    End Sub

    ''' <summary>
    ''' Navigates the WebView2 to the bio page for the current session. CoreWebView2 must already be
    ''' initialised, or this call fails.
    ''' </summary>
    Private Sub getbio(ByVal cs As String)
        If cs.Length < 3 Then Exit Sub
        Dim url As String = HamQTHBaseBioURL
        url = Replace(url, "xxxxx", xmlSession)
        url = Replace(url, "yyyyy", cs)
        QrzLookupForm.BioBrowser.CoreWebView2.Navigate(url)

    End Sub

    ''' <summary>
    ''' The password is URL-encoded but the username is not. The debug line rebuilds the URL with
    ''' "*****" so the password is not logged, and callHamQTH's session branch stores the result.
    ''' </summary>
    Public Sub HamQTHdoLogin()
        Dim url As String = HamQTHBaseLoginURL
        url = Replace(url, "xxxxx", Username)
        url = Replace(url, "yyyyy", WebUtility.UrlEncode(Password))
        If Debugging Then DebugLog("DoLogin URL  -> ", Replace(Replace(HamQTHBaseLoginURL, "xxxxx", Username), "yyyyy", "*****") & "     IsOnline= " & Str(isOnline))
        callHamQTH(url)

    End Sub

End Module
