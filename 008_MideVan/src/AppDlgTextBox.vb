''' <summary>
''' Wraps a FrmTextBox form as a component that can be placed in a container. Each instance makes
''' one form and reuses it for every ShowDialog, so the text persists between showings. TxtTesto
''' passes straight through to the form, and disposing the component disposes the form.
''' </summary>
Public Class AppDlgTextBox
    Inherits System.ComponentModel.Component

    Private m_dlg As FrmTextBox

    Public Sub New()
        m_dlg = New FrmTextBox
    End Sub
    Public Sub New(container As System.ComponentModel.IContainer)
        Me.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub
    Public Property TxtTesto As String
        Get
            Return m_dlg.TxtTesto
        End Get
        Set(ByVal value As String)
            m_dlg.TxtTesto = value
        End Set
    End Property
    Public Function ShowDialog() As System.Windows.Forms.DialogResult
        Return m_dlg.ShowDialog()
    End Function
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso m_dlg IsNot Nothing Then m_dlg.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
