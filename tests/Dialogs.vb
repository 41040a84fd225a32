''' <summary>
''' Closes the message boxes and modal dialogs that the code under test opens, and keeps their texts,
''' so a test can run a handler that ends in MessageBox.Show without a click.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private WithEvents Tick As New Timer With {.Interval = 200}
    Private ReadOnly Known As New List(Of Form)
    Private ReadOnly Answer As Func(Of Form, Boolean)

    ''' <param name="answer">Called with each new dialog; it may fill it and return True when it closed it itself.</param>
    Public Sub New(Optional answer As Func(Of Form, Boolean) = Nothing)
        Me.Answer = answer
        For Each f As Form In Application.OpenForms
            Known.Add(f)
        Next
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Known.Contains(f) OrElse Not f.Modal Then Continue For
            Known.Add(f)
            ' Mono's message box paints its text itself and keeps it in a private field.
            Dim msg = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texts.Add(f.Text & ": " & If(msg IsNot Nothing, CStr(msg.GetValue(f)), String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text))))
            If Answer Is Nothing OrElse Not Answer(f) Then f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Stop()
    End Sub
End Class
