Imports System.Reflection

''' <summary>
''' Answers the modal dialogs a test opens: a WinForms Timer on the test's thread finds the newest
''' dialog in Application.OpenForms, records its message and clicks the button named (by text or
''' name) by the next answer, or its first button when no answer is left.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly Respuestas As Queue(Of String)
    Private ReadOnly Iniciales As New HashSet(Of Form)
    Private WithEvents Reloj As New Timer With {.Interval = 100}

    Public Sub New(ParamArray Respuestas As String())
        Me.Respuestas = New Queue(Of String)(Respuestas)
        For Each f As Form In Application.OpenForms
            Iniciales.Add(f)
        Next
        Reloj.Start()
    End Sub

    Private Shared Function Botones(ByVal c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(Function(h) Botones(h)))
    End Function

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        ' The newest open dialog is the one waiting; a dialog that stays open is answered again.
        Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not Iniciales.Contains(f))
        If dialogo Is Nothing Then Exit Sub
        ' Mono's MessageBox draws its text itself and keeps it in msgbox_text.
        Dim texto As FieldInfo = dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Mensajes.Add(If(texto Is Nothing, dialogo.Text, CStr(texto.GetValue(dialogo))))
        Dim respuesta As String = If(Respuestas.Count > 0, Respuestas.Dequeue(), Nothing)
        Dim boton As Button = Botones(dialogo).FirstOrDefault(Function(b) respuesta Is Nothing OrElse b.Text = respuesta OrElse b.Name = respuesta)
        ' Clicked after the tick returns: a dialog the click opens must find the timer free.
        dialogo.BeginInvoke(Sub() If boton Is Nothing Then dialogo.Close() Else boton.PerformClick())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Dispose()
    End Sub

End Class
