Imports System
Imports System.Windows.Forms

''' <summary>
''' Editor for a Boolean parameter: a check box inside the base editor box.
''' </summary>
Public Class AppCtrParBoolean


#Region " Dichiarazioni del Componente "

    Private c_chb As CheckBox

#End Region

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere qualsiasi codice di inizializzazione dopo La chiamata a InitializeComponent()
        c_chb = Nothing
        ' CtrCrea creates the check box only once; CtrAggiorna calls it again so the box exists
        ' whenever a refresh runs.
        Me.CtrCrea()
        Me.CtrAggiorna()

    End Sub

    Private Function RecuperaValore() As Boolean
        ' Convert.ToBoolean turns Nothing into False and throws on values it cannot convert.
        Return Convert.ToBoolean(Me.Parametro.ValoreParametro)
    End Function
    Private Sub ImpostaValore(ByVal b As Boolean)
        Me.Parametro.ValoreParametro = b
    End Sub

    Private Sub CtrCrea()
        ' crea la casella
        If c_chb Is Nothing Then
            ' crea la casella
            Me.c_pan.SuspendLayout()
            c_chb = New CheckBox
            c_chb.Name = "c_chb"
            c_chb.Location = New Point(0, 0)
            c_chb.Size = New Size(Me.c_pan.Width, 20)
            AddHandler c_chb.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
            Me.c_pan.Controls.Add(c_chb)
            Me.c_pan.ResumeLayout(False)
        End If
    End Sub

    ' Aggiorna il controllo
    Protected Overrides Sub CtrAggiorna()
        Dim b As Boolean

        MyBase.CtrAggiorna()

        ' Set again because the base CtrAggiorna clears it; setting Checked below raises
        ' CheckedChanged, which must not write the value back.
        m_eventoff = True

        ' crea il controllo
        Me.CtrCrea()

        If Not (Me.Parametro Is Nothing) Then
            c_des.Text = Me.Parametro.Descrizione
            b = RecuperaValore()
            c_chb.Checked = b
            c_chb.FlatStyle = FlatStyle.System
            c_chb.Enabled = True
        Else
            c_chb.Text = String.Empty
            c_chb.Enabled = False
        End If

        m_eventoff = False

    End Sub

    ' Restituisce l'altezza ideale per il controllo
    ' l'altezza ideale e' il minimo indispensabile affinche'
    ' tutti i controlli risultino visibili
    Protected Overrides Function CtrAltezzaIdeale() As Integer
        If c_chb Is Nothing Then
            ' se il controllo non esiste ancora 
            ' presuppone una altezza ideale di una casella di testo
            Return c_pan.Height
        Else
            Return c_chb.Height
        End If
    End Function

    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim checked As Boolean

        If m_eventoff Then Exit Sub

        ' The description is restored first so an earlier error message disappears; if the
        ' parameter rejects the value, the message is shown in its place.
        c_des.Text = Me.Parametro.Descrizione

        Try
            checked = CType(sender, CheckBox).Checked
            Me.ImpostaValore(checked)
        Catch ex As Exception
            c_des.Text = ex.Message
        End Try

    End Sub

End Class
