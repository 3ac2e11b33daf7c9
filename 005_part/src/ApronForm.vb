''' <summary>
''' Shows a still image in a picture box while something else loads. StartPlayback waits for any
''' earlier loader thread to finish, then starts a background thread running ShowImageDuringLoad.
''' That thread reads the file through LoadImage into the_background and hands it to the_frame,
''' which the Paint handler draws. The flags stop_rebuild, handle_created and loading are shared
''' between the calling thread and the loader thread. handle_created is set before the loader starts
''' and cleared as it ends, so a later call can wait for the earlier one. Form1_Load sizes the
''' picture box from stored settings.
''' </summary>
Public Class ApronForm

    Private the_background As System.Drawing.Bitmap = Nothing
    Private the_overlay As System.Drawing.Bitmap = Nothing
    Private the_frame As System.Drawing.Bitmap = Nothing
    Private stop_painting As Boolean = False
    Public handle_created As Boolean = False
    Private th_handle As Threading.Thread = Nothing
    Private rebuild_complete As Boolean = False
    Private the_handle As IntPtr = IntPtr.Zero
    Private using_video As Boolean = False
    Private the_file As String
    Public t_fader As Threading.Thread = Nothing
    Public ap_sleep As Threading.ManualResetEvent = Nothing
    Public bExitFadePoint As Boolean
    Public stop_rebuild As Boolean
    Private loading As Boolean
    Private aborted As Boolean
    Private pos_x As Integer
    Private pos_y As Integer
    Private the_width As Integer
    Private the_height As Integer
    Private image_fade As Threading.ManualResetEvent = Nothing
    Public current_renderer As FrameRenderer = Nothing
    Public next_renderer As FrameRenderer = Nothing
    Public ac As RenderContext = Nothing
    Private render_state As New RenderState()
    Private base_path As String
    Private i_count As Integer ' to track if I should do a GC.Collect
    Private resize_count As Integer

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Width and height default to 1280 by 1024 when the "Apron" settings are missing.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.base_path = DisplayOptions.AppSettings.BasePath

        Me.pos_x = DisplayOptions.AppSettings.SettingStore.InnerInt("Apron", "x", 0)
        Me.pos_y = DisplayOptions.AppSettings.SettingStore.InnerInt("Apron", "y", 0)
        Me.pos_x = 0
        Me.pos_y = 0
        Me.the_width = DisplayOptions.AppSettings.SettingStore.InnerInt("Apron", "width", 1280)
        Me.the_height = DisplayOptions.AppSettings.SettingStore.InnerInt("Apron", "height", 1024)

        ' In window-screenshot mode the stored size is ignored, and the_width and the_height are
        ' also forced to 320 by 240 to match the box.
        If DisplayOptions.AppSettings.LaunchFlags.WindowScreenshot Then
            Me.PictureBox1.Left = 0
            Me.PictureBox1.Top = 0
            Me.PictureBox1.Width = 320
            Me.PictureBox1.Height = 240
            Me.the_width = 320
            Me.the_height = 240
        Else
            Me.PictureBox1.Left = Me.pos_x
            Me.PictureBox1.Top = Me.pos_y
            Me.PictureBox1.Width = Me.the_width
            Me.PictureBox1.Height = Me.the_height
        End If
    End Sub

    Public Sub StartPlayback(ByVal the_file As String)
        Try
            ' A hidden form returns before any state changes, so no loader thread is started.
            If Me.Visible = False Then
                Exit Sub
            End If

            '--------------- set variables to start fading
            Me.aborted = False
            Me.loading = True
            Me.the_file = the_file

            ' Both IsAlive and handle_created are checked because the old loader clears
            ' handle_created just before its thread exits. The wait ends only once both are false.
            If Me.t_fader IsNot Nothing AndAlso (Me.t_fader.IsAlive Or Me.handle_created) Then
                Me.stop_rebuild = True

                ' stop_rebuild is set again on every 2 ms pass so the old loader skips loading or
                ' displaying its image.
                While Me.t_fader.IsAlive Or Me.handle_created
                    Me.stop_rebuild = True
                    Threading.Thread.Sleep(2)
                End While
            End If

            ' This is cleared only after the old thread is gone, so the new loader is not told to
            ' stop at once.
            Me.stop_rebuild = False
            Me.t_fader = Nothing

            Me.t_fader = New Threading.Thread(AddressOf ShowImageDuringLoad)
            Me.t_fader.IsBackground = True
            Me.t_fader.Priority = Threading.ThreadPriority.BelowNormal
            ' This is set before Start so that a StartPlayback call made straight afterwards
            ' already sees a busy loader and waits for it.
            Me.handle_created = True
            Me.t_fader.Start()
            '---------------------------
        Catch ex As Exception
            ' The flags are reset here so later calls do not wait on a loader that never ran.
            Me.handle_created = False
            DisplayOptions.AppSettings.WriteLog(ex.Message & vbCrLf & ex.StackTrace)
            Me.loading = False
        End Try
    End Sub

    ''' <summary>
    ''' Any error from Close is ignored, and ByRef clears the caller's own variable.
    ''' </summary>
    Public Sub ReleaseSession(ByRef renderer As FrameRenderer)
        Try
            If Not renderer Is Nothing Then
                Try
                    renderer.Close()
                Catch
                End Try
                renderer = Nothing
            End If
        Catch
        End Try
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            ' The frame is drawn unscaled at the top-left, so an image larger than the box is
            ' clipped.
            If Not Me.stop_painting AndAlso Me.the_frame IsNot Nothing AndAlso Me.PictureBox1.Visible Then
                e.Graphics.DrawImageUnscaled(Me.the_frame, 0, 0)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The old background is disposed and cleared first, so any failed load leaves the_background
    ''' as Nothing.
    ''' </summary>
    Public Sub LoadImage(ByVal the_file As String)
        Try
            Try
                If Me.the_background IsNot Nothing Then
                    Try
                        Me.the_background.Dispose()
                    Catch
                    End Try
                End If
                Try
                    Me.the_background = Nothing
                Catch
                End Try
            Catch
            End Try

            ' The whole file is read into memory and the bitmap is copied, so the stored bitmap
            ' depends on neither the file nor the stream.
            Using strm As IO.MemoryStream = New IO.MemoryStream(IO.File.ReadAllBytes(the_file))
                Using tmp As New Bitmap(strm)
                    Me.the_background = New Bitmap(tmp)
                End Using
            End Using
        Catch ex As OutOfMemoryException
            ' e.g. if we try to load a 60mb BMP file
            Me.i_count += 1
            ' GC.Collect runs only on the 11th out-of-memory failure: i_count goes 1 to 10 without
            ' a collect, then 11 exceeds 10, triggers one, and resets to 0.
            If Me.i_count > 10 Then
                Me.i_count = 0
                Try
                    GC.Collect()
                Catch
                End Try
            End If
            Try
                Me.the_background.Dispose()
            Catch
            End Try
            Try
                ' Exit Sub returns here, so the caller sees no exception. ShowImageDuringLoad then
                ' finds the_background empty and keeps the old frame.
                Exit Sub
            Catch
            End Try
            Throw ex
        Catch ex As Exception
            'mostly intended for IO errors if the file is being written to as its being read
            Try
                Me.the_background.Dispose()
            Catch
            End Try
            Try
                Exit Sub
            Catch
            End Try
            Throw ex
        End Try
    End Sub

    Private Sub Apron_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.resize_count = 0
    End Sub

    ''' <summary>
    ''' The loader thread that StartPlayback starts: it decodes the_file, shows it in the picture box
    ''' unless a newer request stopped it, and then frees the loader for the next call.
    ''' </summary>
    Private Sub ShowImageDuringLoad()
        Try
            ' stop_rebuild is tested before loading and again before display, so a newer
            ' StartPlayback arriving mid-load keeps this image off the screen.
            If Not Me.stop_rebuild Then Me.LoadImage(Me.the_file)
            If Not Me.stop_rebuild AndAlso Me.the_background IsNot Nothing Then
                ' the_frame and the_background are the same bitmap. Invalidate triggers the Paint
                ' handler that draws it.
                Me.the_frame = Me.the_background
                Me.PictureBox1.Invalidate()
            End If
        Catch ex As Exception
            DisplayOptions.AppSettings.WriteLog(ex.Message)
        End Try
        ' These flags are cleared whatever happens above, which ends the wait loop in
        ' StartPlayback.
        Me.loading = False
        Me.handle_created = False
    End Sub

End Class
