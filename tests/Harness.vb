Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs one test on a thread of its own with the program's main form shown. It answers the
''' program's message boxes (keeping their texts), and clicks and presses keys as a user does.
''' Each run starts without students other than the Teacher and without statistics.
''' </summary>
Public Class Harness
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location) & Path.DirectorySeparatorChar
    Public ReadOnly Form As Form1
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answerer As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Shared Sub Run(ByVal test As Action(Of Harness))
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Using h As New Harness()
                                        test(h)
                                    End Using
                                Catch ex As Exception
                                    failure = ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        If Not t.Join(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The test did not end within two minutes")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub New()
        For Each f In Directory.GetFiles(Folder, "student_*").Concat(Directory.GetFiles(Folder, "stats_*"))
            If Not f.EndsWith("student_1111_options.lgn") Then File.Delete(f)
        Next
        AddHandler answerer.Tick, AddressOf AnswerMessages
        answerer.Start()
        Form = New Form1()
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Sub AnswerMessages(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form).ToArray()
            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Messages.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
            box.Close()
        Next
    End Sub

    ' A click takes the focus, as the mouse's does.
    Public Sub Click(ByVal target As Control)
        If target.CanSelect Then target.Select()
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ' A key goes as the keyboard's does while a toy waits in Application.DoEvents: Mono hands its
    ' key messages to the focused control's window procedure, which shows them to the form first.
    ' While a message box is open, a key goes to the box, not to the form.
    Public Sub Key(ByVal k As Keys, Optional ByVal release As Boolean = True)
        If Application.OpenForms.Count > 1 Then Exit Sub
        Dim focused As Control = If(Form.ActiveControl, Form)
        Send(focused, &H100, k)
        If release Then Send(focused, &H101, k)
    End Sub

    Private Shared Sub Send(ByVal target As Control, ByVal id As Integer, ByVal k As Keys)
        Dim m = Message.Create(target.Handle, id, New IntPtr(k), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {m})
    End Sub

    Public Shared Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Public Shared Function Lines(ByVal fileName As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, fileName))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        If Not Form.IsDisposed Then Form.Close()
        Form.Dispose()
        Application.DoEvents()
    End Sub
End Class
