' Fetches callsign data from QRZ over HTTP and turns it into a LogRecord, built field by field
' with AppendField, and into labels on QrzLookupForm. One path downloads an HTML page with
' DoLookup or GetPage, and ProcessHTTPString slices that page apart by fixed text markers. The XML
' path starts in getCallsign, which puts the session key and callsign into a URL. callQRZ then
' loads the reply into the shared QRZData DataSet and updates the session, online and error state.
' Finally WriteBox reads the first Callsign row into the form. callQRZ and doLogin can call each
' other when the session has lapsed, and getCallsign retries itself after a login or a key change.
' WriteBox depends on the tables left by the most recent callQRZ.
Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Text

Module QRZ

    ''' <summary>
    ''' Shared by callQRZ, which clears and refills it on every request, and WriteBox, which reads
    ''' the Callsign table from whatever the last reply loaded.
    ''' </summary>
    Private QRZData As DataSet = New DataSet("QData")

    ''' <summary>
    ''' Puts the callsign into the "xxxxx" placeholder of QRZHTTPBaseCallsignURL without
    ''' URL-encoding it, and returns the whole response body as a string.
    ''' </summary>
    Public Function DoLookup(ByVal str As String) As String
        Dim url As String = QRZHTTPBaseCallsignURL
        url = Replace(url, "xxxxx", str)
        Using client As WebClient = New WebClient()
            ' There is no Try here, so a failed download surfaces as an exception in the caller.
            Return client.DownloadString(url)
        End Using
    End Function

    Public Sub WriteBioFile(LookupData As String)
        ' The bio HTML is staged in a fixed file beside the executable, so every call overwrites
        ' the same BioPage.html.
        Dim biolocalpath As String = Application.StartupPath() + "\BioPage.html"
        ' Dir returns an empty string when the file is absent, so the delete runs only when an
        ' earlier copy exists.
        If Dir(biolocalpath) <> "" Then
            Kill(biolocalpath)
        End If
        ' With empty LookupData the old file is still deleted, but no new file is written and the
        ' browser is not navigated.
        If LookupData <> "" Then
            File.WriteAllText(biolocalpath, LookupData)
            QrzLookupForm.BioBrowser.CoreWebView2.Navigate(biolocalpath)
        End If
    End Sub

    ''' <summary>
    ''' A blocking GET of the callsign page that follows the same placeholder rule as DoLookup. It
    ''' only issues a request when the built URL uses plain http.
    ''' </summary>
    Public Function GetPage(ByVal stmp As String) As String
        Dim tempstr As String
        Dim url As String = QRZHTTPBaseCallsignURL
        url = Replace(url, "xxxxx", stmp)
        Dim urlObj As New Uri(url)
        ' Any other scheme, https included, returns an empty string without a request being sent.
        If urlObj.Scheme = Uri.UriSchemeHttp Then
            Dim myWebRequest As HttpWebRequest = HttpWebRequest.Create(urlObj)
            myWebRequest.Method = "GET"
            Dim myWebResponse As HttpWebResponse = myWebRequest.GetResponse()
            Dim MyStream As New StreamReader(myWebResponse.GetResponseStream())
            tempstr = MyStream.ReadToEnd()
            myWebResponse.Close()
            Return tempstr
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Sends data as a form-encoded POST to url and returns the response body. Neither ByRef
    ''' argument is changed.
    ''' </summary>
    Public Function PostData(ByRef data As String, ByRef url As String) As String

        Dim wr As HttpWebRequest = HttpWebRequest.Create(url)
        wr.Method = "POST"
        wr.ContentType = "application/x-www-form-urlencoded"
        ' The length is a character count. It matches the byte count because the body below is
        ' written with ASCII encoding, one byte per character, which holds only for ASCII text.
        wr.ContentLength = data.Length

        'Write the POST data
        Dim requestWriter As StreamWriter = New StreamWriter(wr.GetRequestStream, System.Text.Encoding.ASCII)
        ' The body has to be written and its stream closed before GetResponse is called, because
        ' HttpWebRequest sends the request at that point.
        requestWriter.Write(data)
        requestWriter.Close()

        'Response streams:
        Dim rsp_raw As Stream = wr.GetResponse.GetResponseStream
        Dim rs As StreamReader = New StreamReader(rsp_raw)

        PostData = String.Empty
        ' The response is read line by line and concatenated, so line breaks are dropped. For
        ' example, the lines "a" and "b" return "ab".
        Dim line As String = rs.ReadLine

        While Not line Is Nothing
            PostData &= line
            line = rs.ReadLine()
        End While
        rs.Close()


    End Function

    ''' <summary>
    ''' Scrapes one lookup page by position-based string slicing. Every result is written to
    ''' LogRecord through AppendField, and every branch that finds call data appends 21 fields after
    ''' the callsign, in the same slot order that WriteBox uses.
    ''' </summary>
    Public Sub ProcessHTTPString(ByVal Inputstr As String)

        Dim i As Long
        Dim start As Long
        Dim lastline As Long
        Dim tempstr As String
        Dim workingstr As String
        Dim callinfoworkingstr As String
        Dim arr1() As String
        Dim thecallsign As String
        Dim thename As String
        Dim theaddress As String
        Dim thecallinfo As String
        Dim thenickname As String
        Dim theFirstName As String
        Dim theLastName As String
        ' These start empty because the USA parsing below can leave them unassigned, for example
        ' when the city line has neither a comma-space nor a trailing comma.
        Dim theCity As String = ""
        Dim theState As String = ""
        Dim theZip As String = ""
        Dim theCounty As String
        Dim thecountry As String
        Dim thegrid As String
        Dim thelatitude As String
        Dim thelongitude As String
        Dim theprev As String
        Dim theclass As String
        Dim onEntry As Boolean

        thenickname = ""

        ' Any runtime error from here on, such as Mid with a negative length or arr1 indexed past
        ' its end, skips to the next statement. The variable being assigned then keeps its earlier
        ' value, which is Nothing for the uninitialised strings.
        On Error Resume Next

        ' LogRecord is cleared first, so a page that matches neither branch below still leaves it
        ' empty.
        LogRecord = ""

        Dim watch As Stopwatch = Stopwatch.StartNew

        ' The page counts as a hit only when the calldata begin marker is present. Otherwise it is
        ' treated as a no-result page or as a page to refer the user to QRZ.Com.
        If InStr(Inputstr, "<!-- begin calldata -->") > 0 Then

            If Debugging Then
                DebugLog("ProcessHTTP1Begincalldatafound  -> ", "")
            End If

            i = InStr(Inputstr, "<!-- begin calldata -->")

            lastline = InStr(Inputstr, "<!-- end detail -->")

            If Debugging Then
                DebugLog("ProcessHttp1 Start -> ", Str(i) & "   " & Str(lastline))
            End If

            ' The section is lowercased so that every later marker can be written in lower case.
            ' Values are uppercased or proper-cased again as they are taken out.
            Workingtext = LCase(Extract(Inputstr, "<!-- begin calldata -->", "<!-- end calldata -->"))

            If Debugging Then
                DebugLog(vbCrLf & vbCrLf & "-------" & vbCrLf & "Working Text -> ", Workingtext & vbCrLf & vbCrLf & "-----" & vbCrLf)
            End If

            lastline = InStr(Workingtext, "m0")

            start = InStr(Workingtext, "mt05")

            ' Because the length is start minus lastline, the slice runs from the first "m0" up to
            ' just before "mt05". If either marker is missing, or they come in the other order,
            ' Mid raises and tempstr keeps its previous value.
            tempstr = Mid(Workingtext, lastline, start - lastline)

            If Debugging Then
                DebugLog("Process HTTP Tempstr1= ", tempstr)
            End If

            thecallsign = UCase(Trim(Extract(tempstr, ">,", "</span>")))

            ' The two branches differ in the marker ("bold;" or "bold"), in how many leading
            ' characters are removed (7 or 6), and in whether the last or the first "<span class="
            ' ends the slice.
            If InStr(tempstr, "bold;") > 0 Then
                lastline = InStr(tempstr, "bold;")
                start = InStrRev(tempstr, "<span class=")

                workingstr = Mid(tempstr, lastline, start - lastline)

                thenickname = Extract(workingstr, "<span style=""font-weight:bold"">", "</span>")

                thenickname = StrConv(Replace(thenickname, """", ""), VbStrConv.ProperCase)

                ' This drops the first seven characters, which begin with the matched "bold;". The
                ' tag replacements that follow leave only the text between the tags.
                workingstr = Right(workingstr, Len(workingstr) - 7)
                workingstr = Replace(workingstr, "</span>", "")
                workingstr = Replace(workingstr, "<span style=""font-weight: normal"">", "")
                workingstr = Replace(workingstr, "<span style=""font-weight:normal"">", "")
                workingstr = Replace(workingstr, "<span style=""font-weight:bold"">", "")


                thename = UCase(workingstr)
            Else
                lastline = InStr(tempstr, "bold")
                start = InStr(tempstr, "<span class=")

                workingstr = Mid(tempstr, lastline, start - lastline)

                thenickname = Extract(workingstr, "<span style=""font-weight:bold"">", "</span>")

                thenickname = StrConv(Replace(thenickname, """", ""), VbStrConv.ProperCase)

                workingstr = Right(workingstr, Len(workingstr) - 6)
                workingstr = Replace(workingstr, "</span>", "")
                workingstr = Replace(workingstr, "<span style=""font-weight: normal"">", "")
                workingstr = Replace(workingstr, "<span style=""font-weight:normal"">", "")
                workingstr = Replace(workingstr, "<span style=""font-weight:bold"">", "")

                thename = UCase(workingstr)
            End If


            If Debugging Then
                DebugLog("ProcessHttp  -> ", thecallsign & "     " & LookupCall & "     " & thename)
            End If

            ' The address block runs from the last "</span><br>" to the last "</p>". It is cleaned
            ' of its markup and line feeds and then split on "<br>".
            lastline = InStrRev(tempstr, "</span><br>")
            start = InStrRev(tempstr, "</p>")

            callinfoworkingstr = Mid(tempstr, lastline, start - lastline)

            If Debugging Then
                DebugLog(vbCrLf & vbCrLf & "-------" & vbCrLf & "callinfoworkingstr -> ", callinfoworkingstr & vbCrLf & vbCrLf & "-----" & vbCrLf)
            End If

            callinfoworkingstr = Replace(callinfoworkingstr, "</span><br>", "")
            callinfoworkingstr = Replace(callinfoworkingstr, "<span class=csgnl none", "")
            callinfoworkingstr = Replace(callinfoworkingstr, "</p>", "")
            callinfoworkingstr = Replace(callinfoworkingstr, vbLf, "")

            If Debugging Then
                DebugLog(vbCrLf & vbCrLf & "-------" & vbCrLf & "callinfoworkingstrb4split -> ", callinfoworkingstr & vbCrLf & vbCrLf & "-----" & vbCrLf)
            End If

            ' arr1(0) is used as the street line, arr1(1) as the city line and arr1(2) as the
            ' country. With fewer pieces the later indexes raise and are skipped.
            arr1 = Split(callinfoworkingstr, "<br>")

            LogRecord = thecallsign

            If Debugging Then
                DebugLog("ProcessHTTPAppendCallsign  -> ", thecallsign)
            End If

            ' For thename "JOHN Q SMITH": the first space is at 5, theFirstName becomes "JOHN" and
            ' nametemp "Q SMITH". theLastName becomes "Q" and thecallinfo "SMITH". For "JOHN
            ' SMITH", InStr returns 0, so theLastName is "" and thecallinfo is "SMITH".
            lastline = InStr(thename, " ")

            theFirstName = StrConv(Trim(Left(thename, lastline)), VbStrConv.Uppercase)

            ' The Replace arguments (start 1, count 1) remove only the first occurrence of the
            ' first name, so a surname that contains the same text is left intact.
            Dim nametemp As String = Trim(Replace(thename, theFirstName, "", 1, 1))

            lastline = InStr(nametemp, " ")

            theLastName = StrConv(Trim(Left(nametemp, lastline)), VbStrConv.Uppercase)

            ' thecallinfo takes everything after the second word. It fills the surname slot, the
            ' second appended field.
            thecallinfo = Trim(Right(nametemp, Len(nametemp) - Len(theLastName)))

            If Len(thenickname) > 0 Then
                ' The nickname, with quotes stripped and uppercased, is removed so that it does
                ' not appear inside the surname field.
                thecallinfo = Replace(thecallinfo, """", "")
                thecallinfo = Trim(Replace(thecallinfo, UCase(Trim(thenickname)), ""))
            End If

            ' Slot 1 prefers the nickname over the first name, the same choice WriteBox makes with
            ' the XML fields.
            If Len(thenickname) > 0 Then
                AppendField(thenickname)
                If Debugging Then
                    DebugLog("ProcessHTTPAppendFName  -> ", thenickname)
                End If
            Else
                AppendField(theFirstName)
                If Debugging Then
                    DebugLog("ProcessHTTPAppendFName  -> ", theFirstName)
                End If
            End If

            AppendField(thecallinfo)
            If Debugging Then
                DebugLog("ProcessHTTPAppendLname  -> ", thecallinfo)
            End If

            theaddress = StrConv(Trim(arr1(0)), VbStrConv.ProperCase)

            AppendField(theaddress)
            If Debugging Then
                DebugLog("ProcessHTTPAppendAddr1  -> ", theaddress)
            End If

            thecallinfo = StrConv(Trim(arr1(1)), VbStrConv.ProperCase)
            thecountry = UCase(Trim(arr1(2)))

            ' Only an exact "USA" country line gets city, state and zip splitting, plus the class
            ' field. Every other country is routed to the Else branch, which keeps the slot count
            ' at 21.
            If thecountry = "USA" Then

                lastline = InStr(thecallinfo, ",")

                ' A comma followed by a space, as in "Springfield, Il 62701", splits on the comma.
                ' "Il 62701" is then split on the space into state "IL" and zip "62701".
                If Mid(thecallinfo, lastline + 1, 1) = " " Then

                    If InStr(thecallinfo, ",") > 0 Then
                        arr1 = Split(thecallinfo, ",")
                        theCity = StrConv(arr1(0), VbStrConv.ProperCase)
                        thegrid = Trim(arr1(1))
                        arr1 = Split(thegrid, " ")
                        theState = UCase(arr1(0))
                        theZip = arr1(1)
                    End If

                Else

                    ' With no comma-space, the line is handled only when it ends with a comma. In
                    ' every other case city, state and zip stay empty.
                    If Right(thecallinfo, 1) = "," Then
                        lastline = InStr(thecallinfo, " ")
                        ' The test looks three characters past the first space. For "Akron Oh
                        ' 44301," the first space is at 6 and position 9 is a space, so the line
                        ' is split on spaces into city, state and zip.
                        If Mid(thecallinfo, lastline + 3, 1) = " " Then
                            arr1 = Split(thecallinfo, " ")
                            theCity = StrConv(arr1(0), VbStrConv.ProperCase)
                            theState = UCase(Trim(arr1(1)))
                            theZip = arr1(2)
                        Else
                            ' Without that two-letter token, the whole line minus its trailing
                            ' comma becomes the city, and state and zip are appended empty.
                            theCity = StrConv(Left(thecallinfo, Len(thecallinfo) - 1), VbStrConv.ProperCase)
                            theState = ""
                            theZip = ""
                        End If
                    End If

                End If

                ' These are slots 4 to 7: city, state, zip and country.
                AppendField(theCity)
                AppendField(theState)
                AppendField(theZip)
                AppendField(thecountry)

                Workingtext = LCase(Extract(Inputstr, "<!-- begin detail -->", "<!-- end detail -->"))

                ' All double quotes are removed from the detail section, so every marker below is
                ' written without quotes around attribute values.
                Workingtext = Replace(Workingtext, """", "")

                If Debugging Then
                    DebugLog(vbCrLf & vbCrLf & "-------" & vbCrLf & "Working Text2 -> ", Workingtext & vbCrLf & vbCrLf & "-----" & vbCrLf)
                End If

                thecallinfo = Extract(Workingtext, "lookups</td>", "<td class=di>")

                ' When the lookups row yields exactly vbCrLf, the label and value cells are taken
                ' to be on separate lines. Every later marker then puts vbCrLf between "</td>" and
                ' "<td class=".
                If thecallinfo = vbCrLf Then
                    onEntry = True
                Else
                    onEntry = False
                End If

                If onEntry Then
                    theclass = UCase(Extract(Workingtext, "class</td>" & vbCrLf & "<td class=di>", "<b style=""margin-left:"))
                Else
                    theclass = UCase(Extract(Workingtext, "class</td><td class=di>", "<b style=""margin-left:"))
                End If

                ' Only the first character of the class value goes into slot 8.
                AppendField(Left(theclass, 1))

                ' When the label is absent, the previous-call slot is appended empty instead of
                ' searching for a missing marker.
                If InStr(Workingtext, "previous</td>") > 0 Then
                    If onEntry Then
                        theprev = UCase(Extract(Workingtext, "previous</td>" & vbCrLf & "<td class=di>", "</td></tr>"))
                    Else
                        theprev = UCase(Extract(Workingtext, "previous</td><td class=di>", "</td></tr>"))
                    End If
                Else
                    theprev = ""
                End If

                AppendField(theprev)

                If onEntry Then
                    theCounty = StrConv(Extract(Workingtext, "us county</td>" & vbCrLf & "<td class=di>", "</td></tr>"), VbStrConv.ProperCase)
                Else
                    theCounty = StrConv(Extract(Workingtext, "us county</td><td class=di>", "</td></tr>"), VbStrConv.ProperCase)
                End If

                AppendField(theCounty)

                If onEntry Then
                    thegrid = UCase(Extract(Workingtext, "grid square</td>" & vbCrLf & "<td class=di>", "</td></tr>"))
                Else
                    thegrid = UCase(Extract(Workingtext, "grid square</td><td class=di>", "</td></tr>"))
                End If

                AppendField(thegrid)

                If onEntry Then
                    thelatitude = UCase(Extract(Workingtext, "latitude</td>" & vbCrLf & "<td class=di>", " <span class="))
                Else
                    thelatitude = UCase(Extract(Workingtext, "latitude</td><td class=di>", " <span class="))
                End If

                AppendField(thelatitude)

                If onEntry Then
                    thelongitude = UCase(Extract(Workingtext, "longitude</td>" & vbCrLf & "<td class=di>", " <span class="))
                Else
                    thelongitude = UCase(Extract(Workingtext, "longitude</td><td class=di>", " <span class="))
                End If

                AppendField(thelongitude)

                ' Slot 14 always gets this fixed text here, while WriteBox puts the email address
                ' in the same position.
                AppendField("Not Available")

                If InStr(Workingtext, "web page</td>") > 0 Then
                    If onEntry Then
                        tempstr = UCase(Extract(Workingtext, "web page</td>" & vbCrLf & "<td class=di><a href=", " target="))
                    Else
                        tempstr = UCase(Extract(Workingtext, "web page</td><td class=di><a href=", " target="))
                    End If
                Else
                    tempstr = ""
                End If

                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl info</td>" & vbCrLf & "<td class=dw>", "</td></tr>"))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl info</td><td class=dw>", "</td></tr>"))
                End If

                AppendField(tempstr)

                ' Slot 17 is left empty on every path, including WriteBox.
                AppendField("")

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "iota</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "iota</td><td class=dw>", " <span style="))
                End If

                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl by mail?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl by mail?</td><td class=dw>", " <span style="))
                End If

                ' Only the first character of the uppercased answer is kept, matching the
                ' one-letter values that WriteBox appends for the same three flags.
                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "uses lotw?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "uses lotw?</td><td class=dw>", " <span style="))
                End If

                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl by eqsl?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl by eqsl?</td><td class=dw>", " <span style="))
                End If

                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

            Else

                ' Slots 2 to 8 for other countries: surname, street, the whole city line as the
                ' second address line, empty state and zip, country, and an empty class slot.
                AppendField(thecallinfo)
                AppendField("")
                AppendField("")
                AppendField(thecountry)
                AppendField("")

                Workingtext = LCase(Extract(Inputstr, "<!-- begin detail -->", "<!-- end detail -->"))

                Workingtext = Replace(Workingtext, """", "")

                If Debugging Then
                    DebugLog(vbCrLf & vbCrLf & "-------" & vbCrLf & "Working Text2 -> ", Workingtext & vbCrLf & vbCrLf & "-----" & vbCrLf)
                End If

                ' Debug.Print is compiled only into DEBUG builds, and it runs whether or not
                ' Debugging is set.
                Debug.Print(Workingtext)

                thecallinfo = Extract(Workingtext, "lookups</td>", "<td class=di>")

                If thecallinfo = vbCrLf Then
                    onEntry = True
                Else
                    onEntry = False
                End If

                ' Unlike the USA branch, this branch reads the previous-call and web-page values
                ' without first checking that their labels exist.
                If onEntry Then
                    theprev = UCase(Extract(Workingtext, "previous</td>" & vbCrLf & "<td class=di>", "</td></tr>"))
                Else
                    theprev = UCase(Extract(Workingtext, "previous</td><td class=di>", "</td></tr>"))
                End If

                AppendField(theprev)

                If onEntry Then
                    ' The county is uppercased here, while the USA branch converts it to proper
                    ' case.
                    theCounty = UCase(Extract(Workingtext, "us county</td>" & vbCrLf & "<td class=di>", "</td></tr>"))
                Else
                    theCounty = UCase(Extract(Workingtext, "us county</td><td class=di>", "</td></tr>"))
                End If

                AppendField(theCounty)

                If onEntry Then
                    thegrid = UCase(Extract(Workingtext, "grid square</td>" & vbCrLf & "<td class=di>", "</td></tr>"))
                Else
                    thegrid = UCase(Extract(Workingtext, "grid square</td><td class=di>", "</td></tr>"))
                End If

                AppendField(thegrid)

                If onEntry Then
                    thelatitude = UCase(Extract(Workingtext, "latitude</td>" & vbCrLf & "<td class=di>", " <span class="))
                Else
                    thelatitude = UCase(Extract(Workingtext, "latitude</td><td class=di>", " <span class="))
                End If

                AppendField(thelatitude)

                If onEntry Then
                    thelongitude = UCase(Extract(Workingtext, "longitude</td>" & vbCrLf & "<td class=di>", " <span class="))
                Else
                    thelongitude = UCase(Extract(Workingtext, "longitude</td><td class=di>", " <span class="))
                End If

                AppendField(thelongitude)

                AppendField("Not Available")

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "web page</td>" & vbCrLf & "<td class=di><a href=", " target="))
                Else
                    tempstr = UCase(Extract(Workingtext, "web page</td><td class=di><a href=", " target="))
                End If

                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl info</td>" & vbCrLf & "<td class=dw>", "</td></tr>"))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl info</td><td class=dw>", "</td></tr>"))
                End If

                AppendField(tempstr)

                AppendField("")

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "iota</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "iota</td><td class=dw>", " <span style="))
                End If

                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl by mail?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl by mail?</td><td class=dw>", " <span style="))
                End If

                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "uses lotw?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "uses lotw?</td><td class=dw>", " <span style="))
                End If

                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

                If onEntry Then
                    tempstr = UCase(Extract(Workingtext, "qsl by eqsl?</td>" & vbCrLf & "<td class=dw>", " <span style="))
                Else
                    tempstr = UCase(Extract(Workingtext, "qsl by eqsl?</td><td class=dw>", " <span style="))
                End If

                tempstr = Left(tempstr, 1)
                AppendField(tempstr)

            End If

        Else

            ' The not-found result leaves LogRecord as the looked-up call followed by the
            ' not-found text and a trailing "|".
            If InStr(Inputstr, "produced no results.") > 0 Then
                If Debugging Then
                    DebugLog("ProcessHTTPproduced no results  -> ", "")
                End If
                LogRecord = LookupCall & " not found in lookup database|"
                ' This exit skips the timing log at the end of the method, which only the other
                ' two outcomes reach.
                Exit Sub
            Else
                If Debugging Then
                    DebugLog("ProcessHTTPSeeQRZ  -> ", "")
                End If
                ' Any other page without call data becomes a referral message instead of field
                ' data.
                LogRecord = "See QRZ.Com for Details|"
            End If

        End If

        watch.Stop()

        If Debugging Then
            DebugLog("QRZ.ProcessHTTPString Total Time -> ", watch.Elapsed.TotalMilliseconds & "ms")
        End If

    End Sub

    ''' <summary>
    ''' Returns the column value as text, or "" when the row's table has no such column. A DBNull
    ''' value also becomes "" through ToString.
    ''' </summary>
    Public Function QRZField(ByRef dr As DataRow, ByVal field As String) As String
        If dr.Table.Columns.Contains(field) Then
            Return dr.Item(field).ToString
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Runs one XML request (lookup or login) and updates xmlSession, isOnline, xmlMessage and
    ''' xmlError from the Session row. A "Not found:" lookup error is resolved on the form here, and
    ''' an expired or invalid session leads to a call to doLogin.
    ''' </summary>
    Public Sub callQRZ(ByVal url As String)
        Try
            Dim qrzXml As String
            Dim dr As DataRow
            ' The DataSet is cleared first so that no table from the previous reply survives and
            ' feeds WriteBox stale data.
            QRZData.Clear()

            Using client = New WebClient()
                Using stream = client.OpenRead(url)
                    ' Load data streams into the DataSet.
                    QRZData.ReadXml(XmlReader.Create(stream, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}), XmlReadMode.InferSchema)
                    ' The serialised XML is produced only for the debug log.
                    qrzXml = QRZData.GetXml
                    If Debugging Then
                        DebugLog("XML Returned -->" & vbCr, qrzXml)
                    End If
                End Using ' Stream closed.
            End Using ' WebClient closed.

            ' Now read the DataSet to extract data for the application.
            If Not QRZData.Tables.Contains("QRZDatabase") Then
                ' Without the QRZDatabase table, no session, online or error state is updated, and
                ' the values from the last successful reply stay in place.
                MessageBox.Show("Error: failed to receive QRZDatabase object", "XML Server Error")
            Else

                ' DoEvents lets the UI repaint between the download and the label updates.
                Application.DoEvents()

                ' Refresh the QRZXML version number:
                dr = QRZData.Tables("QRZDatabase").Rows(0)
                QrzLookupForm.Lversion.Text = QRZField(dr, "version")

                ' Only the first row is used. A reply without a Session table raises here, and the
                ' exception is shown by the Catch at the end.
                dr = QRZData.Tables("Session").Rows(0)
                If Debugging Then
                    DebugLog("QRZField for Key FromDownload  -->", QRZField(dr, "Key"))
                End If
                xmlSession = QRZField(dr, "Key")
                If Debugging Then
                    DebugLog("XMLSessionFromDownload  -->", xmlSession)
                End If

                ' The key is persisted together with the time it was received.
                SaveSettings("XMLSessionKey", xmlSession)
                SaveSettings("XMLSessionTime", Now)
                xmlMessage = QRZField(dr, "Message")
                ' Online status is true exactly when the reply carried a non-empty key.
                ' getCallsign uses it to decide whether to log in again.
                If xmlSession.Length > 0 Then
                    isOnline = True
                Else
                    isOnline = False
                End If
                QrzLookupForm.LSubExp.Text = QRZField(dr, "SubExp")
                If Debugging Then
                    DebugLog("XMLSession Update  -->", xmlSession & "     isonline= " & Str(isOnline))
                End If

                ' An empty Error field means success, and WriteBox is left to the caller.
                xmlError = QRZField(dr, "Error")
                If Len(xmlError) > 0 Then
                    ' With a live session, a not-found result sends the not-found record to the
                    ' logger, clears the tagged labels and shows the call on its own.
                    If xmlSession <> "" And InStr(xmlError, "Not found:") > 0 Then
                        LogRecord = LookupCall & " not found in lookup database|"
                        QrzLookupForm.SendtoLogger32()
                        clearGroup()
                        QrzLookupForm.Lcall.Text = LookupCall
                        QrzLookupForm.Lfullname.Text = "Not found in DataBase!"
                        Exit Sub
                    End If
                    ' A timeout or invalid key only triggers a fresh login when the reply also
                    ' dropped the session key. doLogin then calls back into this method.
                    If xmlSession = "" And InStr(xmlError, "Session Timeout") > 0 Then
                        doLogin()
                    Else
                        If xmlSession = "" And InStr(xmlError, "Invalid session key") > 0 Then
                            doLogin()
                        Else
                            ' Every other error text is shown to the user, and the caller goes on
                            ' with the current state.
                            MsgBox("QRZ has returned the following Error Message." & vbCrLf & xmlError, vbCritical, "Error Message")
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any network, XML or missing-row failure during the whole exchange ends up in this
            ' message box.
            MessageBox.Show(ex.Message, "XML Error")
        End Try
    End Sub

    ''' <summary>
    ''' Only controls whose Tag is "x" in the three group boxes are blanked. Untagged controls keep
    ''' their text.
    ''' </summary>
    Private Sub clearGroup()
        For Each ctrl As Control In QrzLookupForm.GroupBox1.Controls
            If ctrl.Tag = "x" Then
                ctrl.Text = ""
            End If
        Next

        For Each ctrl As Control In QrzLookupForm.GroupBox2.Controls
            If ctrl.Tag = "x" Then
                ctrl.Text = ""
            End If
        Next

        For Each ctrl As Control In QrzLookupForm.GroupBox3.Controls
            If ctrl.Tag = "x" Then
                ctrl.Text = ""
            End If
        Next

        QrzLookupForm.Refresh()
    End Sub

    ''' <summary>
    ''' Turns the first Callsign row of the last reply into LogRecord (the call followed by 21
    ''' fields), sends it to the logger, and then fills the form labels and decides which of the
    ''' bio, image and map tabs stay visible.
    ''' </summary>
    Private Sub WriteBox()
        Dim tempstr As String = ""
        Dim tmqsl As String = ""
        Dim bio As String = ""

        ' If the reply had no callsign data, it returns before LogRecord is touched.
        If Not QRZData.Tables.Contains("Callsign") Then Return
        If QRZData.Tables("Callsign").Rows.Count = 0 Then Return

        Application.DoEvents()

        Dim rowCS As DataRow = QRZData.Tables("Callsign").Rows(0)

        ' LogRecord is reset to the call so that the AppendField calls below build a fresh record.
        LogRecord = QRZField(rowCS, "call")

        ' The nickname, uppercased, takes precedence over the first name in slot 1.
        If Len(QRZField(rowCS, "nickname")) > 0 Then
            AppendField(UCase(QRZField(rowCS, "nickname")))
        Else
            AppendField(QRZField(rowCS, "fname"))
        End If

        AppendField(QRZField(rowCS, "name"))
        AppendField(QRZField(rowCS, "addr1"))
        AppendField(QRZField(rowCS, "addr2"))
        AppendField(QRZField(rowCS, "state"))
        AppendField(QRZField(rowCS, "zip"))
        AppendField(QRZField(rowCS, "country"))
        AppendField(QRZField(rowCS, "class"))
        AppendField(QRZField(rowCS, "p_call"))
        AppendField(QRZField(rowCS, "county"))
        AppendField(QRZField(rowCS, "grid"))
        AppendField(QRZField(rowCS, "lat"))
        AppendField(QRZField(rowCS, "lon"))
        AppendField(QRZField(rowCS, "email"))
        AppendField(QRZField(rowCS, "url"))
        AppendField(QRZField(rowCS, "qslmgr"))
        AppendField("")
        AppendField(QRZField(rowCS, "iota"))

        ' "1" maps to Y and "0" to N. Any other value blanks the label and leaves the field empty.
        tempstr = QRZField(rowCS, "mqsl")
        If tempstr <> "1" And tempstr <> "0" Then
            tmqsl = ""
        Else
            If tempstr = "1" Then
                tmqsl = "Y"
            End If
            If tempstr = "0" Then
                tmqsl = "N"
            End If
        End If
        AppendField(tmqsl)
        QrzLookupForm.MqslLabel.Text = tmqsl

        tempstr = QRZField(rowCS, "lotw")
        If tempstr <> "1" And tempstr <> "0" Then
            tmqsl = ""
        Else
            If tempstr = "1" Then
                tmqsl = "Y"
            End If
            If tempstr = "0" Then
                tmqsl = "N"
            End If
        End If
        AppendField(tmqsl)
        QrzLookupForm.Llotw.Text = tmqsl

        tempstr = QRZField(rowCS, "eqsl")
        If tempstr <> "1" And tempstr <> "0" Then
            tmqsl = ""
        Else
            If tempstr = "1" Then
                tmqsl = "Y"
            End If
            If tempstr = "0" Then
                tmqsl = "N"
            End If
        End If
        AppendField(tmqsl)
        QrzLookupForm.EqslLabel.Text = tmqsl

        ' The record goes to the logger once all 21 fields are appended and before the labels are
        ' filled.
        QrzLookupForm.SendtoLogger32()

        QrzLookupForm.Lcall.Text = UCase(QRZField(rowCS, "call"))
        ' The first name and name are joined with a space, so a missing first name leaves a
        ' leading space.
        QrzLookupForm.Lfullname.Text = QRZField(rowCS, "fname") & " " & QRZField(rowCS, "name")
        If Len(QRZField(rowCS, "nickname")) > 0 Then
            QrzLookupForm.NickName.Text = """" & QRZField(rowCS, "nickname") & """"
        Else
            QrzLookupForm.NickName.Text = ""
        End If
        QrzLookupForm.Laddr1.Text = QRZField(rowCS, "addr1")
        QrzLookupForm.Laddr2.Text = QRZField(rowCS, "addr2") & " " & QRZField(rowCS, "state") & " " & QRZField(rowCS, "zip")
        QrzLookupForm.Lcountry.Text = QRZField(rowCS, "country")
        QrzLookupForm.Llat.Text = QRZField(rowCS, "lat")
        QrzLookupForm.Llon.Text = QRZField(rowCS, "lon")
        QrzLookupForm.Lgrid.Text = QRZField(rowCS, "grid")
        QrzLookupForm.Lcounty.Text = QRZField(rowCS, "county")
        QrzLookupForm.Lefdate.Text = QRZField(rowCS, "efdate")
        QrzLookupForm.Lexpdate.Text = QRZField(rowCS, "expdate")
        QrzLookupForm.Lp_call.Text = QRZField(rowCS, "p_call")
        QrzLookupForm.Ltrustee.Text = QRZField(rowCS, "trustee")
        QrzLookupForm.Lclass.Text = QRZField(rowCS, "class")
        QrzLookupForm.Lcodes.Text = QRZField(rowCS, "codes")
        QrzLookupForm.QslManagerLabel.Text = QRZField(rowCS, "qslmgr")
        QrzLookupForm.Lemail.Text = QRZField(rowCS, "email")
        QrzLookupForm.Lu_views.Text = QRZField(rowCS, "u_views")
        QrzLookupForm.Laliases.Text = QRZField(rowCS, "aliases")
        QrzLookupForm.LAreaCode.Text = QRZField(rowCS, "AreaCode")
        QrzLookupForm.LTimeZone.Text = QRZField(rowCS, "TimeZone")
        QrzLookupForm.LGMTOffset.Text = QRZField(rowCS, "GMTOffset")
        QrzLookupForm.DstLabel.Text = QRZField(rowCS, "DST")
        QrzLookupForm.CqZoneLabel.Text = QRZField(rowCS, "cqzone")
        QrzLookupForm.Lituzone.Text = QRZField(rowCS, "ituzone")
        QrzLookupForm.Liota.Text = QRZField(rowCS, "iota")

        bio = QRZField(rowCS, "bio")

        ' Any value other than "0" fetches the bio, including "" when the column is missing.
        If bio <> "0" Then
            getbio(QrzLookupForm.Lcall.Text)
        Else
            If QrzLookupForm.InfoPages.TabPages.Contains(QrzLookupForm.BioPage) Then QrzLookupForm.InfoPages.TabPages.Remove(QrzLookupForm.BioPage)
        End If

        If Len(QRZField(rowCS, "image")) > 0 Then
            ' This sets TLS 1.2 for the whole process through ServicePointManager, before the
            ' picture download.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' A failed download returns Nothing, which clears the picture box.
            QrzLookupForm.Imagepb.Image = GetPicture(QRZField(rowCS, "image"))
        Else
            If QrzLookupForm.InfoPages.TabPages.Contains(QrzLookupForm.ImagePage) Then QrzLookupForm.InfoPages.TabPages.Remove(QrzLookupForm.ImagePage)
        End If

        ' The map tab is removed only when both latitude and longitude are empty. Tabs removed
        ' here are not re-added by this module.
        If QrzLookupForm.Llat.Text = "" And QrzLookupForm.Llon.Text = "" Then
            If QrzLookupForm.InfoPages.TabPages.Contains(QrzLookupForm.MapPage) Then QrzLookupForm.InfoPages.TabPages.Remove(QrzLookupForm.MapPage)
        End If

    End Sub

    ''' <summary>
    ''' Downloads the bytes at the trimmed URL and decodes them into an Image. On any failure it
    ''' shows a message and returns Nothing.
    ''' </summary>
    Private Function GetPicture(ByVal url As String) As Image
        Try
            url = Trim(url)

            Dim MyStream As MemoryStream
            Dim bytes As Byte()
            Using wc As New WebClient
                bytes = wc.DownloadData(url)
            End Using
            ' The MemoryStream is not disposed, because Image.FromStream needs its stream to stay
            ' open for the life of the image.
            MyStream = New MemoryStream(bytes)
            GetPicture = Image.FromStream(MyStream)

        Catch ex As Exception
            MessageBox.Show("Error downloading picture " & url & vbCrLf & ex.Message,
                             "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up cs through the XML interface. Calls with fewer than three characters, such as "K1",
    ''' return without a request.
    ''' </summary>
    Public Sub getCallsign(ByVal cs As String)
        If cs.Length < 3 Then Return
        Dim url As String = QRZXMLBaseCallsignURL
        ' The session key and the callsign fill the "xxxxx" and "yyyyy" placeholders in that
        ' order.
        url = Replace(url, "xxxxx", xmlSession)
        If Debugging Then
            DebugLog("GetCallsign xmlsession  -> ", xmlSession)
        End If
        url = Replace(url, "yyyyy", cs)
        If Debugging Then
            DebugLog("GetCallsign URL  -> ", url & "     IsOnline= " & Str(isOnline))
        End If
        ' The key from before the request is kept so the code can tell whether callQRZ replaced it
        ' by logging in.
        Dim session As String = xmlSession
        callQRZ(url)
        ' When the lookup leaves no session, log in and retry. The retry runs only if the login
        ' produced a key, so a failed login ends the lookup. A new key means callQRZ logged in
        ' again, so the lookup is retried with it.
        If Not isOnline Then
            doLogin()
            If isOnline Then
                getCallsign(cs)
            End If
        ElseIf xmlSession <> session Then
            getCallsign(cs)
        Else
            WriteBox()
        End If
    End Sub

    ''' <summary>
    ''' Points the bio browser at the XML bio URL built from the current session key and call.
    ''' Failures go to HandleError instead of propagating.
    ''' </summary>
    Private Sub getbio(ByVal cs As String)
        Try
            If cs.Length < 3 Then Return
            Dim url As String = QRZXMLBaseBioURL
            url = Replace(url, "xxxxx", xmlSession)
            url = Replace(url, "yyyyy", cs)
            ' Setting Source starts the navigation. The browser loads the page itself, and nothing
            ' here waits for it.
            QrzLookupForm.BioBrowser.Source = New Uri(url)
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Logs in by sending the username and password through callQRZ, which stores the new session
    ''' key and online state.
    ''' </summary>
    Public Sub doLogin()
        Dim url As String = QRZXMLBaseLoginURL
        url = Replace(url, "xxxxx", Username)
        ' Only the password is URL-encoded. The username is inserted as is.
        url = Replace(url, "yyyyy", WebUtility.UrlEncode(Password))
        If Debugging Then
            ' The log line rebuilds the URL from the template with asterisks in place of the
            ' password, so the password never reaches the debug log.
            DebugLog("DoLogin URL  -> ", Replace(Replace(QRZXMLBaseLoginURL, "xxxxx", Username), "yyyyy", "*****") & "     IsOnline= " & Str(isOnline))
        End If
        callQRZ(url)
    End Sub

End Module
