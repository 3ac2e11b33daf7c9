Imports System.Threading
Imports Game_Manager.My

''' <summary>
''' Runs the program on a copy of the sample folder, on a thread of its own, and answers the modal
''' windows it opens with the steps a test hands in.
''' </summary>
Public Class AppRun

    Public Shared ReadOnly SampleDir As String = FindSample()
    Public AppDir As String
    Private ReadOnly Steps As New Queue(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents Answerer As Windows.Forms.Timer
    Private Unanswered As Form
    Private UnansweredSince As Date
    Private Failure As Exception

    Private Shared Function FindSample() As String
        Dim D As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(D, "004_GameManager", "sample"))
            D = Path.GetDirectoryName(D.TrimEnd("/"c))
        Loop
        Return Path.Combine(D, "004_GameManager", "sample")
    End Function

    ''' <summary>
    ''' Copies the sample folder (with its links) to a new lower-case folder and runs Body there.
    ''' </summary>
    Public Shared Sub Run(ByVal Body As Action(Of AppRun))
        Dim R As New AppRun
        R.AppDir = "/tmp/gmtest" & Guid.NewGuid.ToString("N")
        Process.Start("cp", "-a """ & SampleDir & """ " & R.AppDir).WaitForExit()
        Dim T As New Thread(Sub()
                                Try
                                    Body(R)
                                Catch ex As Exception
                                    If R.Failure Is Nothing Then R.Failure = ex
                                Finally
                                    ' Unsaved changes would prompt on close and on the next start.
                                    ChangesMade = False
                                    ChangesMadeNotComplete = False
                                    For Each W As Form In Application.OpenForms.Cast(Of Form).ToList
                                        W.Close()
                                    Next
                                End Try
                            End Sub)
        T.SetApartmentState(ApartmentState.STA)
        T.Start()
        T.Join()
        Process.Start("rm", "-rf " & R.AppDir).WaitForExit()
        If R.Failure IsNot Nothing Then Throw New Exception(R.Failure.ToString)
    End Sub

    ''' <summary>
    ''' Opens Form1 (the default instance, as the program's own calls reach it) and waits for its
    ''' first timer tick to load the list.
    ''' </summary>
    Public Function Start() As Form1
        ApplicationStartupPath = AppDir
        Directory.SetCurrentDirectory(AppDir)
        Answerer = New Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
        Dim F As Form1 = MyProject.Forms.Form1
        F.Show()
        WaitFor(Function() F.DropSystem.SelectedIndex >= 0)
        Return F
    End Function

    Public Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Condition()
            If Now > Until Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Queues an answer for the next modal window that Match accepts. Act runs from the message
    ''' loop once the timer tick has returned, so it may open further modal windows.
    ''' </summary>
    Public Sub Answer(ByVal Match As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
        Steps.Enqueue(Tuple.Create(Match, Act))
    End Sub

    Public Sub Answer(Of T As Form)(ByVal Act As Action(Of T))
        Answer(Function(W) TypeOf W Is T, Sub(W) Act(DirectCast(W, T)))
    End Sub

    ''' <summary>
    ''' Answers a message box or input box by clicking the button with this caption, after typing
    ''' Typed into its text box when given.
    ''' </summary>
    Public Sub Click(ByVal Caption As String, Optional ByVal Typed As String = Nothing)
        Answer(Function(W) FindButton(W, Caption) IsNot Nothing,
               Sub(W)
                   If Typed IsNot Nothing Then AllControls(W).OfType(Of TextBox).First.Text = Typed
                   FindButton(W, Caption).PerformClick()
               End Sub)
    End Sub

    Private Shared Function FindButton(ByVal W As Form, ByVal Caption As String) As Button
        Return AllControls(W).OfType(Of Button).FirstOrDefault(Function(X) X.Text.Replace("&", "") = Caption)
    End Function

    ''' <summary>
    ''' Answers Form2 by choosing the list entry that starts with Entry and pressing OK.
    ''' </summary>
    Public Sub Choose(ByVal Entry As String)
        Answer(Of Form2)(Sub(F2)
                             F2.ListBox1.SelectedIndex = F2.ListBox1.Items.Cast(Of Object).ToList.FindIndex(Function(X) X.ToString.StartsWith(Entry))
                             F2.Button1.PerformClick()
                         End Sub)
    End Sub

    ''' <summary>
    ''' Answers an open-file dialog with the given file: opens its folder, then picks it by name.
    ''' </summary>
    Public Sub PickFile(ByVal FileName As String)
        Answer(Function(W) W.GetType.FullName.Contains("CommonDialog"),
               Sub(W)
                   Dim NameBox As ComboBox = AllControls(W).OfType(Of ComboBox).First(Function(C) C.GetType Is GetType(ComboBox) AndAlso C.DropDownStyle = ComboBoxStyle.DropDown)
                   For Each Typed As String In {Path.GetDirectoryName(FileName), Path.GetFileName(FileName)}
                       NameBox.Text = Typed
                       FindButton(W, "Open").PerformClick()
                   Next
               End Sub)
    End Sub

    Public Shared Function AllControls(ByVal C As Control) As List(Of Control)
        Dim Result As New List(Of Control)
        For Each Child As Control In C.Controls
            Result.Add(Child)
            Result.AddRange(AllControls(Child))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Hands the newest open modal window to the first queued step when the step accepts it.
    ''' </summary>
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        Dim W As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(X) X.Modal AndAlso X.Visible)
        If W Is Nothing Then
            Unanswered = Nothing
        ElseIf Steps.Count > 0 AndAlso Steps.Peek().Item1(W) Then
            Unanswered = Nothing
            Dim Act As Action(Of Form) = Steps.Dequeue().Item2
            W.BeginInvoke(Sub()
                              Try
                                  Act(W)
                              Catch ex As Exception
                                  Failure = ex
                              End Try
                          End Sub)
        ElseIf Unanswered IsNot W Then
            Unanswered = W
            UnansweredSince = Now
        ElseIf Now > UnansweredSince.AddSeconds(20) Then
            ' A window no step answers would block the test run: it fails the test instead.
            If Failure Is Nothing Then Failure = New TimeoutException("unanswered window: " & W.Text & " " & W.GetType.FullName & " " & String.Join(",", AllControls(W).Select(Function(C) C.GetType.Name & ":" & C.Text)))
            W.Close()
        End If
    End Sub

End Class
