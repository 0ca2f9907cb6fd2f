''' <summary>
''' Set the public fields before showing the form, because Load reads them.
''' </summary>
Public Class DlgImmagini

    Private Const Im1_numero_immagini As Integer = 2

    Private pb_attivo As PictureBox

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Im2_form_imm_formtext As String = "IMMAGINI"
    Public Im2_form_imm_PBattivo As Integer = 0
    Public Im2_form_imm_nomfil As String = ""

    Private Sub DlgImmagini_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'imposta le immagini su invisibile
        Dim ind_im As Integer = 0
        ' The loop runs at least once and hides indices 0 to Im1_numero_immagini - 1.
        Do
            pbox_(ind_im).Visible = False
            ind_im += 1
        Loop While (ind_im <= Im1_numero_immagini - 1)

        'carica il contorno sulla picturebox attiva
        pb_attivo = pbox_(Im2_form_imm_PBattivo)
        ' With an empty file name the box keeps its designer image.
        If (Im2_form_imm_nomfil <> "") Then
            pb_attivo.Load(Im2_form_imm_nomfil)
        End If
        '
        'form con caption pari al nome del testo
        Me.Text = Im2_form_imm_formtext
        '
        'visualizza la immagine sul form
        pb_attivo.Left = 2
        pb_attivo.Top = 2
        ' AutoSize has already fitted the box to its image, so the form follows the picture size.
        Me.Width = pb_attivo.Width + 10
        Me.Height = pb_attivo.Height + 32
        pb_attivo.Visible = True
    End Sub

    ''' <summary>
    ''' Only 0, 1 and 2 are valid; any other index shows a message, closes the form and returns
    ''' pb00_c.
    ''' </summary>
    Public Function pbox_(ByVal indice As Integer) As PictureBox
        '
        If (indice = 0) Then
            Return pb00_c
        End If
        If (indice = 1) Then
            Return pb01_c
        End If
        If (indice = 2) Then
            Return pb02_c
        End If
        '
        MsgBox("errore")
        Me.Close()
        Return pb00_c
    End Function
End Class
