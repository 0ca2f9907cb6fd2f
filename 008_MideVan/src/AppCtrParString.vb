' Edits a string parameter in a plain text box. Every keystroke stores the text unchanged as the
' parameter value. CtrAggiorna refills the box from the parameter under the inherited m_eventoff
' flag, so those refills are not written back.
Imports System.Windows.Forms

Public Class AppCtrParString
    Inherits AppCtrParametro

    '*****************************************************************************
    ' Sviluppo dei membri privati
    '*****************************************************************************
    Private c_txt As TextBox

    ''' <summary>
    ''' CtrCrea runs before CtrAggiorna, which writes to c_txt.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        c_txt = Nothing
        CtrCrea()
        CtrAggiorna()
    End Sub

    '*****************************************************************************
    ' Gestori dei membri privati
    '*****************************************************************************
    Private Function RecuperaValore() As String
        ' Convert.ToString turns a Nothing value into an empty string, so the box shows empty text
        ' rather than failing.
        Return Convert.ToString(Me.Parametro.ValoreParametro)
    End Function
    Private Sub ImpostaValore(ByVal s As String)
        '*****************************************************************************
        ' Impostazione valore parametro
        '*****************************************************************************
        ' Tentativo di conversione stringa > OGGETTO (string)
        '*****************************************************************************
        '*****************************************************************************
        ' Impostazione OGGETTO (valore) come VALORE PARAMETRO
        '*****************************************************************************
        Me.Parametro.ValoreParametro = s
    End Sub

    '*****************************************************************************
    ' Gestione notifiche W.F.
    '*****************************************************************************
    Private Sub CtrCrea()
        ' Built once, 20 pixels high and as wide as the panel at that moment; this is the only
        ' place it is sized.
        If c_txt Is Nothing Then
            c_pan.SuspendLayout()
            c_txt = New System.Windows.Forms.TextBox
            c_txt.Name = "c_txt"
            c_txt.Location = New Drawing.Point(0, 0)
            c_txt.Size = New Drawing.Size(c_pan.Width, 20)
            AddHandler c_txt.TextChanged, AddressOf TextBox_TextChanged
            AddHandler c_txt.Leave, AddressOf TextBox_Leave
            c_pan.Controls.Add(c_txt)
            c_pan.ResumeLayout(False)
        End If
    End Sub
    ''' <summary>
    ''' The text is stored as it is; an exception raised while assigning it is shown in c_des in
    ''' place of the description.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_eventoff Then Return
        c_des.Text = Parametro.Descrizione
        Try
            ' Tentativo di conversione stringa > OGGETTO (string)
            Dim s As String = DirectCast(sender, TextBox).Text
            ImpostaValore(s)
        Catch ex As Exception
            c_des.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Refilling on leave shows the value as the parameter holds it after the edits.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If m_eventoff Then Return
        CtrAggiorna()
    End Sub
    ''' <summary>
    ''' With no parameter the box is emptied and disabled; SelectAll leaves the refilled text
    ''' selected.
    ''' </summary>
    Protected Overrides Sub CtrAggiorna()
        MyBase.CtrAggiorna()
        m_eventoff = True
        CtrCrea()
        If Parametro IsNot Nothing Then
            c_des.Text = Parametro.Descrizione
            c_txt.Text = RecuperaValore()
            c_txt.SelectAll()
            c_txt.Enabled = True
        Else
            c_txt.Text = String.Empty
            c_txt.Enabled = False
        End If
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Text box height once it is built, otherwise the panel's height.
    ''' </summary>
    Protected Overrides Function CtrAltezzaIdeale() As Integer
        If c_txt Is Nothing Then
            Return c_pan.Height
        Else
            Return c_txt.Height
        End If
    End Function

End Class
