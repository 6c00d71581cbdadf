Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Test helper: runs each test body on one long-lived UI thread, as the program's forms expect,
''' and answers the modal dialogs that the body opens, in the order they are expected.
''' </summary>
Public Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private Answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents Poll As System.Windows.Forms.Timer
    Private Handled As New List(Of Form)
    Private HandlerFailure As Exception

    Friend ReadOnly Property Forms() As Global.PhotoFinesse.My.MyProject.MyForms
        Get
            Return Global.PhotoFinesse.My.MyProject.Forms
        End Get
    End Property

    Public Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      For Each a As Action In Work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.IsBackground = True
            UiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         If Poll Is Nothing Then Poll = New System.Windows.Forms.Timer With {.Interval = 50}
                         Poll.Start()
                         HandlerFailure = Nothing
                         body()
                         If HandlerFailure IsNot Nothing Then ExceptionDispatchInfo.Capture(HandlerFailure).Throw()
                         If Answers.Count > 0 Then Throw New Exception("An expected dialog was not shown")
                     Catch ex As Exception
                         failure = ex
                     Finally
                         Answers.Clear()
                         Handled.Clear()
                         ResetForms()
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(1)) Then
            ' Closes the dialogs left waiting, so that the UI thread is free for the next test.
            Console.Error.WriteLine("Open forms: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name & "/" & f.Text & "/" & f.Visible)))
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.Modal Then f.BeginInvoke(New Action(AddressOf f.Close))
            Next
            done.Wait(TimeSpan.FromSeconds(20))
            Throw New TimeoutException("The UI work did not finish")
        End If
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub AddAnswer(ByVal matches As Func(Of Form, Boolean), ByVal handler As Action(Of Form))
        Answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(matches, handler))
    End Sub

    ''' <summary>Answers the next modal form of type T that opens.</summary>
    Public Sub Answer(Of T As Form)(ByVal handler As Action(Of T))
        AddAnswer(Function(f) TypeOf f Is T, Sub(f) handler(DirectCast(f, T)))
    End Sub

    ''' <summary>Answers the next message box by its button, handing its text to check.</summary>
    Public Sub AnswerMessage(ByVal button As String, Optional ByVal check As Action(Of String) = Nothing)
        AddAnswer(Function(f) f.GetType.Name = "MessageBoxForm",
            Sub(f)
                If check IsNot Nothing Then check(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Click(f, button)
            End Sub)
    End Sub

    ''' <summary>Answers the next file dialog with a path, or cancels it when path is Nothing.</summary>
    Public Sub AnswerFile(ByVal path As String)
        AddAnswer(Function(f) f.GetType.Name = "DialogForm",
            Sub(f)
                ' Mono's dialog may still be filling itself in, so it is given a moment first.
                Dim limit As Date = Date.UtcNow.AddMilliseconds(300)
                Do While Date.UtcNow < limit
                    Application.DoEvents()
                    Thread.Sleep(10)
                Loop
                If path Is Nothing Then
                    Click(f, "Cancel")
                Else
                    Find(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                    Click(f, "Open", "Save")
                End If
            End Sub)
    End Sub

    Public Sub Click(ByVal f As Control, ByVal ParamArray texts As String())
        Find(Of Button)(f).First(Function(b) texts.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(Find(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Raises a protected mouse or link event on a control, as the user's hand does.</summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        target.GetType.GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>Moves a slider to a value and lets go of it.</summary>
    Public Sub Slide(ByVal slider As Global.PhotoFinesse.ctlSlider, ByVal value As Double)
        slider.Value = value
        Raise(slider.PicBoxTriangle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>Drags a slider's thumb by some pixels and lets go of it.</summary>
    Public Sub Drag(ByVal slider As Global.PhotoFinesse.ctlSlider, ByVal pixels As Integer)
        Raise(slider.PicBoxTriangle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Raise(slider.PicBoxTriangle, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, pixels, 0, 0))
        Raise(slider.PicBoxTriangle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, pixels, 0, 0))
    End Sub

    ''' <summary>Lets the message loop run until the condition holds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As Date = Date.UtcNow.AddSeconds(seconds)
        Do Until condition()
            If Date.UtcNow > limit Then Throw New TimeoutException("Condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Shows the main form as My.Application does, answering the About dialog that an
    ''' unregistered copy opens first.</summary>
    Public Function OpenMain(Optional ByVal about As Action(Of Global.PhotoFinesse.frmAbout) = Nothing) As Global.PhotoFinesse.frmMain
        Answer(Of Global.PhotoFinesse.frmAbout)(If(about, Sub(f) f.cmdOK.PerformClick()))
        Dim main As Global.PhotoFinesse.frmMain = Forms.frmMain
        main.WindowState = FormWindowState.Normal
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    Private Sub Poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Poll.Tick
        If Answers.Count = 0 Then Exit Sub
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim f As Form = Application.OpenForms(i)
            If f.Visible AndAlso Not Handled.Contains(f) AndAlso Answers(0).Key(f) Then
                Dim handler As Action(Of Form) = Answers(0).Value
                Answers.RemoveAt(0)
                Handled.Add(f)
                ' A form shown again, as a default instance is, may be answered again.
                Dim closed As EventHandler = Nothing
                closed = Sub()
                             If f.Visible Then Exit Sub
                             Handled.Remove(f)
                             RemoveHandler f.VisibleChanged, closed
                         End Sub
                AddHandler f.VisibleChanged, closed
                f.BeginInvoke(Sub()
                                  Try
                                      handler(f)
                                  Catch ex As Exception
                                      If HandlerFailure Is Nothing Then HandlerFailure = ex
                                      f.Close()
                                  End Try
                              End Sub)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ResetForms()
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Hide()
        Next
        For Each field As Reflection.FieldInfo In GetType(Global.PhotoFinesse.My.MyProject.MyForms).GetFields()
            If field.Name.StartsWith("m_") AndAlso field.GetValue(Forms) IsNot Nothing Then
                CType(field.GetValue(Forms), Form).Dispose()
                field.SetValue(Forms, Nothing)
            End If
        Next
    End Sub

End Module
