Imports System
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Editor for an RGB colour parameter: a clickable panel painted with the value.
''' </summary>
Public Class AppCtrParColor


#Region " Dichiarazioni del Componente "

    Private c_col As Panel

#End Region

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere qualsiasi codice di inizializzazione dopo la chiamata a InitializeComponent()
        c_col = Nothing
        Me.CtrCrea()
        Me.CtrAggiorna()

    End Sub

    Private Function RecuperaValore() As Color
        Dim obj As Object

        obj = Me.Parametro.ValoreParametro
        ' A missing value returns Nothing, which for the Color structure is Color.Empty; a value
        ' that is not a Color throws InvalidCastException.
        If obj Is Nothing Then Return Nothing
        Return DirectCast(obj, Color)
    End Function
    Private Sub ImpostaValore(ByVal c As Color)
        Me.Parametro.ValoreParametro = c
    End Sub

    Private Sub CtrCrea()
        If c_col Is Nothing Then
            ' crea la casella
            Me.c_pan.SuspendLayout()
            c_col = New Panel
            c_col.Name = "c_col"
            c_col.Location = New Point(0, 0)
            c_col.Size = New Size(Me.c_pan.Width, 20)
            AddHandler c_col.Click, AddressOf Me.Panel_Click
            Me.c_pan.Controls.Add(c_col)
            Me.c_pan.ResumeLayout(False)
        End If
    End Sub

    Protected Overrides Sub CtrAggiorna()
        Dim c As Color

        MyBase.CtrAggiorna()

        m_eventoff = True

        ' crea il controllo
        Me.CtrCrea()

        If Not (Me.Parametro Is Nothing) Then
            c_des.Text = Me.Parametro.Descrizione
            c = RecuperaValore()
            c_col.BackColor = c
            c_col.Enabled = True
        Else
            c_col.BackColor = SystemColors.Control
            c_col.Enabled = False
        End If

        m_eventoff = False
    End Sub

    ' Restituisce l'altezza ideale per il controllo
    ' l'altezza ideale e' il minimo indispensabile affinche'
    ' tutti i controlli risultino visibili
    Protected Overrides Function CtrAltezzaIdeale() As Integer
        If c_col Is Nothing Then
            ' se il controllo non esiste ancora 
            ' presuppone una altezza ideale di un pannello
            Return c_pan.Height
        Else
            Return c_col.Height
        End If
    End Function

    Private Sub Panel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As Color

        ' No dialog opens while a refresh is in progress.
        If m_eventoff Then Exit Sub

        c_col_dlg.Color = c_col.BackColor

        c_col_dlg.SolidColorOnly = True
        If (c_col_dlg.ShowDialog = DialogResult.OK) Then
            c = c_col.BackColor
            ' Compared by ARGB, so choosing the same colour under another name (named or plain)
            ' writes nothing.
            If c.ToArgb <> c_col_dlg.Color.ToArgb Then
                ' Written to the parameter before repainting; if ImpostaValore throws, the panel
                ' keeps its old colour.
                ImpostaValore(c_col_dlg.Color)
                c_col.BackColor = c_col_dlg.Color
            End If
        End If

    End Sub

End Class
