Imports System.Reflection

''' <summary>
''' Closes the modal message boxes that the code under test opens (they would wait for a click
''' forever) and keeps their captions and texts. Create it on the test's thread before the call.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private WithEvents Orologio As New Timer With {.Interval = 30}

    Public Sub New()
        Orologio.Start()
    End Sub

    Private Sub Orologio_Tick(sender As Object, e As EventArgs) Handles Orologio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal Then
                Dim campo As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Seen.Add(f.Text & ": " & If(campo Is Nothing, "", CStr(campo.GetValue(f))))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Orologio.Dispose()
    End Sub

End Class
