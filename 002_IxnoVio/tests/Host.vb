Imports IronCAD

' Each test's host answers the modal windows of every thread: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host stand-in with an empty scene, as the program starts it, and the modal windows the
''' code opens answered as a user would (closed, by default) with their texts kept.
''' </summary>
Friend NotInheritable Class Host
    Implements IDisposable

    Public ReadOnly App As New App(New SceneDoc("Scene1.xml"))
    Public ReadOnly Window As New HostWindow(App)
    Public ReadOnly Texts As New List(Of String)
    Public Answer As Action(Of Form) = Sub(f) f.Close()
    Private ReadOnly m_Seen As New HashSet(Of Form)

    Public Sub New()
        Window.Handle.ToString()
        AddHandler Application.Idle, AddressOf OnIdle
    End Sub

    Public ReadOnly Property Page As Object
        Get
            Return App.ActivePage
        End Get
    End Property

    Public ReadOnly Property All As String
        Get
            Return String.Join(vbLf, Texts)
        End Get
    End Property

    Private Sub OnIdle(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.Modal AndAlso m_Seen.Add(x)).ToList()
            Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Texts.Add(f.Text & ": " & If(field IsNot Nothing, field.GetValue(f), ""))
            Answer(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf OnIdle
        Window.Dispose()
    End Sub
End Class
