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
        t.Start()
        t.Join()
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

    Public Sub Click(ByVal target As Control)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ' While a message box is open, a key goes to the box, not to the form.
    Public Sub Key(ByVal k As Keys, Optional ByVal release As Boolean = True)
        If Application.OpenForms.Count > 1 Then Exit Sub
        Raise(Form, "OnKeyDown", New KeyEventArgs(k))
        If release Then Raise(Form, "OnKeyUp", New KeyEventArgs(k))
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
