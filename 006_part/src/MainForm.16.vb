' Turns one media source into a series of HTTP form posts to a publishing endpoint, picking the
' route from the ProfileHasHDVideo mode string. Comic archives and PDFs become one image per page,
' a single picture is resized and sent once, and any other source is probed and re-encoded by an
' external encoder whose output is uploaded while it is still being written. Each post carries the
' session id, a base64 payload and a file name, and it counts as accepted only when the reply
' contains "||". Between steps the routine checks the shared CloseThreadNow, AppPaths.DemoMode and
' threadCloseFlag values against a five-second heartbeat. On a stop or a failed upload it kills
' its child process and sets threadCloseFlag, so callers can see that the work ended.
' VideoFileToLoad is both the input and, for http sources, rewritten in place.
Imports System.Net
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

#Region "Handle video to profile"


    ''' <summary>
    ''' Takes no arguments and returns nothing. It reads ProfileHasHDVideo, VideoFileToLoad,
    ''' ProfileSessionID, EncodeQuality and the stop flags, and its results are the posts made, the
    ''' temp files it leaves or removes, and threadCloseFlag. Every post uses the same retry
    ''' pattern. UploadString exceptions are swallowed and a reply without "||" counts as a failure.
    ''' On the eleventh failure in a row the step gives up, after up to ten half-second sleeps.
    ''' </summary>
    Private Sub ProcessAndUploadMedia()
        Dim contentLength As Long
        Dim downloaded As Long
        ' Heartbeat for the stop checks. A check passes only if no more than about five seconds
        ' have passed since the last passing check, and then it resets this value. Any work
        ' between two checks that runs longer ends the routine as though a stop had been
        ' requested, and that includes a slow run of upload retries.
        Dim dCreated As Date = Now()
        Dim o As IO.FileStream = Nothing
        Dim s As String = ""
        ' Nothing changes this after setup, so every "len=" field the routine sends carries 0.
        Dim offset As Long = 0
        Dim st As String
        Dim chunkSize As Long
        ' Holds the byte count from the most recent FileStream.Read. The posts add the payload and
        ' file name only when this is above zero.
        Dim read As Integer = 3000
        ' Byte offset already sent from the encoder's growing output file in the progressive
        ' mp4/webm/flv path. It advances by each read's count and also decides when the final
        ' drain loop stops.
        Dim position As Integer = 0
        Dim b As Byte()
        ' Probe results shared by the parsing and scaling code. Slot 0 is the sample aspect ratio
        ' (default 1), slot 1 is the frame rate (default 0), slot 2 is set to 1 for DTS or AC3
        ' audio, and slots 3 and 4 hold the parsed width and height.
        Dim videoDataLoop(4) As Double
        videoDataLoop(0) = 1
        videoDataLoop(1) = 0
        videoDataLoop(2) = 0

        ' A single WebClient carries every post in this routine. The Content-Type header is set
        ' again before each new post and before each retry.
        Dim client As New WebClient

        ' Comic mode: the archive in VideoFileToLoad is unpacked, its images are sorted into page
        ' order, and each page is scaled to fit 1920x1080 and posted one at a time after a first
        ' post that announces the page count.
        If ProfileHasHDVideo = "comic" Then

            ' The folder must exist before the tree delete. The delete removes the folder itself,
            ' which is why the same existence check runs again before extraction.
            If Not System.IO.Directory.Exists(GetTempDirectory() & "Unzipped7-Zip") Then
                EnsureDirectory(GetTempDirectory() & "Unzipped7-Zip")
            End If

            ' Remove files from zip folder
            DeleteDirectoryTree(GetTempDirectory() & "Unzipped7-Zip")

            If Not System.IO.Directory.Exists(GetTempDirectory() & "Unzipped7-Zip") Then
                EnsureDirectory(GetTempDirectory() & "Unzipped7-Zip")
            End If
            ExtractArchive(VideoFileToLoad, GetTempDirectory() & "Unzipped7-Zip")

            ' Asks only for jpg, jpeg and png names. An archive with none of them sets
            ' threadCloseFlag and returns before any post is made.
            Dim files As String() = FindMediaFiles(GetTempDirectory() & "Unzipped7-Zip", "*.*",
                        "*.jpg;*.jpeg;*.png", True, False)
            If UBound(files) < 0 Then
                threadCloseFlag = True
                Exit Sub
            End If

            ' The default string sort puts full paths in character order, not numeric order. For
            ' example "page10.jpg" comes before "page2.jpg", and folder names inside the archive
            ' also affect the result.
            System.Array.Sort(files)
            ' The page count is sent as one byte per decimal digit. For example, 12 pages give
            ' "12" and b = {1, 2}, which is base64-encoded as the gxtmp.pages payload. The PDF
            ' mode instead sends the count as text followed by a line break.
            Dim files1 As String = (UBound(files) + 1).ToString

            ReDim b(Len(files1) - 1)

            Dim i As Integer
            For i = 1 To Len(files1)

                b(i - 1) = CByte(Val(Mid(files1, i, 1)))
            Next i

            ' Only files are deleted from the segmented folder, not subfolders. This keeps earlier
            ' gxtmp page files from mixing with this run's pages.
            If Not System.IO.Directory.Exists(IO.Path.GetTempPath & "gxonlinesegmented") Then
                EnsureDirectory(IO.Path.GetTempPath & "gxonlinesegmented")
            End If
            For Each file As String In System.IO.Directory.GetFiles(IO.Path.GetTempPath & "gxonlinesegmented")
                System.IO.File.Delete(file)
            Next

            ' The first post names gxtmp.pages, marks itself with firstdata=1, sends len=0 and
            ' leaves filetype empty. Later page posts carry none of these extra fields.
            st = "s=" & ProfileSessionID & "&status=encode"
            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
            st = st & "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
            st = st & "&filename=gxtmp.pages"
            st = st & "&firstdata=1&len=" & offset.ToString & "&filetype="

            ' Retry loop. Each failed attempt resets s to an empty string so the loop repeats.
            ' Success leaves s holding the reply and leaves the loop.
            Dim errTries As Integer = 0
            s = ""
            While s = ""
                Try
                    s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                Catch ex As Exception
                End Try
                ' The reply counts as accepted only if it contains "||" somewhere. An empty string
                ' from a swallowed exception fails this test the same way a server error text
                ' does.
                If InStr(s, "||") <= 0 Then
                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                    errTries += 1
                    s = ""
                    ' errTries reaches 11 on the eleventh failure, so the post has been tried
                    ' eleven times with ten 500 ms sleeps in between before the routine gives up
                    ' and sets threadCloseFlag.
                    If errTries > 10 Then
                        threadCloseFlag = True
                        Exit Sub
                    Else
                        Threading.Thread.Sleep(500)
                    End If
                Else
                    Exit While
                End If
            End While

            ' Any exception in this loop, such as an unreadable image, ends the page uploads
            ' and sets threadCloseFlag.
            Try
                ' The stop check runs once per page, before decoding. Decoding, scaling, encoding
                ' and uploading one page must all finish within the five-second heartbeat, or the
                ' next page's check ends the run.
                For fileIndex As Integer = 1 To UBound(files) + 1
                    If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                        dCreated = Now()
                    Else
                        threadCloseFlag = True
                        Exit Sub
                    End If

                    ' The Bitmap is built from the extracted file. Any unreadable image throws
                    ' into the catch below and stops the remaining pages.
                    Dim b1 As Bitmap = New Bitmap(files(fileIndex - 1))
                    Dim wratio As Double

                    ' Fits the image into a 1920x1080 box without changing its shape, scaling
                    ' small images up as well. For example, 1000x2000 gives 1.92 at first, but the
                    ' height would be 3840, so the ratio becomes 1080/2000 = 0.54, which yields
                    ' 540x1080. An image of 4000x2000 gives 0.48 and 1920x960.
                    wratio = 1920 / b1.Width
                    If (b1.Height * wratio) > 1080 Then
                        wratio = 1080 / b1.Height
                    End If

                    ' Convert.ToInt32 rounds the scaled sizes to the nearest whole pixel (ties go
                    ' to even). The same rounded sizes are used again for the target rectangle, so
                    ' the drawing fills the new bitmap exactly.
                    Dim b2 As Bitmap = New Bitmap(Convert.ToInt32(b1.Width * wratio), Convert.ToInt32(b1.Height * wratio))
                    Dim g2 As Graphics = Graphics.FromImage(b2)

                    ' These high-quality settings affect how DrawImage resamples the source into
                    ' the smaller or larger target.
                    g2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    g2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    g2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    g2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    g2.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                    g2.DrawImage(b1, New Rectangle(0, 0, Convert.ToInt32(b1.Width * wratio), Convert.ToInt32(b1.Height * wratio)))


                    ' The source Bitmap is released first because a Bitmap opened from a file
                    ' keeps that file open until it is disposed.
                    b1.Dispose()
                    b1 = Nothing


                    ' Written into the segmented folder as gxtmp<n>.png, where n is the 1-based
                    ' page number, using the JPEG encoder. The same name is reported as filename
                    ' in the post.
                    b2.Save(IO.Path.GetTempPath & "gxonlinesegmented\gxtmp" & fileIndex.ToString & ".png", Imaging.ImageFormat.Jpeg)
                    g2.Dispose()
                    g2 = Nothing
                    b2.Dispose()
                    b2 = Nothing

                    ' The whole encoded page is read back with one Read into a buffer sized to the
                    ' file length. The full page is held in memory and grows by about a third when
                    ' converted to base64.
                    o = IO.File.Open(IO.Path.GetTempPath & "gxonlinesegmented\gxtmp" & fileIndex.ToString & ".png", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    ReDim b(Convert.ToInt32(o.Length - 1))

                    read = o.Read(b, 0, Convert.ToInt32(o.Length))
                    o.Close()

                    ' Page posts carry only the session, status, payload and file name. The
                    ' first-post markers were already sent with the page count.
                    st = "s=" & ProfileSessionID & "&status=encode"
                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                    If read > 0 Then
                        st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
                        st = st & "&filename=gxtmp" & fileIndex.ToString & ".png"
                    End If

                    ' The failure count starts again for each page, so every page gets its own
                    ' eleven attempts.
                    errTries = 0
                    s = ""
                    While s = ""

                        Try
                            s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                        Catch ex As Exception
                        End Try
                        If InStr(s, "||") <= 0 Then
                            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                            errTries += 1
                            s = ""
                            If errTries > 10 Then
                                threadCloseFlag = True
                                Exit Sub
                            Else
                                Threading.Thread.Sleep(500)
                            End If
                        Else
                            Exit While
                        End If
                    End While

                Next
            Catch ex As Exception
                threadCloseFlag = True
            End Try

        ElseIf ProfileHasHDVideo = "pdf" Then

            ' PDF mode: the page count is posted first, then Ghostscript renders every page to a
            ' numbered PNG, and the pages are posted in order as they appear. A count of zero
            ' returns at once, before any file is written or any post is made.
            Dim pagecount As Integer = GetPdfPageCount(VideoFileToLoad)
            If pagecount = 0 Then Exit Sub

            ' The count file contains the page count as text plus a line break. It is read back
            ' and uploaded after the renderer starts, then deleted.
            Dim pageFile As IO.StreamWriter = IO.File.CreateText(IO.Path.GetTempPath & "gxtmp.pages")
            pageFile.WriteLine(pagecount.ToString)

            ' Close the stream.
            pageFile.Close()
            Dim newProcess As New Process
            newProcess.StartInfo.CreateNoWindow = True
            newProcess.StartInfo.UseShellExecute = False
            newProcess.StartInfo.RedirectStandardOutput = True

            ' Runs with the player folder as its working directory and without a window. Only the
            ' executable path below decides which renderer starts.
            newProcess.StartInfo.WorkingDirectory = AppPaths.PlayerPath

            If Not System.IO.Directory.Exists(IO.Path.GetTempPath & "gxonlinesegmented") Then
                EnsureDirectory(IO.Path.GetTempPath & "gxonlinesegmented")
            End If
            For Each oldFile As String In System.IO.Directory.GetFiles(IO.Path.GetTempPath & "gxonlinesegmented")
                System.IO.File.Delete(oldFile)
            Next

            ' Expects the 32-bit Ghostscript console program under the Program Files folder. If it
            ' is missing, Start throws into the catch below and no pages are posted.
            newProcess.StartInfo.FileName = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "gs\gs\bin\gswin32c.exe")
            ' Renders pages 1 through pagecount at 160 dpi as 24-bit PNG with anti-aliased text
            ' and graphics. The %d in the output name numbers files from 1, which matches the
            ' 1-based page loop below.
            newProcess.StartInfo.Arguments = "-dNOPAUSE -dQUIET -dGraphicsAlphaBits=4" & " -dTextAlphaBits=4" & " -dFirstPage=" & (1).ToString & " -dLastPage=" & pagecount.ToString & " -sDEVICE=png16m -r160x160" & " -o " & ControlChars.Quote & IO.Path.GetTempPath & "gxonlinesegmented\gxtmp%d.png" & ControlChars.Quote & " " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote

            Try

                ' The folder is cleared again right before the renderer starts. This way any
                ' gxtmp<n>.png found during the wait loop can only be this run's output.
                Dim files As String() = System.IO.Directory.GetFiles(IO.Path.GetTempPath & "gxonlinesegmented")
                Dim file As String
                For Each file In files

                    System.IO.File.Delete(file)
                Next
                ' The renderer runs alongside the count upload that follows, so pages may already
                ' be appearing while that post is retried.
                newProcess.Start()

                o = IO.File.Open(IO.Path.GetTempPath & "gxtmp.pages", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ReDim b(Convert.ToInt32(o.Length - 1))

                read = o.Read(b, 0, Convert.ToInt32(o.Length))
                o.Close()
                System.IO.File.Delete(IO.Path.GetTempPath & "gxtmp.pages")
                st = "s=" & ProfileSessionID & "&status=encode"
                client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                If read > 0 Then
                    st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                    st &= "&filename=gxtmp.pages"
                End If

                st = st & "&firstdata=1&len=" & offset.ToString & "&filetype="

                Dim errTries As Integer = 0
                s = ""
                While s = ""
                    Try
                        s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                    Catch ex As Exception
                    End Try
                    If InStr(s, "||") <= 0 Then
                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                        errTries += 1
                        s = ""
                        ' Giving up on the count post also kills the renderer, so it does not keep
                        ' writing pages that will never be sent.
                        If errTries > 10 Then
                            Try

                                newProcess.Kill()
                            Catch ex As Exception

                            End Try
                            threadCloseFlag = True
                            Exit Sub
                        Else
                            Threading.Thread.Sleep(500)
                        End If
                    Else
                        Exit While
                    End If
                End While

                ' Posts page files in number order, waiting for each one to be created. The page
                ' numbers match the renderer's %d naming.
                For iData As Integer = 1 To pagecount
                    ' Polls every 50 ms until the page file exists. The heartbeat is only checked
                    ' here, not refreshed, so a page that takes more than about five seconds to
                    ' appear ends the run and kills the renderer.
                    While Not System.IO.File.Exists(IO.Path.GetTempPath & "gxonlinesegmented\gxtmp" & iData.ToString & ".png")
                        If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                        Else
                            Try

                                newProcess.Kill()
                            Catch ex As Exception

                            End Try
                            threadCloseFlag = True
                            Exit Sub
                        End If
                        System.Threading.Thread.Sleep(50)
                    End While
                    ' After the file appears, the heartbeat check passes and resets, which starts
                    ' a fresh five-second window for reading and uploading this page.
                    If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                        dCreated = Now()
                    Else
                        Try

                            newProcess.Kill()
                        Catch ex As Exception

                        End Try
                        threadCloseFlag = True
                        Exit Sub
                    End If

                    ' The code checks only that the file name exists, not that the file is
                    ' complete. The 500 ms pause gives the renderer time to finish writing before
                    ' the bytes are read.
                    System.Threading.Thread.Sleep(500)
                    ' Opened with FileShare.ReadWrite so the read does not clash with the renderer
                    ' still holding the file.
                    o = IO.File.Open(IO.Path.GetTempPath & "gxonlinesegmented\gxtmp" & iData.ToString & ".png", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    ReDim b(Convert.ToInt32(o.Length - 1))
                    read = o.Read(b, 0, Convert.ToInt32(o.Length))

                    o.Close()
                    st = "s=" & ProfileSessionID & "&status=encode"
                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                    If read > 0 Then
                        st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
                        st &= "&filename=gxtmp" & iData.ToString & ".png"
                    End If

                    errTries = 0
                    s = ""
                    While s = ""

                        Try
                            s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                        Catch ex As Exception
                        End Try
                        If InStr(s, "||") <= 0 Then
                            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                            errTries += 1
                            s = ""
                            If errTries > 10 Then
                                Try

                                    newProcess.Kill()
                                Catch ex As Exception

                                End Try
                                threadCloseFlag = True
                                Exit Sub
                            Else
                                Threading.Thread.Sleep(500)
                            End If
                        Else
                            Exit While
                        End If
                    End While


                Next


            Catch ex As Exception
            End Try

            ' Ends the renderer whether all pages were posted or the loop left early. The
            ' exception it throws when the process has already exited is ignored.
            Try

                newProcess.Kill()
            Catch ex As Exception

            End Try


        ElseIf ProfileHasHDVideo = "picture" Then

            ' Picture mode: one image is scaled to fit 1920x1080, encoded as JPEG, read back,
            ' deleted and posted once as gxtmp.jpg. Every exception in this branch is swallowed.
            Try
                Dim b1 As Bitmap = New Bitmap(VideoFileToLoad)
                Dim wratio As Double

                ' Uses the same 1920x1080 fit as the comic pages. For example, 3000x4000 gives
                ' 0.64 at first, but the height would be 2560, so the ratio becomes 0.27, giving
                ' 810x1080.
                wratio = 1920 / b1.Width
                If (b1.Height * wratio) > 1080 Then
                    wratio = 1080 / b1.Height
                End If

                Dim b2 As Bitmap = New Bitmap(Convert.ToInt32(b1.Width * wratio), Convert.ToInt32(b1.Height * wratio))
                Dim g2 As Graphics = Graphics.FromImage(b2)

                g2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g2.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                g2.DrawImage(b1, New Rectangle(0, 0, Convert.ToInt32(b1.Width * wratio), Convert.ToInt32(b1.Height * wratio)))


                b1.Dispose()
                b1 = Nothing


                b2.Save(IO.Path.GetTempPath & "gxtmp.jpg", Imaging.ImageFormat.Jpeg)
                g2.Dispose()
                g2 = Nothing
                b2.Dispose()
                b2 = Nothing

                ' Read back in full and then deleted, so the temp JPEG does not outlive this call.
                o = IO.File.Open(IO.Path.GetTempPath & "gxtmp.jpg", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ReDim b(Convert.ToInt32(o.Length - 1))

                read = o.Read(b, 0, Convert.ToInt32(o.Length))
                o.Close()
                System.IO.File.Delete(IO.Path.GetTempPath & "gxtmp.jpg")

                Dim errTries As Integer = 0
                s = ""
                st = "s=" & ProfileSessionID & "&status=encode"
                Dim bDummy As Byte() = New Byte(5) {}
                client.Headers("Content-Type") = "application/x-www-form-urlencoded"

                st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(bDummy))

                st = st & "&filename=dummy.jpg"

                st = st & "&firstdata=1&len=" & offset.ToString & "&filetype="

                errTries = 0
                s = ""
                ' This is the post actually sent: the real image, named gxtmp.jpg, with
                ' firstdata=1 and len=0, all in a single request.
                st = "s=" & ProfileSessionID & "&status=encode"
                client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                If read > 0 Then
                    st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                    st = st & "&filename=gxtmp.jpg"
                End If

                st = st & "&firstdata=1&len=" & offset.ToString & "&filetype="

                While s = ""
                    Try
                        s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                    Catch ex As Exception
                    End Try
                    If InStr(s, "||") <= 0 Then
                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                        errTries += 1
                        s = ""
                        ' After eleven failures the flag is set and only the loop is left. This is
                        ' the last step of the branch, so the routine then ends normally.
                        If errTries > 10 Then
                            threadCloseFlag = True
                            Exit While
                        Else
                            Threading.Thread.Sleep(500)
                        End If
                    Else
                        Exit While
                    End If
                End While
            Catch ex As Exception
            End Try


        Else
            ' Audio/video mode: a probe run reads the stream facts from the encoder's error
            ' output, the output size and encoder options are derived from them, and the encoded
            ' output is posted while it grows, either as HLS segments or as consecutive chunks of
            ' one file.
            Dim ourProcess As New Process


            ' An http source with a query string gets a fixed fragment suffix appended. The later
            ' probe and encode both use the changed string.
            If InStr(LCase(VideoFileToLoad), "http://") > 0 And InStr(VideoFileToLoad, "?") > 1 Then
                VideoFileToLoad &= "#XsZZfQ__WiiPFD.anx"
            End If
            ' Spaces in an http source are replaced with %20 before it is used as a request URL
            ' and as an encoder argument.
            If InStr(LCase(VideoFileToLoad), "http://") > 0 Then
                VideoFileToLoad = Replace(VideoFileToLoad, " ", "%20")
            End If

            If InStr(LCase(VideoFileToLoad), "http://") > 0 Then
                Dim response As WebResponse = Nothing
                Try
                    Dim server As WebRequest = WebRequest.Create(VideoFileToLoad)
                    If TypeOf server Is HttpWebRequest Then
                        'This is some contact info for the download provider
                        CType(server, HttpWebRequest).UserAgent = "RalveRix"
                    End If
                    response = server.GetResponse
                    If TypeOf response Is HttpWebResponse Then
                        Dim dModified As Date = CType(response, HttpWebResponse).LastModified
                        ' HttpWebResponse reports -1 when the server sends no length header, and
                        ' -1 also passes the size test below. An unknown-length response is
                        ' therefore read as text too.
                        contentLength = CType(response, HttpWebResponse).ContentLength()
                    End If
                    If contentLength < 307200 Then
                        Dim s1 As IO.Stream

                        s1 = response.GetResponseStream()
                        Dim br As New IO.BinaryReader(s1)
                        Dim s2 As IO.Stream = IO.File.Create(GetTempDirectory() & "TempVideo.txt")
                        Dim b2 As Byte()
                        ' Setting contentLength to 2049 keeps the second size test below true, no
                        ' matter what length the server reported.
                        contentLength = 2048 + 1

                        ' downloaded starts at 0, so this body runs once: up to 65536 bytes are
                        ' read and downloaded becomes 65536, which ends the loop. At most the
                        ' first 64 KiB of the response is saved to TempVideo.txt.
                        While (downloaded + 1) < 1024
                            b2 = br.ReadBytes(65536)
                            downloaded = downloaded + 65536
                            s2.Write(b2, 0, UBound(b2) + 1)

                        End While
                        s2.Flush()
                        s2.Close()
                        Dim p2 As String = GetTempDirectory() & "TempVideo.txt"


                        If contentLength < 307200 Then
                            Dim sData As IO.StreamReader = IO.File.OpenText(p2)
                            s = sData.ReadToEnd()
                            sData.Close()
                            ' Line feeds become carriage returns, so the URL ends at the first
                            ' line break of any style.
                            s = Replace(s, vbLf, vbCr)

                            Dim iPos As Integer
                            Dim iPos2 As Integer
                            iPos = InStr(LCase(s), "http://")
                            If iPos > 0 Then
                                iPos2 = InStr(iPos, s, vbCr)
                                If iPos2 <= 1 Then
                                    iPos2 = Len(s)
                                Else
                                    iPos2 -= 1
                                End If

                                VideoFileToLoad = Mid(s, iPos, (iPos2 - iPos) + 1)
                                ' The extracted URL gets the same fragment suffix and space
                                ' rewrite as the original. Double quotes and backslashes are also
                                ' percent-encoded so the URL stays one quoted encoder argument.
                                If InStr(LCase(VideoFileToLoad), "http://") > 0 And InStr(VideoFileToLoad, "?") > 1 Then
                                    VideoFileToLoad &= "#XsZZfQ__WiiPFD.anx"
                                End If
                                If InStr(LCase(VideoFileToLoad), "http://") > 0 Then
                                    VideoFileToLoad = Replace(VideoFileToLoad, " ", "%20")
                                    VideoFileToLoad = Replace(VideoFileToLoad, ControlChars.Quote, "%22")
                                    VideoFileToLoad = Replace(VideoFileToLoad, "\", "%5C")
                                End If

                            End If

                        End If
                    End If

                Catch ex As Exception
                Finally
                    ' The response is closed on every path, including after a swallowed request or
                    ' parse error.
                    If response IsNot Nothing Then response.Close()
                End Try
            End If


            ' The probe run encodes at most three seconds of the source to tmp.mp4. Only its error
            ' output is used below, where the encoder prints the input's stream details.
            ourProcess.StartInfo.FileName = "ffmpeg.exe"
            ourProcess.StartInfo.WorkingDirectory = AppPaths.PlayerPath
            ourProcess.StartInfo.Arguments = "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & " -t 3 -y " & ControlChars.Quote & IO.Path.GetTempPath & "tmp.mp4" & ControlChars.Quote
            Dim vf As String = ""
            Dim capMode As String = "desktop"
            Dim fps As String = "10"
            ' "gdigrab" is ffmpeg's Windows screen-capture input. If a top-level window title
            ' exactly matches AppPaths.videoCheckWndListName, the probe captures that window by
            ' title; otherwise it captures the desktop.
            If VideoFileToLoad = "gdigrab" Then
                Dim windowList As New ArrayList
                windowList = AppPaths.GetTopLevelWindows()

                For Each window As String In windowList
                    If window = AppPaths.videoCheckWndListName Then
                        capMode = "title=" & ControlChars.Quote & AppPaths.videoCheckWndListName & ControlChars.Quote
                        Exit For
                    End If
                Next
                ' Replaces the quoted input argument with a format switch and the capture target,
                ' giving for example -f gdigrab -i desktop.
                ourProcess.StartInfo.Arguments = Replace(ourProcess.StartInfo.Arguments, "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote, "-f " & VideoFileToLoad & " -i " & capMode)

            End If
            ourProcess.StartInfo.UseShellExecute = False
            ourProcess.StartInfo.RedirectStandardOutput = True
            ourProcess.StartInfo.CreateNoWindow = True
            ourProcess.StartInfo.RedirectStandardError = True
            WriteLog(ourProcess.StartInfo.FileName & " " & ourProcess.StartInfo.Arguments)
            Dim HasVideoMPEG_TS As Boolean = False
            Dim videoWidth As Integer = 0
            Dim videoHeight As Integer = 0

            ' A source containing "|" skips the probe entirely. Width and height then stay 0,
            ' which sends it down the audio-only path below.
            If InStr(VideoFileToLoad, "|") <= 0 Then
                Dim l1 As String = ""

                Try
                    ourProcess.Start()
                    Try

                        ' Error output is read to the end before WaitForExit, so the child cannot
                        ' stall on a full pipe while this code waits for it to exit. Failures are
                        ' swallowed and leave l1 empty.
                        l1 = ourProcess.StandardError.ReadToEnd
                        ourProcess.WaitForExit()
                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try

                ' MPEG-TS input fetched over http is flagged, and the encode later seeks 6 seconds
                ' into the input.
                If InStr(LCase(l1), "mpegts ") > 0 AndAlso InStr(LCase(VideoFileToLoad), "http://") = 1 Then
                    HasVideoMPEG_TS = True
                End If

                ' Finds the frame size after "video: " by trying each "x" in turn. In "Video: h264
                ' (High), yuv420p, 1280x720, 25 fps", the first x is the one in 1280x720, so the
                ' width comes from the digits back to the preceding space and the height from the
                ' digits up to the next space or comma.
                If InStr(LCase(l1), "video: ") > 1 Then
                    Dim i As Integer = InStr(LCase(l1), "video: ") + 1
                    i = InStr(i, LCase(l1), "x")
                    While i > 0
                        If i > 7 Then
                            Try


                                ' Looks at most six characters back from the x for a space. For
                                ' "1280x" the space is found 5 back, i2 moves to the "1", and Mid
                                ' takes 4 characters, "1280".
                                For i2 As Integer = i To (i - 6) Step -1
                                    If Mid(l1, i2, 1) = " " Then
                                        i2 += 1

                                        videoWidth = Int32.Parse(Mid(l1, i2, i - i2))
                                        ' Looks up to six characters forward for a space or comma.
                                        ' For "x720," the comma is 4 ahead, i moves past the x,
                                        ' and Mid takes 3 characters, "720". The jump leaves both
                                        ' loops once a full size is read.
                                        For l As Integer = i To i + 6
                                            If Mid(l1, l, 1) = " " Or Mid(l1, l, 1) = "," Then
                                                i += 1
                                                videoHeight = Int32.Parse(Mid(l1, i, l - i))
                                                GoTo line100
                                            End If
                                        Next
                                        Exit For
                                    End If
                                Next
                            Catch
                            End Try
                            ' An x that is not part of a size, such as one inside a codec name,
                            ' makes Int32.Parse throw. The catch then moves the search on to the
                            ' next x.
                            i = InStr(i + 1, LCase(l1), "x")
                        End If
                    End While
line100:
                End If
                ' No parsed height means no usable picture. Zeroing the width makes the rest of
                ' the code treat the source as audio-only.
                If videoHeight = 0 Then


                    videoWidth = 0
                End If
                videoDataLoop(3) = videoWidth
                videoDataLoop(4) = videoHeight
                ' Reads the sample aspect ratio from a token such as "[SAR 16:15 DAR 4:3]". The
                ' text between the first space after "SAR" and the next space gives "16:15", and
                ' slot 0 becomes 16/15, about 1.067. The "0" prefix turns an empty side into 0.
                If InStr(l1, "[SAR ") > 3 Then
                    Dim iz As Integer
                    iz = InStr(l1, "[SAR ") + 1
                    iz = InStr(iz, l1, " ")
                    If iz < 1 Then
                    Else
                        iz += 1
                        While Mid(l1, iz, 1) = " "
                            iz += 1
                        End While
                        Dim iz2 As Integer = InStr(iz, l1, " ")
                        If iz2 > iz Then
                            Dim sts As String = Mid(l1, iz, iz2 - iz)
                            If InStr(sts, ":") > 0 Then
                                Dim sts2() As String = Split(sts, ":")
                                videoDataLoop(0) = CDbl("0" & sts2(0)) / CDbl("0" & sts2(1))
                            End If
                        End If
                    End If
                End If


                ' Takes the number just before " fps,". For ", 29.97 fps," it steps back over
                ' spaces to the last digit, then back to the preceding space, and parses "29.97"
                ' with CDbl into slot 1.
                If InStr(l1, " fps,") > 3 Then
                    Dim iz As Integer
                    iz = InStr(l1, " fps,") - 1
                    While Mid(l1, iz, 1) = " "
                        iz -= 1
                    End While
                    Dim iz2 As Integer
                    iz2 = iz + 1
                    While Mid(l1, iz, 1) <> " "
                        iz -= 1
                    End While
                    iz += 1

                    Try
                        Dim videoFPS As Double = CDbl(Mid(l1, iz, (iz2 - iz)))
                        videoDataLoop(1) = videoFPS
                    Catch ex As Exception

                    End Try
                ElseIf InStr(l1, " tbr,") > 3 Then
                    Dim iz As Integer
                    ' When no fps value is printed, the tbr rate is parsed the same way as a
                    ' fallback.
                    iz = InStr(l1, " tbr,") - 1
                    While Mid(l1, iz, 1) = " "
                        iz -= 1
                    End While
                    Dim iz2 As Integer
                    iz2 = iz + 1
                    While Mid(l1, iz, 1) <> " "
                        iz -= 1
                    End While
                    iz += 1

                    Try
                        Dim videoFPS As Double = CDbl(Mid(l1, iz, (iz2 - iz)))
                        videoDataLoop(1) = videoFPS
                    Catch ex As Exception

                    End Try

                End If
                ' Marks DTS or AC3 audio in slot 2.
                If InStr(LCase(l1), "audio: dts") > 0 OrElse InStr(LCase(l1), "audio: ac3") > 0 Then
                    videoDataLoop(2) = 1
                End If

            End If
            ' This second process is the real encode. Its program comes from avconv and its
            ' arguments are built below from the probe results.
            Dim MyVideoFileProcess As New Process

            MyVideoFileProcess.StartInfo.FileName = avconv
            MyVideoFileProcess.StartInfo.WorkingDirectory = AppPaths.PlayerPath
            Dim keyframes As Integer = 60
            Dim VersionComm As String = " -r 30"
            VersionComm = ""


            ' Corrects the height for the sample aspect ratio, then fits the frame into a 640x480
            ' box. For example, 720x576 with SAR 16:15 gives a height of 540, then a scale of
            ' 640/720 = 0.889, which yields 640x480. A 1920x1080 source gives 640x360.
            If videoWidth > 0 Then
                If videoDataLoop(0) <> 0 Then

                    videoHeight = Convert.ToInt32(videoHeight / videoDataLoop(0))
                End If
                Dim vz4 As Double = 640 / videoWidth
                If videoHeight * vz4 > 480 Then
                    vz4 = 480 / videoHeight
                End If

                ' For screen capture the monitor's real bounds replace the probed size, and the
                ' box becomes 1280x720. A 1920x1080 monitor gives 2/3 and 1280x720. The 720.1
                ' limit lets an exact 720 pass despite floating-point rounding.
                If VideoFileToLoad = "gdigrab" Then
                    videoWidth = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Width
                    videoHeight = MonitorList.Forms2(DisplaySettings.MonitorIndex).Bounds.Height
                    vz4 = 1280 / videoWidth
                    If videoHeight * vz4 > 720.1 Then
                        vz4 = 720 / videoHeight
                    End If
                    ' Portrait monitors put the long side into 1280. For 1080x1920, the landscape
                    ' fit gives 0.375, then this step uses 1280/1920 = 0.667, and since 1080 ×
                    ' 0.667 = 720 is within the limit, the output is 720x1280.
                    If videoHeight > videoWidth Then
                        vf = ""
                        vz4 = 1280 / videoHeight
                        If videoWidth * vz4 > 720.1 Then
                            vz4 = 720 / videoWidth
                        End If
                    End If
                End If

                videoWidth = Convert.ToInt32(videoWidth * vz4)
                videoHeight = Convert.ToInt32(videoHeight * vz4)

                ' Odd sizes are reduced by one to reach an even number, which yuv420p output
                ' requires. For example, a scaled width of 427 becomes 426. An odd n fails this
                ' test because n/2 ends in .5 while the converted value is a whole number.
                While Convert.ToInt32(videoWidth / 2) <> videoWidth / 2
                    videoWidth -= 1
                End While
                While Convert.ToInt32(videoHeight / 2) <> videoHeight / 2
                    videoHeight -= 1
                End While

                ' Sets a keyframe every two seconds of source frames. For example, 25 fps gives -g
                ' 50. Sources above 30 fps are re-timed to 30 fps with a keyframe every 60 frames.
                keyframes = Convert.ToInt32(videoDataLoop(1)) * 2
                If videoDataLoop(1) > 30 Then

                    VersionComm = (" -r 30")
                    keyframes = 60
                End If
            Else

                ' Without a parsed size, the output rate is fixed at 30 fps with 60-frame keyframe
                ' spacing.
                VersionComm = (" -r 30")
                keyframes = 60
            End If

            ' The output is gxtmp.mp4 in the temp folder by default and gxtmp.webm for webm. For
            ' ts it is a name prefix inside the segmented folder, from which the playlist and the
            ' segment files are named.
            Dim TempFileToUpload As String = IO.Path.GetTempPath & "gxtmp.mp4"
            If ProfileHasHDVideo = "webm" Then
                TempFileToUpload = IO.Path.GetTempPath & "gxtmp.webm"
            End If
            If ProfileHasHDVideo = "ts" Then
                If Not System.IO.Directory.Exists(IO.Path.GetTempPath & "gxonlinesegmented") Then
                    EnsureDirectory(IO.Path.GetTempPath & "gxonlinesegmented")
                End If
                TempFileToUpload = IO.Path.GetTempPath & "gxonlinesegmented\gxtmp"
            End If
            Dim firstupload As Boolean = True
            Dim contentType As String = "video"

            Randomize()
            Randomize()
            Dim metadata As String = ""
            For i As Integer = 0 To 60
                metadata &= Chr(Convert.ToInt32(Rnd() * 254))
            Next

            metadata = "-metadata title=" & ControlChars.Quote & ToHexString(metadata) & ControlChars.Quote

            Dim metaExtra As String = ""
            Dim audio As String = " -ab 64000"
            ' "-re" makes the encoder read its input at native speed. The output then grows in
            ' real time, which is what the upload loops further down expect.
            Dim InputStream As String = "-re "
            Dim h264_keyframes As String = (" -g " & keyframes.ToString)
            Dim aspectOrientation As String = ""
            ' Audio-only sources are posted with filetype=audio and a 128 kbit/s audio rate. They
            ' carry no -g option and keep the encoder's own frame rate.
            If videoWidth = 0 Then
                h264_keyframes = ""
                contentType = "audio"
                VersionComm = ""
                audio = " -ab 128000"
                MyVideoFileProcess.StartInfo.Arguments = "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & " -f mp4 -strict experimental -bufsize 3000k -flags +global_header -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac -ab 128000" & VersionComm & " -vcodec " & customfluencyprofile & " -preset veryfast -crf 31 -y " & ControlChars.Quote & TempFileToUpload & ControlChars.Quote & " -f flv -strict experimental -bufsize 3000k -flags +global_header -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac -ab 128000" & VersionComm & " -vcodec " & customfluencyprofile & " -preset veryfast -crf 31 -y " & ControlChars.Quote & TempFileToUpload & ".flv" & ControlChars.Quote

                ' The logo clip from the player's media folder is added as a second input, so the
                ' audio is encoded together with a picture.
                aspectOrientation = " -i " & ControlChars.Quote & AppPaths.PlayerPath & "\media\ralverix logo.mp4" & ControlChars.Quote

                ' Audio-only input is read without "-re".
                InputStream = ""

                ' Except for ts output, the logo clip is probed to size the picture. The same
                ' size, aspect, rate and audio parsing used for the main source runs on its error
                ' output.
                If Not ProfileHasHDVideo = "ts" Then
                    'get logo file dimensions
                    ourProcess.StartInfo.FileName = avconv
                    ourProcess.StartInfo.WorkingDirectory = AppPaths.PlayerPath
                    ourProcess.StartInfo.Arguments = "-i " & ControlChars.Quote & AppPaths.PlayerPath & "\media\ralverix logo.mp4" & ControlChars.Quote
                    ourProcess.StartInfo.UseShellExecute = False
                    ourProcess.StartInfo.RedirectStandardOutput = True
                    ourProcess.StartInfo.CreateNoWindow = True
                    ourProcess.StartInfo.RedirectStandardError = True

                    If InStr(VideoFileToLoad, "|") <= 0 Then
                        Dim l1 As String = ""

                        Try
                            ourProcess.Start()
                            Try

                                l1 = ourProcess.StandardError.ReadToEnd
                                ourProcess.WaitForExit()
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        ' Same "x"-scan as the main probe, except that here only a space, not a
                        ' comma, ends the height.
                        If InStr(LCase(l1), "video: ") > 1 Then
                            Dim i As Integer = InStr(LCase(l1), "video: ") + 1
                            i = InStr(i, LCase(l1), "x")
                            While i > 0
                                If i > 7 Then
                                    Try


                                        For i2 As Integer = i To (i - 6) Step -1
                                            If Mid(l1, i2, 1) = " " Then
                                                i2 += 1

                                                videoWidth = Int32.Parse(Mid(l1, i2, i - i2))
                                                For l As Integer = i To i + 6
                                                    If Mid(l1, l, 1) = " " Then
                                                        i += 1
                                                        videoHeight = Int32.Parse(Mid(l1, i, l - i))
                                                        GoTo line110
                                                    End If
                                                Next
                                                Exit For
                                            End If
                                        Next
                                    Catch
                                    End Try
                                    i = InStr(i + 1, LCase(l1), "x")
                                End If
                            End While
line110:
                        End If
                        If videoHeight = 0 Then

                            videoWidth = 0
                        End If
                        videoDataLoop(3) = videoWidth
                        videoDataLoop(4) = videoHeight
                        If InStr(l1, "[SAR ") > 3 Then
                            Dim iz As Integer
                            iz = InStr(l1, "[SAR ") + 1
                            iz = InStr(iz, l1, " ")
                            If iz < 1 Then
                            Else
                                iz += 1
                                While Mid(l1, iz, 1) = " "
                                    iz += 1
                                End While
                                Dim iz2 As Integer = InStr(iz, l1, " ")
                                If iz2 > iz Then
                                    Dim sts As String = Mid(l1, iz, iz2 - iz)
                                    If InStr(sts, ":") > 0 Then
                                        Dim sts2() As String = Split(sts, ":")
                                        videoDataLoop(0) = CDbl("0" & sts2(0)) / CDbl("0" & sts2(1))
                                    End If
                                End If
                            End If
                        End If


                        If InStr(l1, " fps,") > 3 Then
                            Dim iz As Integer
                            iz = InStr(l1, " fps,") - 1
                            While Mid(l1, iz, 1) = " "
                                iz -= 1
                            End While
                            Dim iz2 As Integer
                            iz2 = iz + 1
                            While Mid(l1, iz, 1) <> " "
                                iz -= 1
                            End While
                            iz += 1

                            Try
                                Dim videoFPS As Double = CDbl(Mid(l1, iz, (iz2 - iz)))
                                videoDataLoop(1) = videoFPS
                            Catch ex As Exception

                            End Try
                        ElseIf InStr(l1, " tbr,") > 3 Then
                            Dim iz As Integer
                            iz = InStr(l1, " tbr,") - 1
                            While Mid(l1, iz, 1) = " "
                                iz -= 1
                            End While
                            Dim iz2 As Integer
                            iz2 = iz + 1
                            While Mid(l1, iz, 1) <> " "
                                iz -= 1
                            End While
                            iz += 1

                            Try
                                Dim videoFPS As Double = CDbl(Mid(l1, iz, (iz2 - iz)))
                                videoDataLoop(1) = videoFPS
                            Catch ex As Exception

                            End Try

                        End If
                        If InStr(LCase(l1), "audio: dts") > 0 OrElse InStr(LCase(l1), "audio: ac3") > 0 Then
                            videoDataLoop(2) = 1
                        End If
                    End If

                    ' The logo's size is corrected for aspect, fitted into 640x480 and made even,
                    ' just like a main video. A logo that yields no width ends the routine before
                    ' any encode is started.
                    If videoDataLoop(0) <> 0 Then
                        videoHeight = Convert.ToInt32(videoHeight / videoDataLoop(0))
                    End If
                    If videoWidth <= 0 Then Exit Sub
                    Dim vz4 As Double = 640 / videoWidth
                    If videoHeight * vz4 > 480 Then
                        vz4 = 480 / videoHeight
                    End If

                    videoWidth = Convert.ToInt32(videoWidth * vz4)
                    videoHeight = Convert.ToInt32(videoHeight * vz4)

                    While Convert.ToInt32(videoWidth / 2) <> videoWidth / 2
                        videoWidth -= 1
                    End While
                    While Convert.ToInt32(videoHeight / 2) <> videoHeight / 2
                        videoHeight -= 1
                    End While

                    keyframes = Convert.ToInt32(videoDataLoop(1)) * 2
                    If videoDataLoop(1) > 30 Then

                        VersionComm = (" -r 30")
                        keyframes = 60
                    End If
                    If videoWidth <= 0 Then Exit Sub
                    ' Sets a scale filter to the fitted logo size, for example " -vf
                    ' scale=640:360".
                    metaExtra = " -vf scale=" & videoWidth.ToString & ":" & videoHeight.ToString
                End If
            Else
                ' A video source is scaled to the size computed above, for example " -vf
                ' scale=640:360".
                metaExtra = " -vf scale=" & videoWidth.ToString & ":" & videoHeight.ToString & vf
            End If
            Dim bitrate As String = " -maxrate " & ((EncodeQuality + 1) * 180).ToString & "k"
            bitrate = ""
            ' HTTP MPEG-TS input starts 6 seconds in, because -ss sits before -i and so applies to
            ' the input.
            If HasVideoMPEG_TS Then
                InputStream &= "-ss 6 "
            End If

            ' Screen capture runs at 10 fps for the desktop and 20 fps when a matching window was
            ' found. fps is also passed as -framerate to the capture input below.
            If VideoFileToLoad = "gdigrab" Then
                VersionComm = " -r 10"
                If Not capMode = "desktop" Then
                    VersionComm = " -r 20"
                    fps = "20"
                End If
            End If
            ' Builds the flv or fragmented-mp4 command. frag_keyframe+empty_moov writes the mp4
            ' header first and then self-contained fragments, so the partial file is usable while
            ' it grows. The quality is crf 34 - EncodeQuality, for example EncodeQuality 4 gives
            ' crf 30.
            If ProfileHasHDVideo = "flv" Then
                MyVideoFileProcess.StartInfo.Arguments = InputStream & "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & aspectOrientation & metaExtra & bitrate & " -f flv -strict experimental -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac" & audio & " -vcodec " & customfluencyprofile & VersionComm & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - EncodeQuality).ToString & " -y " & ControlChars.Quote & TempFileToUpload & ControlChars.Quote
            Else
                MyVideoFileProcess.StartInfo.Arguments = InputStream & "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & aspectOrientation & metaExtra & bitrate & " -f mp4 -strict experimental -movflags frag_keyframe+empty_moov -ac 2 -ar 44100 -acodec aac" & audio & " -vcodec " & customfluencyprofile & VersionComm & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - EncodeQuality).ToString & " -y " & ControlChars.Quote & TempFileToUpload & ControlChars.Quote
            End If
            ' The webm output replaces the command with VP8/Vorbis at crf 22 - EncodeQuality. This
            ' is the one command that includes the -g keyframe option.
            If ProfileHasHDVideo = "webm" Then
                MyVideoFileProcess.StartInfo.Arguments = InputStream & "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & aspectOrientation & metaExtra & bitrate & " -f webm -cpu-used 3 -deadline good -avoid_negative_ts 1" & h264_keyframes & " -crf " & (22 - EncodeQuality).ToString & " -c:v libvpx" & VersionComm & " -c:a libvorbis" & " -ac 2 -ar 44100" & " -pix_fmt yuv420p -y " & ControlChars.Quote & TempFileToUpload & ControlChars.Quote
            End If
            ' HLS output writes 5-second segments named gxtmp0.ts, gxtmp1.ts and so on, plus the
            ' playlist gxtmp.m3u8, all in the segmented folder.
            If ProfileHasHDVideo = "ts" Then
                aspectOrientation = ""
                InputStream = "-re "
                MyVideoFileProcess.StartInfo.Arguments = InputStream & "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote & aspectOrientation & metaExtra & bitrate & " -ac 2 -ar 44100" & " -strict experimental -bufsize 3000k -acodec aac" & audio & " -vcodec " & customfluencyprofile & VersionComm & " -preset veryfast -pix_fmt yuv420p -crf " & (34 - EncodeQuality).ToString & " -f hls -hls_time 5 -y " & ControlChars.Quote & TempFileToUpload & ".m3u8" & ControlChars.Quote

            End If

            ' Swaps the quoted source for the gdigrab desktop input with -framerate and removes
            ' every audio option and "-re". capMode is set back to desktop first, so the encode
            ' always captures the whole desktop; a matching window only raised the rate to 20 fps.
            If VideoFileToLoad = "gdigrab" Then
                capMode = "desktop"
                MyVideoFileProcess.StartInfo.Arguments = Replace(Replace(Replace(Replace(Replace(Replace(MyVideoFileProcess.StartInfo.Arguments, "-i " & ControlChars.Quote & VideoFileToLoad & ControlChars.Quote, "-f " & VideoFileToLoad & " -i " & capMode & " -framerate " & fps), " -c:a libvorbis -ac 2 -ar 44100", ""), " -ac 2 -ar 44100 -acodec aac" & audio, ""), " -ac 2 -ar 44100 -strict experimental", ""), " -acodec aac", ""), "-re ", "")
            End If

            ' The complete command line is logged before the encoder starts.
            WriteLog(MyVideoFileProcess.StartInfo.FileName & " " & MyVideoFileProcess.StartInfo.Arguments)
            MyVideoFileProcess.StartInfo.UseShellExecute = False
            MyVideoFileProcess.StartInfo.CreateNoWindow = True

            ' A leftover output file is removed so the wait loop below cannot find an old file. If
            ' it cannot be deleted, the routine returns without encoding.
            Try

                If IO.File.Exists(TempFileToUpload) Then
                    IO.File.Delete(TempFileToUpload)
                End If

            Catch ex As Exception
                Exit Sub
            End Try

            Try

                If IO.File.Exists(TempFileToUpload & ".flv") Then
                    IO.File.Delete(TempFileToUpload & ".flv")
                End If

            Catch ex As Exception
                Exit Sub
            End Try
            ' For ts output all old segments and the playlist are cleared. Otherwise stale
            ' numbered files would be taken as new segments.
            If ProfileHasHDVideo = "ts" Then
                Try

                    Dim files As String() = System.IO.Directory.GetFiles(IO.Path.GetTempPath & "gxonlinesegmented")
                    Dim file As String
                    For Each file In files

                        System.IO.File.Delete(file)
                    Next


                Catch ex As Exception
                    Exit Sub
                End Try

            End If

            ' The encoder is started without redirected output. From here on, the routine only
            ' watches the files it writes.
            MyVideoFileProcess.Start()
            ' tsFile is the segment waiting to be sent and tsFile2 is the one after it. Counting
            ' starts at gxtmp0.ts, which matches the encoder's segment numbering.
            Dim tsSegments As Integer = 0
            Dim tsFile As String = TempFileToUpload & tsSegments.ToString & ".ts"
            Dim tsFile2 As String = TempFileToUpload & (tsSegments + 1).ToString & ".ts"
            firstupload = True
            If ProfileHasHDVideo = "ts" Then
                ' Waits up to 201 × 100 ms, about 20 seconds, for the first segment. The wait
                ' stops early if the encoder exits, and it checks the heartbeat on each pass.
                For h As Integer = 0 To 200

                    If System.IO.File.Exists(tsFile) Then
                        Exit For
                    End If
                    Threading.Thread.Sleep(100)
                    If MyVideoFileProcess.HasExited Then Exit For
                    If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                        dCreated = Now()
                    Else
                        ' On a stop, the encoder is killed twice with Pause(1600) after each
                        ' attempt, the output path is deleted, and threadCloseFlag is set before
                        ' returning. The same sequence closes every later abort in this routine.
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            System.IO.File.Delete(TempFileToUpload)
                        Catch ex As Exception
                        End Try
                        threadCloseFlag = True
                        Exit Sub
                    End If
                Next
                If System.IO.File.Exists(tsFile) Then

                    ' Runs while the encoder is alive. A segment is only sent after the encoder
                    ' has started writing the next one, so a file is never posted while it is
                    ' still being written.
                    While Not MyVideoFileProcess.HasExited

                        If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                            dCreated = Now()
                        Else
                            Try
                                MyVideoFileProcess.Kill()
                            Catch ex As Exception

                            End Try
                            Pause(1600)
                            Try
                                MyVideoFileProcess.Kill()
                            Catch ex As Exception

                            End Try
                            Pause(1600)
                            Try
                                System.IO.File.Delete(TempFileToUpload)
                            Catch ex As Exception
                            End Try
                            threadCloseFlag = True
                            Exit Sub
                        End If
                        ' When the next segment appears, the current one is read in full, deleted,
                        ' and the names move forward. For example, if gxtmp1.ts exists, gxtmp0.ts
                        ' is sent and deleted, tsSegments becomes 1, and the files to watch become
                        ' gxtmp1.ts and gxtmp2.ts.
                        If System.IO.File.Exists(tsFile2) Then
                            read = 0
                            o = IO.File.Open(tsFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                            ReDim b(Convert.ToInt32(o.Length - 1))
                            read = o.Read(b, 0, Convert.ToInt32(o.Length))
                            o.Close()
                            Try
                                System.IO.File.Delete(tsFile)
                            Catch ex As Exception
                            End Try
                            tsFile = tsFile2
                            tsSegments += 1
                            tsFile2 = TempFileToUpload & (tsSegments + 1).ToString & ".ts"
                            chunkSize = 51200

                            st = "s=" & ProfileSessionID & "&status=encode"
                            Dim errTries2 As Integer = 0
                            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                            If read > 0 Then
                                st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
                                ' tsSegments has already been increased, so subtracting one gives
                                ' the number of the segment just read, for example gxtmp0.ts.
                                st = st & "&filename=gxtmp" & (tsSegments - 1).ToString & ".ts"
                                ' Only the very first post of the stream, whether a segment or the
                                ' playlist, carries firstdata=1, len=0 and the audio or video
                                ' filetype.
                                If firstupload Then
                                    st = st & "&firstdata=1&len=" & offset.ToString & "&filetype=" & contentType
                                End If
                                firstupload = False
                                s = ""

                                While s = ""
                                    Try
                                        s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(s, "||") <= 0 Then
                                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                        errTries2 += 1
                                        s = ""
                                        If errTries2 > 10 Then
                                            threadCloseFlag = True
                                            Exit While
                                        Else
                                            Threading.Thread.Sleep(500)
                                        End If
                                    Else
                                        Exit While
                                    End If
                                End While
                                ' If the reply still lacks "||" after the retries, the encoder is
                                ' stopped and the routine returns, so later segments are never
                                ' sent after a lost one.
                                If InStr(s, "||") <= 0 Then
                                    threadCloseFlag = True

                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        System.IO.File.Delete(TempFileToUpload)
                                    Catch ex As Exception
                                    End Try
                                    threadCloseFlag = True
                                    Exit Sub
                                End If
                            End If

                            ' The heartbeat is checked again after each segment post, because a
                            ' slow upload can use up the five-second window.
                            If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                                dCreated = Now()
                            Else
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    System.IO.File.Delete(TempFileToUpload)
                                Catch ex As Exception
                                End Try
                                threadCloseFlag = True
                                Exit Sub
                            End If


                            ' After each segment the current playlist is posted in full, so the
                            ' server's list always names the segment just sent.
                            o = IO.File.Open(TempFileToUpload & ".m3u8", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                            ReDim b(Convert.ToInt32(o.Length - 1))
                            chunkSize = 51200
                            read = 0
                            read = o.Read(b, 0, Convert.ToInt32(o.Length))
                            o.Close()
                            st = "s=" & ProfileSessionID & "&status=encode"
                            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                            If read > 0 Then
                                st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                                st = st & "&filename=gxtmp.m3u8"
                                If firstupload Then
                                    st = st & "&firstdata=1&len=" & offset.ToString & "&filetype=" & contentType
                                End If
                                firstupload = False
                                errTries2 = 0
                                s = ""

                                While s = ""
                                    Try
                                        s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(s, "||") <= 0 Then
                                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                        errTries2 += 1
                                        s = ""
                                        If errTries2 > 10 Then
                                            threadCloseFlag = True
                                            Exit While
                                        Else
                                            Threading.Thread.Sleep(500)
                                        End If
                                    Else
                                        Exit While
                                    End If
                                End While
                                If InStr(s, "||") <= 0 Then
                                    threadCloseFlag = True

                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        System.IO.File.Delete(TempFileToUpload)
                                    Catch ex As Exception
                                    End Try
                                    threadCloseFlag = True
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' Pause(100) keeps the loop from spinning while it waits for the next
                        ' segment to appear.
                        Pause(100)
                    End While

                    ' After the encoder exits, the segment that has no successor yet is sent once,
                    ' followed by the final playlist. The posts and abort handling match the loop
                    ' above.
                    If System.IO.File.Exists(tsFile) Then
                        chunkSize = 51200
                        read = 0
                        o = IO.File.Open(tsFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                        ReDim b(Convert.ToInt32(o.Length - 1))
                        read = o.Read(b, 0, Convert.ToInt32(o.Length))
                        o.Close()
                        Try
                            System.IO.File.Delete(tsFile)
                        Catch ex As Exception
                        End Try
                        tsFile = tsFile2
                        tsSegments += 1
                        tsFile2 = TempFileToUpload & (tsSegments + 1).ToString & ".ts"
                        chunkSize = 51200

                        st = "s=" & ProfileSessionID & "&status=encode"
                        Dim errTries3 As Integer = 0
                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                        If read > 0 Then
                            st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
                            st = st & "&filename=gxtmp" & (tsSegments - 1).ToString & ".ts"
                            If firstupload Then
                                st = st & "&firstdata=1&len=" & offset.ToString & "&filetype=" & contentType
                            End If
                            firstupload = False
                            s = ""

                            While s = ""
                                Try
                                    s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                Catch ex As Exception
                                End Try
                                If InStr(s, "||") <= 0 Then
                                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                    errTries3 += 1
                                    s = ""
                                    If errTries3 > 10 Then
                                        threadCloseFlag = True
                                        Exit While
                                    Else
                                        Threading.Thread.Sleep(500)
                                    End If
                                Else
                                    Exit While
                                End If
                            End While
                            If InStr(s, "||") <= 0 Then
                                threadCloseFlag = True

                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    System.IO.File.Delete(TempFileToUpload)
                                Catch ex As Exception
                                End Try
                                threadCloseFlag = True
                                Exit Sub
                            End If
                        End If

                        If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                            dCreated = Now()
                        Else
                            Try
                                MyVideoFileProcess.Kill()
                            Catch ex As Exception

                            End Try
                            Pause(1600)
                            Try
                                MyVideoFileProcess.Kill()
                            Catch ex As Exception

                            End Try
                            Pause(1600)
                            Try
                                System.IO.File.Delete(TempFileToUpload)
                            Catch ex As Exception
                            End Try
                            threadCloseFlag = True
                            Exit Sub
                        End If

                        o = IO.File.Open(TempFileToUpload & ".m3u8", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                        ReDim b(Convert.ToInt32(o.Length - 1))
                        chunkSize = 51200
                        read = 0
                        read = o.Read(b, 0, Convert.ToInt32(o.Length))
                        o.Close()
                        st = "s=" & ProfileSessionID & "&status=encode"
                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                        If read > 0 Then
                            st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                            st = st & "&filename=gxtmp.m3u8"
                            If firstupload Then
                                st = st & "&firstdata=1&len=" & offset.ToString & "&filetype=" & contentType
                            End If
                            firstupload = False
                            errTries3 = 0
                            s = ""

                            While s = ""
                                Try
                                    s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                Catch ex As Exception
                                End Try
                                If InStr(s, "||") <= 0 Then
                                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                    errTries3 += 1
                                    s = ""
                                    If errTries3 > 10 Then
                                        threadCloseFlag = True
                                        Exit While
                                    Else
                                        Threading.Thread.Sleep(500)
                                    End If
                                Else
                                    Exit While
                                End If
                            End While
                            If InStr(s, "||") <= 0 Then
                                threadCloseFlag = True

                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    System.IO.File.Delete(TempFileToUpload)
                                Catch ex As Exception
                                End Try
                                threadCloseFlag = True
                                Exit Sub
                            End If
                        End If


                    End If
                End If
                ' An encoder still running at this point is killed and the run is marked closed. A
                ' clean finish leaves threadCloseFlag unchanged.
                Try
                    If Not MyVideoFileProcess.HasExited Then
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            System.IO.File.Delete(TempFileToUpload)
                        Catch ex As Exception

                        End Try
                        threadCloseFlag = True


                    End If
                Catch ex As Exception

                End Try

            Else


                ' Progressive path for mp4, flv and webm output. It waits up to about 20 seconds
                ' for the output file, stops early if the encoder exits, and checks the heartbeat
                ' each pass.
                For h As Integer = 0 To 200

                    If System.IO.File.Exists(TempFileToUpload) Then
                        Exit For
                    End If
                    Threading.Thread.Sleep(100)
                    If MyVideoFileProcess.HasExited Then Exit For
                    If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                        dCreated = Now()
                    Else
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            System.IO.File.Delete(TempFileToUpload)
                        Catch ex As Exception
                        End Try
                        threadCloseFlag = True
                        Exit Sub
                    End If
                Next
                Try


                    If System.IO.File.Exists(TempFileToUpload) Then

                        ' Opened with FileShare.ReadWrite so the encoder can keep writing while
                        ' this stream reads behind it. The stream is closed after both upload
                        ' loops.
                        o = IO.File.Open(TempFileToUpload, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

                        While Not MyVideoFileProcess.HasExited

                            If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                                dCreated = Now()
                            Else
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    System.IO.File.Delete(TempFileToUpload)
                                Catch ex As Exception
                                End Try
                                threadCloseFlag = True
                                Exit While
                            End If
                            ' While encoding, only data more than 40002 bytes behind the file's
                            ' current end is read, so the newest data is not sent while the
                            ' encoder may still be writing it. For example, with 100000 bytes
                            ' written and position 0, one 34816-byte chunk is read; at position
                            ' 69632 the next check (109634) waits.
                            If position + 40002 < o.Length Then
                                ReDim b(153605)
                                chunkSize = 34816
                                read = 0
                                If position + 40002 < o.Length Then
                                    read = o.Read(b, 0, Convert.ToInt32(chunkSize))
                                    position += read
                                    ' The 153606-byte buffer is cut down to the bytes actually
                                    ' read, so the base64 payload carries no padding.
                                    ReDim Preserve b(read - 1)
                                End If
                                If read = 0 Then Exit While
                                st = "s=" & ProfileSessionID & "&status=encode"
                                client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                If read > 0 Then
                                    ' flv output is sent under a different form field name,
                                    ' "streamdataflv"; all other formats use "streamdata".
                                    If ProfileHasHDVideo = "flv" Then
                                        st &= "&streamdataflv=" & UrlEncode(Convert.ToBase64String(b))
                                    Else
                                        st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                                    End If
                                End If
                                ' Only the first chunk of the file carries firstdata=1, len=0 and
                                ' the filetype.
                                If firstupload Then
                                    st = st & "&firstdata=1&len=" & offset.ToString & "&filetype=" & contentType
                                End If
                                firstupload = False
                                Dim errTries As Integer = 0
                                s = ""

                                While s = ""

                                    Try
                                        s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                    Catch ex As Exception
                                    End Try
                                    If InStr(s, "||") <= 0 Then
                                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                        errTries += 1
                                        s = ""
                                        If errTries > 10 Then
                                            threadCloseFlag = True
                                            Exit While
                                        Else
                                            Threading.Thread.Sleep(500)
                                        End If
                                    Else
                                        Exit While
                                    End If
                                End While
                                ' A chunk still rejected after the retries stops the encoder and
                                ' leaves the live loop with threadCloseFlag set.
                                If InStr(s, "||") <= 0 Then
                                    threadCloseFlag = True

                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        MyVideoFileProcess.Kill()
                                    Catch ex As Exception

                                    End Try
                                    Pause(1600)
                                    Try
                                        System.IO.File.Delete(TempFileToUpload)
                                    Catch ex As Exception
                                    End Try
                                    threadCloseFlag = True
                                    Exit While
                                End If
                            End If
                            ' A 3 ms sleep per pass limits polling while the file grows slowly.
                            System.Threading.Thread.Sleep(3)
                        End While

                    End If
                    ' Once the encoder has exited, the rest of the file is sent in 71680-byte
                    ' chunks until position reaches the end. For example, 200000 unsent bytes take
                    ' three posts of 71680, 71680 and 56640 bytes.
                    If Not o Is Nothing Then
                        While position < o.Length

                            If Not CloseThreadNow AndAlso Not AppPaths.DemoMode AndAlso Not threadCloseFlag AndAlso Math.Abs(DateDiff(DateInterval.Second, dCreated, Now())) <= 5 Then
                                dCreated = Now()
                            Else
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    MyVideoFileProcess.Kill()
                                Catch ex As Exception

                                End Try
                                Pause(1600)
                                Try
                                    System.IO.File.Delete(TempFileToUpload)
                                Catch ex As Exception
                                End Try
                                Exit While
                            End If

                            ReDim b(153605)
                            chunkSize = 71680
                            read = 0
                            If position < o.Length Then
                                read = o.Read(b, 0, Convert.ToInt32(chunkSize))
                                position += read
                                ReDim Preserve b(read - 1)
                            End If
                            If read = 0 Then Exit While
                            st = "s=" & ProfileSessionID & "&status=encode"
                            client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                            If read > 0 Then
                                If ProfileHasHDVideo = "flv" Then
                                    st &= "&streamdataflv=" & UrlEncode(Convert.ToBase64String(b))
                                Else
                                    st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                                End If
                            End If
                            If firstupload Then
                                ' The first chunk sent from this drain loop carries firstdata=1
                                ' and the filetype but no len field.
                                st = st & "&firstdata=1&filetype=" & contentType
                            End If
                            firstupload = False
                            s = ""
                            Dim errTries2 As Integer = 0

                            While s = ""
                                Try
                                    s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                                Catch ex As Exception
                                End Try
                                If InStr(s, "||") <= 0 Then
                                    client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                    errTries2 += 1
                                    s = ""
                                    If errTries2 > 10 Then
                                        threadCloseFlag = True
                                        Exit While
                                    Else
                                        Threading.Thread.Sleep(500)
                                    End If
                                Else
                                    Exit While
                                End If

                            End While
                            System.Threading.Thread.Sleep(3)
                        End While
                        b = New Byte(51200) {}
                        Dim c() As Byte = {1, 255, 3, 253, 5, 254}
                        Dim l As Integer = -1
                        Dim i As Integer = 0
                        While l < UBound(b)
                            For i = 0 To UBound(c)
                                l += 1
                                If l > UBound(b) Then Exit For
                                b(l) = c(i)
                            Next
                        End While
                        st = "s=" & ProfileSessionID & "&status=encode"
                        If ProfileHasHDVideo = "flv" Then
                            st &= "&streamdataflv=" & UrlEncode(Convert.ToBase64String(b))
                        Else
                            st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))

                        End If
                        st &= "&lastdata=1"

                        ' The end of the upload is signalled by a separate post of an 11-byte
                        ' buffer named complete.txt.
                        st = "s=" & ProfileSessionID & "&status=encode"
                        client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                        ReDim b(10)
                        st &= "&streamdata=" & UrlEncode(Convert.ToBase64String(b))
                        st = st & "&filename=complete.txt"
                        Dim errTries3 As Integer = 0
                        s = ""
                        While s = ""
                            Try
                                s = client.UploadString("https://online.mediaprofile.example/PublishStream.aspx", st)
                            Catch ex As Exception
                            End Try
                            If InStr(s, "||") <= 0 Then
                                client.Headers("Content-Type") = "application/x-www-form-urlencoded"
                                errTries3 += 1
                                s = ""
                                If errTries3 > 10 Then
                                    threadCloseFlag = True
                                    Exit While
                                Else
                                    Threading.Thread.Sleep(500)
                                End If
                            Else
                                Exit While
                            End If
                        End While

                        ' s is cleared once the final post has been attempted.
                        s = ""
                    End If
                Catch ex As Exception

                End Try
                ' The output stream is closed even when an exception ended the upload loops.
                If Not o Is Nothing Then
                    Try
                        o.Close()
                    Catch ex As Exception

                    End Try
                End If
                ' If the encoder is still running here, it is killed twice and its output file
                ' deleted, matching the abort sequence above.
                Try
                    If Not MyVideoFileProcess.HasExited Then
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            MyVideoFileProcess.Kill()
                        Catch ex As Exception

                        End Try
                        Pause(1600)
                        Try
                            System.IO.File.Delete(TempFileToUpload)
                        Catch ex As Exception
                        End Try
                    End If


                Catch ex As Exception

                End Try
                ' The WebClient is disposed at the end of the progressive upload path.
                client.Dispose()
                client = Nothing
            End If

        End If

    End Sub


#End Region

End Class
