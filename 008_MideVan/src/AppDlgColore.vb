''' <summary>
''' Wraps a FrmColore form as a component that can be placed in a container. Each instance makes one
''' form and reuses it for every ShowDialog, so the colour persists between showings. ColColore
''' passes straight through to the form, and disposing the component disposes the form.
''' </summary>
Public Class AppDlgColore
    Inherits System.ComponentModel.Component

    Private m_dlg As FrmColore

    Public Sub New()
        m_dlg = New FrmColore
    End Sub
    Public Sub New(container As System.ComponentModel.IContainer)
        Me.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub
    Public Property ColColore As System.Drawing.Color
        Get
            Return m_dlg.ColColore
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_dlg.ColColore = value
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
