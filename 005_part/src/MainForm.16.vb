Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Public Partial Class MainForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns StreamSource into uploadable pieces according to StreamType, and posts each piece to
    ''' the publishing endpoint under StreamSessionId. Comics and PDFs become numbered page images,
    ''' preceded by a page-count file. A picture becomes one JPEG. Any other source is probed with
    ''' ffmpeg, re-encoded by the process at EncoderPath, and sent as chunks or HLS segments while
    ''' encoding runs. Stop requests, stalls and failed uploads set StreamAborted and return early
    ''' in most branches.
    ''' </summary>
    Private Sub EncodeAndUpload()
        ' startTime is the watchdog reference. The long-running loops compare it with Now and
        ' abort when more than 5 seconds pass between resets. So a single page, file wait or
        ' upload step that stalls beyond that ends the stream.
        Dim startTime As DateTime = Now
        ' inputFile is the one file handle shared by every branch. The progressive media path
        ' keeps it open across two loops and closes it near the end.
        Dim inputFile As FileStream = Nothing
        Dim response As String = ""
        ' totalLength is never assigned after this, so every "len=" field sent below carries 0.
        Dim totalLength As Long = 0

        Dim postData As String
        Dim chunkSize As Long
        ' readCount takes the byte count of each file read. Most upload steps leave out the data
        ' fields when it is 0.
        Dim readCount As Integer = 3000
        ' streamPosition is the read cursor into the growing encoder output file in the
        ' progressive (mp4, flv, webm) path. It decides when more data is available.
        Dim streamPosition As Integer = 0
        ' buffer is reused for every payload and re-dimensioned to the size of each file or chunk
        ' before it is Base64-encoded.
        Dim buffer() As Byte
        ' mediaInfo holds probe results by index. Index 0 is the sample aspect ratio (default
        ' 1.0), 1 the frame rate (0 until parsed), 2 a flag set to 1.0 for DTS or AC3 audio, and 3
        ' and 4 the parsed width and height.
        Dim mediaInfo(4) As Double
        mediaInfo(0) = 1.0
        mediaInfo(1) = 0.0
        mediaInfo(2) = 0.0
        ' One WebClient serves every upload. Its Content-Type header is set again before each post
        ' and after each failed attempt.
        Dim client As Net.WebClient = New Net.WebClient
        ' Comic archives are unpacked, their page images sorted by path, the page count sent, then
        ' each page sent resized to fit 1920x1080.
        If StreamType = "comic" Then
            If Not Directory.Exists(GetDataFolder() & "Unzipped7-Zip") Then
                EnsureDirectory(GetDataFolder() & "Unzipped7-Zip")
            End If
            ' The extraction folder is emptied so pages from an earlier archive cannot mix in. The
            ' existence check is repeated afterwards so extraction always has a folder to write
            ' into, whatever ClearFolder leaves behind.
            ClearFolder(GetDataFolder() & "Unzipped7-Zip")
            If Not Directory.Exists(GetDataFolder() & "Unzipped7-Zip") Then
                EnsureDirectory(GetDataFolder() & "Unzipped7-Zip")
            End If
            ExtractArchive(StreamSource, GetDataFolder() & "Unzipped7-Zip")
            ' The filter lists .jpg, .jpeg and .png. An empty result marks the stream aborted
            ' before anything is uploaded.
            Dim files() As String = FindFiles(GetDataFolder() & "Unzipped7-Zip", "*.*", "*.jpg;*.jpeg;*.png", True, False)
            If UBound(files) < 0 Then
                StreamAborted = True
                Exit Sub
            End If
            ' Array.Sort compares whole path strings, so page order follows string order.
            ' "p10.jpg" sorts before "p2.jpg" unless the archive zero-pads its numbers.
            Array.Sort(files)
            Dim pageCount As String
            Dim retries As Integer
            ' The page count travels as its decimal digits, one character code per byte. For 12
            ' pages the buffer holds the two bytes 49 and 50, which are then Base64- and
            ' URL-encoded.
            pageCount = (UBound(files) + 1).ToString
            ReDim buffer(Len(pageCount) - 1)
            For i As Integer = 1 To Len(pageCount)
                buffer(i - 1) = CByte(Asc(Mid(pageCount, i, 1)))
            Next

            ' gxonlinesegmented in the temp folder is the staging folder for page images and HLS
            ' segments. It is emptied here so stale gxtmpN files from an earlier stream are never
            ' picked up.
            If Not Directory.Exists(Path.GetTempPath() & "gxonlinesegmented") Then
                EnsureDirectory(Path.GetTempPath() & "gxonlinesegmented")
            End If
            For Each oldFile As String In Directory.GetFiles(Path.GetTempPath() & "gxonlinesegmented")
                File.Delete(oldFile)
            Next
            ' Form fields: s is the session, status=encode, streamdata the URL-encoded Base64
            ' payload, and filename the name the server stores it under. firstdata=1 with len and
            ' filetype marks the first upload of a stream.
            postData = "s=" & StreamSessionId & "&status=encode"
            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
            postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
            postData &= "&filename=gxtmp.pages"
            postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype="
            retries = 0
            response = ""
            ' Every upload in this method uses this retry pattern. Success is any reply containing
            ' "||"; an exception or any other reply is a failure, followed by a 500 ms wait. After
            ' the 11th failure the stream is aborted, so a dead endpoint costs about 5 seconds of
            ' sleeps plus the request times.
            Do While response = ""
                Try
                    response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                Catch ex As Exception
                End Try
                If InStr(response, "||") > 0 Then Exit Do
                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                retries += 1
                response = ""
                If retries > 10 Then
                    StreamAborted = True
                    Exit Sub
                End If
                Threading.Thread.Sleep(500)
            Loop

            ' An exception while loading, resizing, saving or reading any page lands in the Catch
            ' below and marks the stream aborted.
            Try
                For page As Integer = 1 To UBound(files) + 1
                    ' Checked before each page: a user stop, application exit, an earlier abort,
                    ' or more than 5 seconds since the previous page began all end the upload.
                    If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                        StreamAborted = True
                        Exit Sub
                    End If
                    startTime = Now
                    ' Loading a Bitmap from a path holds that file until the bitmap is disposed,
                    ' which happens right after drawing.
                    Dim original As New Bitmap(files(page - 1))
                    ' Scales to fit inside 1920x1080, enlarging small pages too. A 3000x2000 page
                    ' gives 0.64, but its height of 1280 exceeds 1080, so the ratio becomes 0.54
                    ' and the result is 1620x1080. An 800x600 page gives 2.4, then 1.8, so
                    ' 1440x1080.
                    Dim ratio As Double = 1920.0 / original.Width
                    If original.Height * ratio > 1080.0 Then ratio = 1080.0 / original.Height
                    Dim resized As New Bitmap(Convert.ToInt32(original.Width * ratio), Convert.ToInt32(original.Height * ratio))
                    ' High-quality compositing, bicubic interpolation and pixel offset settings
                    ' apply to the single DrawImage call that does the resize.
                    Dim canvas As Graphics = Drawing.Graphics.FromImage(resized)
                    canvas.CompositingQuality = CompositingQuality.HighQuality
                    canvas.InterpolationMode = InterpolationMode.HighQualityBicubic
                    canvas.PixelOffsetMode = PixelOffsetMode.HighQuality
                    canvas.SmoothingMode = SmoothingMode.HighQuality
                    canvas.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                    canvas.DrawImage(original, New Rectangle(0, 0, Convert.ToInt32(original.Width * ratio), Convert.ToInt32(original.Height * ratio)))
                    ' The full-size source is released as soon as it is drawn, so only one
                    ' full-size image is held at a time.
                    original.Dispose()
                    original = Nothing
                    ' The page is JPEG-encoded although its name ends in .png. The same name is
                    ' opened below and sent as the filename, so the two must change together.
                    resized.Save(Path.Combine(Path.GetTempPath(), "gxonlinesegmented", "gxtmp" & page.ToString & ".png"), ImageFormat.Jpeg)
                    canvas.Dispose()
                    resized.Dispose()
                    resized = Nothing
                    ' The file is read whole in one call. ReDim to Length - 1 makes the array
                    ' exactly the file's size.
                    inputFile = File.Open(Path.GetTempPath() & "gxonlinesegmented\gxtmp" & page.ToString & ".png", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                    readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                    inputFile.Close()
                    postData = "s=" & StreamSessionId & "&status=encode"
                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                    ' When the read returned nothing, the post carries only the session and status
                    ' fields.
                    If readCount > 0 Then
                        postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                        postData &= "&filename=gxtmp" & page.ToString & ".png"
                    End If
                    retries = 0
                    response = ""
                    Do While response = ""
                        Try
                            response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                        Catch ex As Exception
                        End Try
                        If InStr(response, "||") > 0 Then Exit Do
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        retries += 1
                        response = ""
                        If retries > 10 Then
                            StreamAborted = True
                            Exit Sub
                        End If
                        Threading.Thread.Sleep(500)
                    Loop
                Next
            Catch ex As Exception
                StreamAborted = True
            End Try

        ElseIf StreamType = "pdf" Then
            ' A page count of 0 skips this branch, so nothing is uploaded and StreamAborted keeps
            ' its value.
            Dim pages As Integer = GetPdfPageCount(StreamSource)
            If pages <> 0 Then
                ' The count is written with WriteLine, so the uploaded pages file carries a line
                ' break after the digits. For 12 pages that is "12" plus the newline, whereas the
                ' comic branch sends the digits alone.
                Dim writer As StreamWriter = File.CreateText(Path.GetTempPath() & "gxtmp.pages")
                writer.WriteLine(pages.ToString)
                writer.Close()
                Dim ghostscript As New Process
                ghostscript.StartInfo.CreateNoWindow = True
                ghostscript.StartInfo.UseShellExecute = False
                ghostscript.StartInfo.RedirectStandardOutput = True
                ' The working directory is the application folder, but the executable is an
                ' absolute path under Program Files.
                ghostscript.StartInfo.WorkingDirectory = AppState.AppFolder
                If Not Directory.Exists(Path.GetTempPath() & "gxonlinesegmented") Then
                    EnsureDirectory(Path.GetTempPath() & "gxonlinesegmented")
                End If
                For Each oldFile As String In Directory.GetFiles(Path.GetTempPath() & "gxonlinesegmented")
                    File.Delete(oldFile)
                Next

                ' The renderer is looked up at a fixed gs\gs\bin path under Program Files. If
                ' Start fails, the empty Catch below absorbs the exception and the Kill after it
                ' is attempted.
                ghostscript.StartInfo.FileName = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "gs", "gs", "bin", "gswin32c.exe")
                ' png16m at 160 dpi renders pages 1 through the count, with 4-bit anti-aliasing
                ' for graphics and text. ghostscript replaces %d with an output page number
                ' starting at 1, matching the gxtmpN.png names the loop below waits for.
                ghostscript.StartInfo.Arguments = "-dNOPAUSE -dQUIET -dGraphicsAlphaBits=4 -dTextAlphaBits=4 -dFirstPage=" & (1).ToString & " -dLastPage=" & pages.ToString & " -sDEVICE=png16m -r160x160 -o """ & Path.Combine(Path.GetTempPath(), "gxonlinesegmented", "gxtmp%d.png") & """ """ & StreamSource & """"

                Try
                    Dim retries As Integer
                    ' The folder is cleared again right before start, so no leftover gxtmpN.png
                    ' can satisfy the File.Exists waits below.
                    For Each oldFile As String In Directory.GetFiles(Path.GetTempPath() & "gxonlinesegmented")
                        File.Delete(oldFile)
                    Next
                    ' Rendering starts before the page count is sent, so ghostscript works while
                    ' that first upload and its retries run.
                    ghostscript.Start()
                    inputFile = File.Open(Path.GetTempPath() & "gxtmp.pages", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                    readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                    inputFile.Close()
                    ' The temporary pages file is deleted once its bytes are in memory.
                    File.Delete(Path.GetTempPath() & "gxtmp.pages")
                    postData = "s=" & StreamSessionId & "&status=encode"
                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                    If readCount > 0 Then
                        postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                        postData &= "&filename=gxtmp.pages"
                    End If
                    postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype="
                    retries = 0
                    response = ""
                    Do While response = ""
                        Try
                            response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                        Catch ex As Exception
                        End Try
                        If InStr(response, "||") > 0 Then Exit Do
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        retries += 1
                        response = ""
                        ' Each abort in this branch kills ghostscript first, so the renderer does
                        ' not keep writing into the staging folder after the method returns.
                        If retries > 10 Then
                            Try
                                ghostscript.Kill()
                            Catch
                            End Try
                            StreamAborted = True
                            Exit Sub
                        End If
                        Threading.Thread.Sleep(500)
                    Loop

                    ' Pages are taken strictly in order, 1 to the count. A later page that already
                    ' exists waits until every earlier one has been sent.
                    For page As Integer = 1 To pages
                        ' Polls every 50 ms for page N's file. The watchdog is not reset inside
                        ' this wait, so if the previous page's upload plus this wait exceeds 5
                        ' seconds, the stream is aborted.
                        Do Until File.Exists(Path.GetTempPath() & "gxonlinesegmented\gxtmp" & page.ToString & ".png")
                            If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                                Try
                                    ghostscript.Kill()
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Sub
                            End If
                            Threading.Thread.Sleep(50)
                        Loop
                        ' This second check covers pages whose file already existed, where the
                        ' wait loop body never ran.
                        If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                            Try
                                ghostscript.Kill()
                            Catch
                            End Try
                            StreamAborted = True
                            Exit Sub
                        End If
                        startTime = Now
                        ' The half-second pause gives ghostscript time to finish writing a file
                        ' that has only just appeared. FileShare.ReadWrite lets the open succeed
                        ' even if the renderer still holds it.
                        Threading.Thread.Sleep(500)
                        inputFile = File.Open(Path.GetTempPath() & "gxonlinesegmented\gxtmp" & page.ToString & ".png", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                        readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                        inputFile.Close()
                        postData = "s=" & StreamSessionId & "&status=encode"
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        If readCount > 0 Then
                            postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                            postData &= "&filename=gxtmp" & page.ToString & ".png"
                        End If
                        retries = 0
                        response = ""
                        Do While response = ""
                            Try
                                response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                            Catch ex As Exception
                            End Try
                            If InStr(response, "||") > 0 Then Exit Do
                            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                            retries += 1
                            response = ""
                            If retries > 10 Then
                                Try
                                    ghostscript.Kill()
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Sub
                            End If
                            Threading.Thread.Sleep(500)
                        Loop
                    Next
                Catch
                End Try
                Try
                    ghostscript.Kill()
                Catch
                End Try
            End If
        ElseIf StreamType = "picture" Then
            ' A single picture gets the same fit-inside-1920x1080 resize as comic pages. It is
            ' saved as JPEG to gxtmp.jpg in the temp folder, read back, deleted, and sent in one
            ' upload with firstdata=1.
            Try
                Dim original As New Bitmap(StreamSource)
                Dim ratio As Double = 1920.0 / original.Width
                If original.Height * ratio > 1080.0 Then ratio = 1080.0 / original.Height
                Dim resized As New Bitmap(Convert.ToInt32(original.Width * ratio), Convert.ToInt32(original.Height * ratio))
                Dim canvas As Graphics = Drawing.Graphics.FromImage(resized)
                canvas.CompositingQuality = CompositingQuality.HighQuality
                canvas.InterpolationMode = InterpolationMode.HighQualityBicubic
                canvas.PixelOffsetMode = PixelOffsetMode.HighQuality
                canvas.SmoothingMode = SmoothingMode.HighQuality
                canvas.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                canvas.DrawImage(original, New Rectangle(0, 0, Convert.ToInt32(original.Width * ratio), Convert.ToInt32(original.Height * ratio)))
                original.Dispose()
                original = Nothing
                resized.Save(Path.GetTempPath() & "gxtmp.jpg", ImageFormat.Jpeg)
                canvas.Dispose()
                resized.Dispose()
                resized = Nothing
                inputFile = File.Open(Path.GetTempPath() & "gxtmp.jpg", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                inputFile.Close()
                File.Delete(Path.GetTempPath() & "gxtmp.jpg")
                Dim retries As Integer = 0
                response = ""
                postData = "s=" & StreamSessionId & "&status=encode"
                Dim dummy(5) As Byte
                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(dummy))
                postData &= "&filename=dummy.jpg"
                postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype="
                retries = 0
                response = ""
                postData = "s=" & StreamSessionId & "&status=encode"
                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                If readCount > 0 Then
                    postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                    postData &= "&filename=gxtmp.jpg"
                End If
                postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype="
                Do While response = ""
                    Try
                        response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                    Catch ex As Exception
                    End Try
                    If InStr(response, "||") > 0 Then Exit Do
                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                    retries += 1
                    response = ""
                    ' A failed picture upload leaves the loop with Exit Do rather than returning,
                    ' so the method runs on to its end with StreamAborted set.
                    If retries > 10 Then
                        StreamAborted = True
                        Exit Do
                    End If
                    Threading.Thread.Sleep(500)
                Loop

            Catch
            End Try
        Else

            ' Media branch: probe the source with ffmpeg to learn its size, aspect, frame rate and
            ' audio codec. Then build one encoder command for the StreamType, and upload the
            ' output while the encoder is still producing it.
            Dim probe As Process = New Process
            ' These are 1-based character positions used to cut the width and height out of the
            ' probe text.
            Dim xPos, backPos, forwardPos As Integer
            If InStr(LCase(StreamSource), "http://") > 0 And InStr(StreamSource, "?") > 1 Then
                StreamSource &= "#XsZZfQ__WiiPFD.anx"
            End If
            ' EncodeUrlArgument percent-encodes quotes, backslashes, spaces and control
            ' characters. This also keeps the address from breaking the quoted -i argument in the
            ' ffmpeg command lines built below.
            If InStr(LCase(StreamSource), "http://") > 0 Then
                StreamSource = EncodeUrlArgument(StreamSource)
            End If
            If InStr(LCase(StreamSource), "http://") > 0 Then

                Dim webResponse As Net.WebResponse = Nothing
                Try
                    Dim request As Net.WebRequest = Net.WebRequest.Create(StreamSource)
                    If TypeOf request Is Net.HttpWebRequest Then
                        ' UserAgent exists only on HttpWebRequest, hence the type check.
                        CType(request, Net.HttpWebRequest).UserAgent = "RalveRix"
                    End If
                    webResponse = request.GetResponse()
                    Dim lastModified As Date
                    Dim contentLength As Long
                    Dim downloaded As Long
                    If TypeOf webResponse Is Net.HttpWebResponse Then
                        lastModified = CType(webResponse, Net.HttpWebResponse).LastModified
                        contentLength = CType(webResponse, Net.HttpWebResponse).ContentLength
                    End If
                    ' ContentLength is -1 when the server sends no length, and stays 0 for a
                    ' non-HTTP response. Both count as small and take this path.
                    If contentLength < 300 * 1024 Then
                        Dim responseStream As Stream = webResponse.GetResponseStream()
                        Dim reader As BinaryReader = New BinaryReader(responseStream)

                        Dim tempFile As Stream = File.Create(GetDataFolder() & "TempVideo.txt")
                        ' contentLength is set to 2049 here, so the 300 KiB test below always
                        ' passes. The loop body runs once: downloaded starts at 0 and becomes
                        ' 65536 after the first ReadBytes, which fails the condition. So at most
                        ' 64 KiB of the body reach TempVideo.txt.
                        contentLength = 2048 + 1
                        Do While downloaded + 1 < 1024
                            Dim chunk As Byte() = reader.ReadBytes(1024 * 64)
                            downloaded += 1024 * 64
                            tempFile.Write(chunk, 0, UBound(chunk) + 1)
                        Loop
                        tempFile.Flush()
                        tempFile.Close()
                        Dim tempPath As String = GetDataFolder() & "TempVideo.txt"
                        If contentLength < 300 * 1024 Then
                            ' The saved bytes are read back as text with File.OpenText's default
                            ' encoding.
                            Dim textReader As StreamReader = File.OpenText(tempPath)
                            response = textReader.ReadToEnd
                            textReader.Close()
                            response = Replace(response, vbCrLf, " ")
                            Dim urlStart As Integer = InStr(LCase(response), "http://")
                            If urlStart > 0 Then
                                Dim urlEnd As Integer = InStr(urlStart, response, " ")
                                ' With no space after the address, InStr returns 0 and the address
                                ' runs to the end of the text.
                                If urlEnd <= 1 Then
                                    urlEnd = Len(response)
                                Else
                                    urlEnd -= 1
                                End If
                                StreamSource = Mid(response, urlStart, urlEnd - urlStart + 1)
                                ' The extracted address goes through the same suffix and encoding
                                ' steps as the original source.
                                If InStr(LCase(StreamSource), "http://") > 0 And InStr(StreamSource, "?") > 1 Then
                                    StreamSource &= "#XsZZfQ__WiiPFD.anx"
                                End If
                                If InStr(LCase(StreamSource), "http://") > 0 Then
                                    StreamSource = EncodeUrlArgument(StreamSource)
                                End If
                            End If
                        End If
                    End If
                Catch
                Finally
                    If webResponse IsNot Nothing Then
                        webResponse.Close()
                    End If
                End Try
            End If

            ' The probe runs ffmpeg.exe from the application folder and transcodes three seconds
            ' to tmp.mp4. Only its standard error text, where ffmpeg prints the stream details, is
            ' used afterwards.
            probe.StartInfo.FileName = "ffmpeg.exe"
            probe.StartInfo.WorkingDirectory = AppState.AppFolder

            probe.StartInfo.Arguments = "-i """ & StreamSource & """ -t 3 -y """ & Path.GetTempPath() & "tmp.mp4"""
            Dim scaleSuffix As String = ""
            Dim captureTarget As String = "desktop"
            Dim frameRate As String = "10"
            ' For screen capture, a top-level window whose title equals the game window title
            ' switches the probe to capture that window. The capture frame rate then comes from
            ' DisplaySettings unless FixedFrameRate is set.
            If StreamSource = "gdigrab" Then
                Dim windows As ArrayList = New ArrayList
                windows = AppState.GetWindowTitles()
                For Each windowTitle As String In windows
                    If windowTitle = AppState.GameWindowTitle Then
                        If Not FixedFrameRate Then
                            frameRate = DisplaySettings.CaptureFrameRate
                        End If
                        captureTarget = "title=""" & AppState.GameWindowTitle & """"
                        Exit For
                    End If
                Next
                ' Rewrites the quoted input into "-f gdigrab -i desktop" or "-f gdigrab -i
                ' title=..." form. The Replace only matches because the argument string was built
                ' with exactly that quoted -i text.
                probe.StartInfo.Arguments = Replace(probe.StartInfo.Arguments, "-i """ & StreamSource & """", "-f " & StreamSource & " -i " & captureTarget)
            End If
            probe.StartInfo.UseShellExecute = False
            probe.StartInfo.RedirectStandardOutput = True
            probe.StartInfo.CreateNoWindow = True
            probe.StartInfo.RedirectStandardError = True
            ' The full probe command line is logged before it runs.
            WriteLog(probe.StartInfo.FileName & " " & probe.StartInfo.Arguments)

            Dim skipStart As Boolean = False
            Dim videoWidth As Integer = 0
            Dim videoHeight As Integer = 0

            ' A source containing "|" is never probed. Its width and height stay 0, so the later
            ' steps treat it as audio-only.
            If InStr(StreamSource, "|") <= 0 Then
                Dim probeOutput As String
                probeOutput = ""
                Try
                    ' Start failures and read failures are both ignored, leaving probeOutput
                    ' empty, so every parse below finds nothing and the defaults remain. Standard
                    ' error is read to its end before WaitForExit.
                    probe.Start()
                    Try
                        probeOutput = probe.StandardError.ReadToEnd
                        probe.WaitForExit()
                    Catch
                    End Try
                Catch
                End Try
                If InStr(LCase(probeOutput), "mpegts ") > 0 AndAlso InStr(LCase(StreamSource), "http://") = 1 Then
                    skipStart = True
                End If
                ' Looks for the first "x" after "Video: " and tests it as the separator in
                ' WIDTHxHEIGHT, moving to the next "x" whenever a candidate fails.
                If InStr(LCase(probeOutput), "video: ") > 1 Then
                    xPos = InStr(LCase(probeOutput), "video: ") + 1
                    xPos = InStr(xPos, LCase(probeOutput), "x")
                    Do While xPos > 0
                        ' A candidate needs a space within six characters before it, and a space
                        ' or comma within six after it. For "yuv420p, 1280x720 [SAR", the scans
                        ' stop at those spaces, giving 1280 and 720, and Exit Do ends the search.
                        ' A codec tag such as "0x31637661" sets the width to 0 but has no end
                        ' within six characters, so the search continues.
                        If xPos > 7 Then
                            Try
                                For backPos = xPos To xPos - 6 Step -1
                                    If Mid(probeOutput, backPos, 1) = " " Then
                                        backPos += 1
                                        videoWidth = Integer.Parse(Mid(probeOutput, backPos, xPos - backPos))
                                        For forwardPos = xPos To xPos + 6
                                            If Mid(probeOutput, forwardPos, 1) = " " Or Mid(probeOutput, forwardPos, 1) = "," Then
                                                xPos += 1
                                                videoHeight = Integer.Parse(Mid(probeOutput, xPos, forwardPos - xPos))
                                                Exit Do
                                            End If
                                        Next
                                        Exit For
                                    End If
                                Next
                            Catch
                            End Try
                            ' After a rejected candidate, or a failed Integer.Parse caught above,
                            ' the search resumes one character past it.
                            xPos = InStr(xPos + 1, LCase(probeOutput), "x")
                        End If
                    Loop
                End If
                ' A width without a height is discarded, so width 0 alone decides the audio-only
                ' path.
                If videoHeight = 0 Then
                    videoWidth = 0
                End If
                mediaInfo(3) = videoWidth
                mediaInfo(4) = videoHeight

                ' Sample aspect ratio: for "[SAR 64:45 DAR 16:9]" the text between "SAR" and the
                ' next space is "64:45", giving 64/45, about 1.42. "[SAR 1:1" gives 1. The "0"
                ' prefix lets an empty side convert to 0 instead of failing.
                If InStr(probeOutput, "[SAR ") > 3 Then
                    Dim sarStart As Integer = InStr(probeOutput, "[SAR ") + 1
                    sarStart = InStr(sarStart, probeOutput, " ")
                    If sarStart >= 1 Then
                        sarStart += 1

                        Do While Mid(probeOutput, sarStart, 1) = " "
                            sarStart += 1
                        Loop
                        Dim sarEnd As Integer = InStr(sarStart, probeOutput, " ")
                        If sarEnd > sarStart Then
                            Dim aspect As String = Mid(probeOutput, sarStart, sarEnd - sarStart)
                            If InStr(aspect, ":") > 0 Then
                                Dim aspectParts() As String = Split(aspect, ":")
                                mediaInfo(0) = CDbl("0" & aspectParts(0)) / CDbl("0" & aspectParts(1))
                            End If
                        End If
                    End If
                End If

                ' The frame rate comes from the number before " fps,", or from the number before "
                ' tbr," when no fps value is printed. A value that does not convert leaves
                ' mediaInfo(1) at 0.
                If InStr(probeOutput, " fps,") <= 3 Then
                    If InStr(probeOutput, " tbr,") > 3 Then
                        ' The scan starts on the character before " tbr,", steps left over spaces,
                        ' marks the end, then steps left over the digits to the preceding space.
                        Dim rateStart As Integer = InStr(probeOutput, " tbr,") - 1
                        Do While Mid(probeOutput, rateStart, 1) = " "
                            rateStart -= 1
                        Loop
                        Dim rateEnd As Integer = rateStart + 1
                        Do While Mid(probeOutput, rateStart, 1) <> " "
                            rateStart -= 1
                        Loop
                        rateStart += 1
                        Try
                            Dim rate As Double = CDbl(Mid(probeOutput, rateStart, rateEnd - rateStart))
                            mediaInfo(1) = rate
                        Catch
                        End Try
                    End If
                Else
                    ' For "25 fps," the scan starts on the "5", marks the end after it, then walks
                    ' left past "25" to the space before it, so CDbl reads "25".
                    Dim fpsStart As Integer = InStr(probeOutput, " fps,") - 1
                    Do While Mid(probeOutput, fpsStart, 1) = " "
                        fpsStart -= 1
                    Loop
                    Dim fpsEnd As Integer = fpsStart + 1
                    Do While Mid(probeOutput, fpsStart, 1) <> " "
                        fpsStart -= 1
                    Loop
                    fpsStart += 1
                    Try
                        Dim fps As Double = CDbl(Mid(probeOutput, fpsStart, fpsEnd - fpsStart))
                        mediaInfo(1) = fps
                    Catch
                    End Try
                End If

                ' The flag is set only for DTS or AC3 audio streams.
                If InStr(LCase(probeOutput), "audio: dts") > 0 OrElse InStr(LCase(probeOutput), "audio: ac3") > 0 Then
                    mediaInfo(2) = 1.0
                End If

            End If

            ' The encoder is the executable at EncoderPath, separate from the ffmpeg.exe used for
            ' the probe, and also runs in the application folder.
            Dim encoder As Process = New Process
            encoder.StartInfo.FileName = EncoderPath
            encoder.StartInfo.WorkingDirectory = AppState.AppFolder
            ' gopSize and rateOption start at 60 frames and no rate override. Both are recomputed
            ' below from the probed frame rate.
            Dim gopSize As Integer = 60
            Dim rateOption As String = " -r 30"
            Dim scaleFactor As Double
            rateOption = ""
            If videoWidth > 0 Then
                ' Dividing the height by the sample aspect ratio gives the display shape. 720x576
                ' with SAR 64:45 becomes 720x405, a 16:9 frame. The fit inside 640x480 then uses
                ' 640/720, about 0.889, giving 640x360.
                If mediaInfo(0) <> 0.0 Then
                    videoHeight = Convert.ToInt32(videoHeight / mediaInfo(0))
                End If
                scaleFactor = 640.0 / videoWidth
                If videoHeight * scaleFactor > 480.0 Then
                    scaleFactor = 480.0 / videoHeight
                End If
                ' Screen capture ignores the probed size and uses the bounds of the selected
                ' display, fitted inside 1280x720. 720.1 rather than 720 keeps floating-point
                ' rounding from pushing an exact 16:9 screen into the height branch.
                If StreamSource = "gdigrab" Then
                    Dim screenArea As Rectangle
                    screenArea = DisplayInfo.Displays(DisplaySettings.DisplayIndex).Bounds
                    videoWidth = screenArea.Width
                    screenArea = DisplayInfo.Displays(DisplaySettings.DisplayIndex).Bounds
                    videoHeight = screenArea.Height
                    scaleFactor = 1280.0 / videoWidth
                    If videoHeight * scaleFactor > 720.1 Then
                        scaleFactor = 720.0 / videoHeight
                    End If
                    ' Portrait displays fit the long side to 1280 on the height. 1080x1920 gets
                    ' 1280/1920, about 0.667, and becomes 720x1280.
                    If videoHeight > videoWidth Then
                        scaleSuffix = ""
                        scaleFactor = 1280.0 / videoHeight
                        If videoWidth * scaleFactor > 720.1 Then
                            scaleFactor = 720.0 / videoWidth
                        End If
                    End If
                End If
                ' Rounding can leave an odd size, and each odd side is lowered by one. 427/2 is
                ' 213.5, which Convert.ToInt32 rounds to 214, so the values differ and 427 becomes
                ' 426. The yuv420p format requested below needs even dimensions.
                videoWidth = Convert.ToInt32(videoWidth * scaleFactor)
                videoHeight = Convert.ToInt32(videoHeight * scaleFactor)
                Do While Convert.ToInt32(videoWidth / 2) <> videoWidth / 2
                    videoWidth -= 1
                Loop
                Do While Convert.ToInt32(videoHeight / 2) <> videoHeight / 2
                    videoHeight -= 1
                Loop
                ' One keyframe every two seconds: 25 fps gives groups of 50 frames. Above 30 fps
                ' the output is forced to 30 fps with groups of 60. The group size reaches only
                ' the webm command, through gopOption.
                gopSize = Convert.ToInt32(mediaInfo(1)) * 2
                If mediaInfo(1) > 30 Then
                    rateOption = " -r 30"
                    gopSize = 60
                End If
            Else
                ' Without a video size (audio-only, or a failed probe), 30 fps and 60-frame groups
                ' are used.
                rateOption = " -r 30"
                gopSize = 60
            End If
            ' Output goes to the temp folder: gxtmp.mp4 by default, gxtmp.webm for webm. For ts it
            ' is a base path in the staging folder with ".m3u8" appended, and ffmpeg's HLS muxer
            ' writes gxtmp0.ts, gxtmp1.ts and so on beside it, which the segment loop relies on.
            Dim outputFile As String
            outputFile = Path.GetTempPath() & "gxtmp.mp4"
            If StreamType = "webm" Then
                outputFile = Path.GetTempPath() & "gxtmp.webm"
            End If
            If StreamType = "ts" Then
                If Not Directory.Exists(Path.GetTempPath() & "gxonlinesegmented") Then
                    EnsureDirectory(Path.GetTempPath() & "gxonlinesegmented")
                End If
                outputFile = Path.Combine(Path.GetTempPath(), "gxonlinesegmented", "gxtmp")
            End If
            ' firstChunk makes only the first upload of the stream carry firstdata=1 and the file
            ' type. fileType becomes "audio" below when no video size is known.
            Dim firstChunk As Boolean = True
            Dim fileType As String = "video"
            Randomize()
            Randomize()
            Dim metadataTitle As String
            metadataTitle = ""
            For charIndex As Integer = 0 To 60
                metadataTitle &= Chr(Convert.ToInt32(Rnd() * 254))
            Next
            metadataTitle = "-metadata title=""" & CleanText(metadataTitle) & """"
            Dim scaleOption As String = ""
            ' Defaults for video sources: 64 kbit/s audio, -re so ffmpeg reads the input at its
            ' native rate, a keyframe option from gopSize, and no second input.
            Dim audioBitrate As String = " -ab 64000"
            Dim inputPrefix As String = "-re "
            Dim gopOption As String = " -g " & gopSize.ToString
            Dim extraInput As String = ""
            ' Audio-only sources get 128 kbit/s audio, no -re, and no rate or keyframe options.
            ' The logo video from the media folder is added as a second input, so ffmpeg's default
            ' stream selection takes the picture from it.
            If videoWidth = 0 Then
                gopOption = ""
                fileType = "audio"
                rateOption = ""
                audioBitrate = " -ab 128000"
                encoder.StartInfo.Arguments = "-i """ & StreamSource & """ -f mp4 -strict experimental -bufsize 3000k -flags +global_header -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac -ab 128000" & rateOption & " -vcodec " & VideoCodec & " -preset veryfast -crf 31 -y """ & outputFile & """ -f flv -strict experimental -bufsize 3000k -flags +global_header -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac -ab 128000" & rateOption & " -vcodec " & VideoCodec & " -preset veryfast -crf 31 -y """ & outputFile & ".flv"""
                extraInput = " -i """ & Path.Combine(AppState.AppFolder, "media", "ralverix logo.mp4") & """"
                inputPrefix = ""
                ' For non-HLS output, the logo is probed with the same text parsing as the source.
                ' Its size, corrected by its aspect, fitted inside 640x480 and made even, becomes
                ' the -vf scale option.
                If StreamType <> "ts" Then
                    probe.StartInfo.FileName = EncoderPath
                    probe.StartInfo.WorkingDirectory = AppState.AppFolder
                    probe.StartInfo.Arguments = "-i """ & Path.Combine(AppState.AppFolder, "media", "ralverix logo.mp4") & """"
                    probe.StartInfo.UseShellExecute = False
                    probe.StartInfo.RedirectStandardOutput = True
                    probe.StartInfo.CreateNoWindow = True
                    probe.StartInfo.RedirectStandardError = True

                    ' This is the same "|" guard as the source probe. For such a source the logo
                    ' size stays 0, and the method returns at the width check below.
                    If InStr(StreamSource, "|") <= 0 Then
                        Dim logoOutput As String
                        Dim logoPos, logoBack, logoForward As Integer
                        logoOutput = ""
                        Try
                            probe.Start()
                            Try
                                logoOutput = probe.StandardError.ReadToEnd
                                probe.WaitForExit()
                            Catch
                            End Try
                        Catch
                        End Try
                        If InStr(LCase(logoOutput), "video: ") > 1 Then
                            logoPos = InStr(LCase(logoOutput), "video: ") + 1
                            logoPos = InStr(logoPos, LCase(logoOutput), "x")
                            Do While logoPos > 0
                                If logoPos > 7 Then
                                    Try
                                        For logoBack = logoPos To logoPos - 6 Step -1
                                            If Mid(logoOutput, logoBack, 1) = " " Then
                                                logoBack += 1
                                                videoWidth = Integer.Parse(Mid(logoOutput, logoBack, logoPos - logoBack))
                                                For logoForward = logoPos To logoPos + 6
                                                    ' Unlike the source parse, only a space ends the
                                                    ' height here.
                                                    If Mid(logoOutput, logoForward, 1) = " " Then
                                                        logoPos += 1
                                                        videoHeight = Integer.Parse(Mid(logoOutput, logoPos, logoForward - logoPos))
                                                        Exit Do
                                                    End If
                                                Next
                                                Exit For
                                            End If
                                        Next
                                    Catch
                                    End Try
                                    logoPos = InStr(logoPos + 1, LCase(logoOutput), "x")
                                End If
                            Loop
                        End If
                        If videoHeight = 0 Then
                            videoWidth = 0
                        End If
                        mediaInfo(3) = videoWidth
                        mediaInfo(4) = videoHeight

                        If InStr(logoOutput, "[SAR ") > 3 Then
                            Dim logoSarStart As Integer = InStr(logoOutput, "[SAR ") + 1
                            logoSarStart = InStr(logoSarStart, logoOutput, " ")
                            If logoSarStart >= 1 Then
                                logoSarStart += 1

                                Do While Mid(logoOutput, logoSarStart, 1) = " "
                                    logoSarStart += 1
                                Loop
                                Dim logoSarEnd As Integer = InStr(logoSarStart, logoOutput, " ")
                                If logoSarEnd > logoSarStart Then
                                    Dim logoAspect As String = Mid(logoOutput, logoSarStart, logoSarEnd - logoSarStart)
                                    If InStr(logoAspect, ":") > 0 Then
                                        Dim logoAspectParts() As String = Split(logoAspect, ":")
                                        mediaInfo(0) = CDbl("0" & logoAspectParts(0)) / CDbl("0" & logoAspectParts(1))
                                    End If
                                End If
                            End If
                        End If

                        If InStr(logoOutput, " fps,") <= 3 Then
                            If InStr(logoOutput, " tbr,") > 3 Then
                                Dim logoRateStart As Integer = InStr(logoOutput, " tbr,") - 1
                                Do While Mid(logoOutput, logoRateStart, 1) = " "
                                    logoRateStart -= 1
                                Loop
                                Dim logoRateEnd As Integer = logoRateStart + 1
                                Do While Mid(logoOutput, logoRateStart, 1) <> " "
                                    logoRateStart -= 1
                                Loop
                                logoRateStart += 1
                                Try
                                    Dim logoRate As Double = CDbl(Mid(logoOutput, logoRateStart, logoRateEnd - logoRateStart))
                                    mediaInfo(1) = logoRate
                                Catch
                                End Try
                            End If
                        Else
                            Dim logoFpsStart As Integer = InStr(logoOutput, " fps,") - 1
                            Do While Mid(logoOutput, logoFpsStart, 1) = " "
                                logoFpsStart -= 1
                            Loop
                            Dim logoFpsEnd As Integer = logoFpsStart + 1
                            Do While Mid(logoOutput, logoFpsStart, 1) <> " "
                                logoFpsStart -= 1
                            Loop
                            logoFpsStart += 1
                            Try
                                Dim logoFps As Double = CDbl(Mid(logoOutput, logoFpsStart, logoFpsEnd - logoFpsStart))
                                mediaInfo(1) = logoFps
                            Catch
                            End Try
                        End If

                        If InStr(LCase(logoOutput), "audio: dts") > 0 OrElse InStr(LCase(logoOutput), "audio: ac3") > 0 Then
                            mediaInfo(2) = 1.0
                        End If

                    End If
                    If mediaInfo(0) <> 0.0 Then
                        videoHeight = Convert.ToInt32(videoHeight / mediaInfo(0))
                    End If
                    ' Returns here, and again after scaling, when the logo gave no usable width.
                    ' Nothing has been uploaded and StreamAborted is not set.
                    If videoWidth <= 0 Then
                        Exit Sub
                    End If
                    Dim logoScale As Double = 640.0 / videoWidth
                    If videoHeight * logoScale > 480.0 Then
                        logoScale = 480.0 / videoHeight
                    End If
                    videoWidth = Convert.ToInt32(videoWidth * logoScale)
                    videoHeight = Convert.ToInt32(videoHeight * logoScale)
                    Do While Convert.ToInt32(videoWidth / 2) <> videoWidth / 2
                        videoWidth -= 1
                    Loop
                    Do While Convert.ToInt32(videoHeight / 2) <> videoHeight / 2
                        videoHeight -= 1
                    Loop
                    ' The logo's own frame rate sets the rate override and group size, exactly as
                    ' for a source video.
                    gopSize = Convert.ToInt32(mediaInfo(1)) * 2
                    If mediaInfo(1) > 30 Then
                        rateOption = " -r 30"
                        gopSize = 60
                    End If
                    If videoWidth <= 0 Then
                        Exit Sub
                    End If
                    scaleOption = " -vf scale=" & videoWidth.ToString & ":" & videoHeight.ToString
                End If
            Else
                ' With a known size, the scale filter uses the computed even width and height.
                scaleOption = " -vf scale=" & videoWidth.ToString & ":" & videoHeight.ToString & scaleSuffix
            End If
            Dim maxRateFlag As String = " -maxrate "
            Dim rateLimit As Integer = (StreamQuality + 1) * 180
            Dim maxRate As String = maxRateFlag & rateLimit.ToString & "k"
            maxRate = ""
            If skipStart Then
                ' Placed before -i, so it seeks within the input rather than trimming the output.
                inputPrefix &= "-ss 6 "
            End If
            ' Screen capture is encoded at 10 fps, or 20 fps when a matching game window was
            ' found. This overrides both the probed rate and the configured capture rate.
            If StreamSource = "gdigrab" Then
                rateOption = " -r 10"
                If captureTarget <> "desktop" Then
                    rateOption = " -r 20"
                    frameRate = "20"
                End If
            End If
            ' mp4 and flv share one template. Fragmented output (frag_keyframe+empty_moov) lets
            ' the file be read while ffmpeg still writes it; audio is stereo 44.1 kHz AAC. The CRF
            ' is 34 minus StreamQuality, so a higher setting gives a lower CRF: StreamQuality 4
            ' gives -crf 30.
            If StreamType = "flv" Then
                encoder.StartInfo.Arguments = inputPrefix & "-i """ & StreamSource & """" & extraInput & scaleOption & maxRate & " -f flv -strict experimental -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac" & audioBitrate & " -vcodec " & VideoCodec & rateOption & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - StreamQuality).ToString & " -y """ & outputFile & """"
            Else
                encoder.StartInfo.Arguments = inputPrefix & "-i """ & StreamSource & """" & extraInput & scaleOption & maxRate & " -f mp4 -strict experimental -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac" & audioBitrate & " -vcodec " & VideoCodec & rateOption & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - StreamQuality).ToString & " -y """ & outputFile & """"
            End If
            If StreamType = "webm" Then
                ' webm replaces the whole command: libvpx video with libvorbis audio, CRF 22 minus
                ' StreamQuality, and the group size as keyframe interval.
                encoder.StartInfo.Arguments = inputPrefix & "-i """ & StreamSource & """" & extraInput & scaleOption & maxRate & " -f webm -cpu-used 3 -deadline good -avoid_negative_ts 1" & gopOption & " -crf " & (22 - StreamQuality).ToString & " -c:v libvpx" & rateOption & " -c:a libvorbis -ac 2 -ar 44100 -pix_fmt yuv420p -y """ & outputFile & """"
            End If
            ' HLS writes 5-second segments listed in the .m3u8 playlist. The logo input is dropped
            ' and -re is always set, so audio-only sources are read in real time too.
            If StreamType = "ts" Then
                extraInput = ""
                inputPrefix = "-re "
                encoder.StartInfo.Arguments = inputPrefix & "-i """ & StreamSource & """" & extraInput & scaleOption & maxRate & " -ac 2 -ar 44100 -strict experimental -bufsize 3000k -acodec aac" & audioBitrate & " -vcodec " & VideoCodec & rateOption & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - StreamQuality).ToString & " -f hls -hls_time 5 -y """ & outputFile & ".m3u8"""
            End If
            ' captureTarget is reset to desktop first, so the input always becomes "-f gdigrab -i
            ' desktop -framerate N". The chain of Replace calls then strips each audio option
            ' string exactly as the templates spell it, and -re. Changing option text in any
            ' template means changing the matching Replace here.
            If StreamSource = "gdigrab" Then
                captureTarget = "desktop"
                encoder.StartInfo.Arguments = Replace(Replace(Replace(Replace(Replace(Replace(encoder.StartInfo.Arguments, "-i """ & StreamSource & """", "-f " & StreamSource & " -i " & captureTarget & " -framerate " & frameRate), " -c:a libvorbis -ac 2 -ar 44100", ""), " -ac 2 -ar 44100 -acodec aac" & audioBitrate, ""), " -ac 2 -ar 44100 -strict experimental", ""), " -acodec aac", ""), "-re ", "")
            End If

            ' The final encoder command is logged after every rewrite, so the log shows what
            ' actually runs.
            WriteLog(encoder.StartInfo.FileName & " " & encoder.StartInfo.Arguments)

            encoder.StartInfo.UseShellExecute = False
            encoder.StartInfo.CreateNoWindow = True

            ' A leftover output that cannot be deleted ends the method before the encoder starts,
            ' without setting StreamAborted.
            Try
                If File.Exists(outputFile) Then
                    File.Delete(outputFile)
                End If
            Catch
                Exit Sub
            End Try

            Try
                If File.Exists(outputFile & ".flv") Then
                    File.Delete(outputFile & ".flv")
                End If
            Catch
                Exit Sub
            End Try

            ' Stale segments would pass the File.Exists checks below as new ones, so the staging
            ' folder is emptied first.
            If StreamType = "ts" Then
                Try
                    For Each oldFile As String In Directory.GetFiles(Path.GetTempPath() & "gxonlinesegmented")
                        File.Delete(oldFile)
                    Next
                Catch
                    Exit Sub
                End Try
            End If

            ' From here every early exit kills the encoder. Each Kill sits in its own Try because
            ' the process may already have ended.
            encoder.Start()
            ' Segment N counts as finished once segment N+1 exists, since the muxer opens a new
            ' segment only after closing the previous one.
            Dim segmentIndex As Integer = 0
            Dim currentSegment As String = outputFile & segmentIndex.ToString & ".ts"
            Dim nextSegment As String = outputFile & (segmentIndex + 1).ToString & ".ts"
            firstChunk = True
            If StreamType = "ts" Then

                ' Waits up to 201 polls of 100 ms (about 20 seconds) for the first segment,
                ' stopping early if the encoder exits. The watchdog is reset on each pass, so it
                ' trips only when a single pass stalls.
                For waitCount As Integer = 0 To 200
                    If File.Exists(currentSegment) Then
                        Exit For
                    End If
                    Threading.Thread.Sleep(100)
                    If encoder.HasExited Then Exit For
                    ' The abort sequence kills the encoder twice, 1.6 seconds apart, then deletes
                    ' the output. The pauses give the process time to end and release the file.
                    If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            File.Delete(outputFile)
                        Catch
                        End Try
                        StreamAborted = True
                        Exit Sub
                    End If
                    startTime = Now
                Next

                ' If no first segment appeared, nothing is uploaded and only the final kill check
                ' below runs.
                If File.Exists(currentSegment) Then
                    Dim segmentLog As New System.Text.StringBuilder
                    ' Runs until the encoder exits. Each pass checks the abort conditions, then
                    ' handles at most one finished segment, and polls again 100 ms later.
                    Do While Not encoder.HasExited
                        If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                            Try
                                encoder.Kill()
                            Catch
                            End Try
                            Pause(1600)
                            Try
                                encoder.Kill()
                            Catch
                            End Try
                            Pause(1600)
                            Try
                                File.Delete(outputFile)
                            Catch
                            End Try
                            StreamAborted = True
                            Exit Sub
                        End If
                        startTime = Now

                        ' While gxtmp3.ts is being written, gxtmp2.ts is read whole, deleted, and
                        ' posted as gxtmp2.ts. segmentIndex advances before the post, hence
                        ' segmentIndex - 1 in the filename.
                        If File.Exists(nextSegment) Then
                            readCount = 0
                            inputFile = File.Open(currentSegment, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                            readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                            inputFile.Close()

                            Try
                                ' Deleting each sent segment keeps the staging folder small. A
                                ' failed delete is ignored and leaves the file in place.
                                File.Delete(currentSegment)
                            Catch
                            End Try

                            currentSegment = nextSegment
                            segmentIndex += 1
                            nextSegment = outputFile & (segmentIndex + 1).ToString & ".ts"
                            chunkSize = 50 * 1024
                            postData = "s=" & StreamSessionId & "&status=encode"
                            Dim segmentRetries As Integer = 0
                            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                            If readCount > 0 Then
                                postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                postData &= "&filename=gxtmp" & (segmentIndex - 1).ToString & ".ts"
                                If firstChunk Then
                                    postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype=" & fileType
                                End If
                                firstChunk = False
                                response = ""
                                Do While response = ""
                                    Try
                                        response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(response, "||") > 0 Then Exit Do
                                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                    segmentRetries += 1
                                    response = ""
                                    If segmentRetries > 10 Then
                                        StreamAborted = True
                                        Exit Do
                                    End If
                                    Threading.Thread.Sleep(500)
                                Loop
                                ' An upload that still failed after its retries ends the whole
                                ' stream: the encoder is killed, the output deleted and the abort
                                ' flag set.
                                If InStr(response, "||") <= 0 Then
                                    StreamAborted = True
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        File.Delete(outputFile)
                                    Catch
                                    End Try
                                    StreamAborted = True
                                    Exit Sub
                                End If
                            End If
                            ' Checked again between the segment and playlist uploads, because a
                            ' segment post with retries can take seconds.
                            If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    File.Delete(outputFile)
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Sub
                            End If
                            startTime = Now

                            ' After each segment, the current playlist file is re-read whole and
                            ' posted as gxtmp.m3u8.
                            inputFile = File.Open(outputFile & ".m3u8", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                            chunkSize = 50 * 1024
                            readCount = 0
                            readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))

                            inputFile.Close()

                            postData = "s=" & StreamSessionId & "&status=encode"
                            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                            If readCount > 0 Then
                                postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                postData &= "&filename=gxtmp.m3u8"
                                If firstChunk Then
                                    postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype=" & fileType
                                End If
                                firstChunk = False
                                segmentRetries = 0
                                response = ""
                                Do While response = ""
                                    Try
                                        response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(response, "||") > 0 Then Exit Do
                                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                    segmentRetries += 1
                                    response = ""
                                    If segmentRetries > 10 Then
                                        StreamAborted = True
                                        Exit Do
                                    End If
                                    Threading.Thread.Sleep(500)
                                Loop
                                If InStr(response, "||") <= 0 Then
                                    StreamAborted = True
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        File.Delete(outputFile)
                                    Catch
                                    End Try
                                    StreamAborted = True
                                    Exit Sub
                                End If
                            End If

                        End If

                        Pause(100)
                    Loop
                    ' After the encoder exits, the last segment has no successor file. It is sent
                    ' here unconditionally, followed by a final copy of the playlist.
                    If File.Exists(currentSegment) Then

                        chunkSize = 50 * 1024
                        readCount = 0
                        inputFile = File.Open(currentSegment, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                        readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))
                        inputFile.Close()

                        Try
                            File.Delete(currentSegment)
                        Catch
                        End Try

                        currentSegment = nextSegment
                        segmentIndex += 1
                        nextSegment = outputFile & (segmentIndex + 1).ToString & ".ts"
                        chunkSize = 50 * 1024
                        postData = "s=" & StreamSessionId & "&status=encode"
                        Dim finalRetries As Integer = 0
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        If readCount > 0 Then
                            postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                            postData &= "&filename=gxtmp" & (segmentIndex - 1).ToString & ".ts"
                            If firstChunk Then
                                postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype=" & fileType
                            End If
                            firstChunk = False
                            response = ""
                            Do While response = ""
                                Try
                                    response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                Catch ex As Exception
                                End Try
                                If InStr(response, "||") > 0 Then Exit Do
                                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                finalRetries += 1
                                response = ""
                                If finalRetries > 10 Then
                                    StreamAborted = True
                                    Exit Do
                                End If
                                Threading.Thread.Sleep(500)
                            Loop
                            If InStr(response, "||") <= 0 Then
                                StreamAborted = True
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    File.Delete(outputFile)
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Sub
                            End If
                        End If
                        If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                            Try
                                encoder.Kill()
                            Catch
                            End Try
                            Pause(1600)
                            Try
                                encoder.Kill()
                            Catch
                            End Try
                            Pause(1600)
                            Try
                                File.Delete(outputFile)
                            Catch
                            End Try
                            StreamAborted = True
                            Exit Sub
                        End If
                        startTime = Now

                        inputFile = File.Open(outputFile & ".m3u8", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ReDim buffer(Convert.ToInt32(inputFile.Length - 1))
                        chunkSize = 50 * 1024
                        readCount = 0
                        readCount = inputFile.Read(buffer, 0, Convert.ToInt32(inputFile.Length))

                        inputFile.Close()

                        postData = "s=" & StreamSessionId & "&status=encode"
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        If readCount > 0 Then
                            postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                            postData &= "&filename=gxtmp.m3u8"
                            If firstChunk Then
                                postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype=" & fileType
                            End If
                            firstChunk = False
                            finalRetries = 0
                            response = ""
                            Do While response = ""
                                Try
                                    response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                Catch ex As Exception
                                End Try
                                If InStr(response, "||") > 0 Then Exit Do
                                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                finalRetries += 1
                                response = ""
                                If finalRetries > 10 Then
                                    StreamAborted = True
                                    Exit Do
                                End If
                                Threading.Thread.Sleep(500)
                            Loop
                            If InStr(response, "||") <= 0 Then
                                StreamAborted = True
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    File.Delete(outputFile)
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' If the HLS path is left with the encoder still running, for example because the
                ' first segment never appeared, the encoder is killed and the stream marked
                ' aborted.
                Try
                    If Not encoder.HasExited Then
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            File.Delete(outputFile)
                        Catch
                        End Try
                        StreamAborted = True
                    End If
                Catch
                End Try
            Else
                ' Progressive outputs (mp4, flv, webm) wait for the output file the same way the
                ' HLS path waits for its first segment.
                For waitCount As Integer = 0 To 200
                    If File.Exists(outputFile) Then
                        Exit For
                    End If
                    Threading.Thread.Sleep(100)
                    If encoder.HasExited Then Exit For
                    If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            File.Delete(outputFile)
                        Catch
                        End Try
                        StreamAborted = True
                        Exit Sub
                    End If
                    startTime = Now
                Next
                Try
                    If File.Exists(outputFile) Then
                        ' The file is tailed while the encoder writes it. A 34 KiB (34816-byte)
                        ' chunk is read only when the file extends more than 40002 bytes past the
                        ' read position. A 100000-byte file read from 0 allows reads to 34816 and
                        ' 69632; then 69632 + 40002 exceeds the length and the loop waits.
                        inputFile = File.Open(outputFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        Do While Not encoder.HasExited
                            If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    File.Delete(outputFile)
                                Catch
                                End Try
                                StreamAborted = True
                                Exit Do
                            End If
                            startTime = Now
                            If streamPosition + 40002 < inputFile.Length Then
                                ' The oversized buffer is trimmed with ReDim Preserve to exactly
                                ' the bytes read, so the Base64 text covers only real data.
                                ReDim buffer(153605)
                                chunkSize = 34 * 1024
                                readCount = 0
                                If streamPosition + 40002 < inputFile.Length Then
                                    readCount = inputFile.Read(buffer, 0, Convert.ToInt32(chunkSize))
                                    streamPosition += readCount
                                    ReDim Preserve buffer(readCount - 1)
                                End If
                                ' A zero-byte read ends tailing early, and the drain loop below
                                ' takes over from the current position.
                                If readCount = 0 Then
                                    Exit Do
                                End If

                                postData = "s=" & StreamSessionId & "&status=encode"
                                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                If readCount > 0 Then
                                    ' flv payloads go in the streamdataflv field and all others in
                                    ' streamdata. These chunks carry no filename.
                                    If StreamType = "flv" Then
                                        postData &= "&streamdataflv=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                    Else
                                        postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                    End If
                                End If
                                ' Only the first chunk carries firstdata=1, len (always 0) and the
                                ' file type.
                                If firstChunk Then
                                    postData &= "&firstdata=1&len=" & totalLength.ToString & "&filetype=" & fileType
                                End If
                                firstChunk = False
                                Dim chunkRetries As Integer = 0
                                response = ""
                                Do While response = ""
                                    Try
                                        response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(response, "||") > 0 Then Exit Do
                                    client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                    chunkRetries += 1
                                    response = ""
                                    If chunkRetries > 10 Then
                                        StreamAborted = True
                                        Exit Do
                                    End If
                                    Threading.Thread.Sleep(500)
                                Loop
                                If InStr(response, "||") <= 0 Then
                                    StreamAborted = True
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        encoder.Kill()
                                    Catch
                                    End Try
                                    Pause(1600)
                                    Try
                                        File.Delete(outputFile)
                                    Catch
                                    End Try
                                    StreamAborted = True
                                    Exit Do
                                End If
                            End If
                            ' A 3 ms pause between polls keeps the loop from spinning while the
                            ' encoder catches up.
                            Threading.Thread.Sleep(3)
                        Loop
                    End If
                    ' After the encoder exits, the rest of the file is sent in chunks of up to 70
                    ' KiB (71680 bytes) until the read position reaches the file length.
                    If inputFile IsNot Nothing Then
                        Do While streamPosition < inputFile.Length
                            If StopStreaming OrElse AppState.ExitRequested OrElse StreamAborted OrElse Math.Abs(DateDiff(DateInterval.Second, startTime, Now)) > 5 Then
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    encoder.Kill()
                                Catch
                                End Try
                                Pause(1600)
                                Try
                                    File.Delete(outputFile)
                                    Exit Do
                                Catch
                                    Exit Do
                                End Try
                            End If
                            startTime = Now
                            ReDim buffer(153605)
                            chunkSize = 70 * 1024
                            readCount = 0
                            If streamPosition < inputFile.Length Then
                                readCount = inputFile.Read(buffer, 0, Convert.ToInt32(chunkSize))
                                streamPosition += readCount
                                ReDim Preserve buffer(readCount - 1)
                            End If

                            If readCount = 0 Then
                                Exit Do
                            End If

                            postData = "s=" & StreamSessionId & "&status=encode"
                            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                            If readCount > 0 Then
                                If StreamType = "flv" Then
                                    postData &= "&streamdataflv=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                Else
                                    postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                                End If
                            End If

                            ' On this path the first-chunk marker carries no len field.
                            If firstChunk Then
                                postData &= "&firstdata=1&filetype=" & fileType
                            End If
                            firstChunk = False
                            response = ""
                            Dim tailRetries As Integer = 0
                            Do While response = ""
                                Try
                                    response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                                Catch ex As Exception
                                End Try
                                If InStr(response, "||") > 0 Then
                                    Exit Do
                                End If
                                client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                                tailRetries += 1
                                response = ""
                                ' A chunk still failing after its retries sets StreamAborted. If
                                ' data remains, the next pass's check deletes the output and
                                ' leaves the loop.
                                If tailRetries > 10 Then
                                    StreamAborted = True
                                    Exit Do
                                End If
                                Threading.Thread.Sleep(500)
                            Loop
                            Threading.Thread.Sleep(3)
                        Loop


                        ReDim buffer(50 * 1024)
                        Dim marker(0 To 5) As Byte
                        marker(0) = 1
                        marker(1) = 255
                        marker(2) = 3
                        marker(3) = 253
                        marker(4) = 5
                        marker(5) = 254
                        Dim fillIndex As Integer = -1
                        Dim markerIndex As Integer = 0
                        Do While fillIndex < UBound(buffer)
                            For markerIndex = 0 To UBound(marker)
                                fillIndex += 1
                                If fillIndex > UBound(buffer) Then
                                    Exit For
                                End If
                                buffer(fillIndex) = marker(markerIndex)
                            Next
                        Loop
                        postData = "s=" & StreamSessionId & "&status=encode"
                        If StreamType = "flv" Then
                            postData &= "&streamdataflv=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                        Else
                            postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                        End If
                        postData &= "&lastdata=1"
                        postData = "s=" & StreamSessionId & "&status=encode"
                        client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                        ' A final 11-byte buffer named complete.txt is sent after the data, with
                        ' the usual retries.
                        ReDim buffer(10)
                        postData &= "&streamdata=" & StringHelper.UrlEncode(Convert.ToBase64String(buffer))
                        postData &= "&filename=complete.txt"
                        Dim completeRetries As Integer = 0
                        response = ""
                        Do While response = ""
                            Try
                                response = client.UploadString("https://publish-host.example/PublishStream.aspx", postData)
                            Catch ex As Exception
                            End Try
                            If InStr(response, "||") > 0 Then Exit Do
                            client.Headers.Item("Content-Type") = "application/x-www-form-urlencoded"
                            completeRetries += 1
                            response = ""
                            If completeRetries > 10 Then
                                StreamAborted = True
                                Exit Do
                            End If
                            Threading.Thread.Sleep(500)
                        Loop

                        response = ""
                    End If
                Catch
                End Try

                ' The output handle is closed even when tailing failed, so the encoder output can
                ' be deleted afterwards.
                If inputFile IsNot Nothing Then
                    Try
                        inputFile.Close()
                    Catch
                    End Try
                End If

                ' An encoder still running at this point is killed and its output deleted. Unlike
                ' the HLS path, this does not set StreamAborted.
                Try
                    If Not encoder.HasExited Then
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            encoder.Kill()
                        Catch
                        End Try
                        Pause(1600)
                        Try
                            File.Delete(outputFile)
                        Catch
                        End Try
                    End If
                Catch
                End Try

                client.Dispose()
                client = Nothing
            End If
        End If
    End Sub

    Private Shared Function EncodeUrlArgument(url As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In url
            If c = """"c OrElse c = "\"c OrElse AscW(c) <= 32 Then
                sb.Append("%" & AscW(c).ToString("X2"))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function
End Class
