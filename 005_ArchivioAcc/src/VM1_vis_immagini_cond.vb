''' <summary>
''' Shows one picture in a modal dialog. The picture can come from an Image object, a file on disk
''' or a resource embedded in the assembly. Each public loader puts the picture into PB_immagine_c
''' and then calls VM4_interna, which stores the title and position and opens the dialog. The Load
''' handler then sizes the form around the picture box and moves it to the stored coordinates.
''' </summary>
Public Class VM1_vis_immagini_cond

    Private VM3_mouse_X As Integer
    Private VM3_mouse_Y As Integer
    Private Sub VM1_visulizza_immagini_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PB_immagine_c.Left = 2
        PB_immagine_c.Top = 2
        Me.Width = PB_immagine_c.Width + 10
        Me.Height = PB_immagine_c.Height + 32

        ' Both coordinates must be above zero, so the default -1 (or a 0 on either axis) leaves
        ' the form at its default position.
        If VM3_mouse_X > 0 And VM3_mouse_Y > 0 Then
            Me.Left = VM3_mouse_X
            Me.Top = VM3_mouse_Y
        End If

    End Sub


    Private Sub VM4_interna(ByVal titoloform As String, ByVal pos_X As Integer, ByVal pos_y As Integer)

        Me.Text = titoloform
        VM3_mouse_X = pos_X
        VM3_mouse_Y = pos_y

        Me.ShowDialog()

    End Sub


    Public Sub VM2_carica_da_image(ByVal varimm As System.Drawing.Image, Optional ByVal titoloform As String = "IMMAGINE", _
                                   Optional ByVal pos_X As Integer = -1, Optional ByVal pos_y As Integer = -1)

        PB_immagine_c.Image = varimm

        Call VM4_interna(titoloform, pos_X, pos_y)

    End Sub


    Public Sub VM2_carica_da_file(ByVal nomfil As String, Optional ByVal titoloform As String = "IMMAGINE", _
                                   Optional ByVal pos_X As Integer = -1, Optional ByVal pos_y As Integer = -1)

        On Error GoTo L0
        PB_immagine_c.Image = New Bitmap(Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(nomfil))))
        On Error GoTo 0
        Call VM4_interna(titoloform, pos_X, pos_y)
        Exit Sub

' Any failure in reading or decoding lands here, not only a missing file, and the dialog is never
' shown.
L0:
        On Error GoTo 0
        MsgBox("File immagine non trovato:" & Chr(13) & nomfil, MsgBoxStyle.Exclamation, "VISUALIZZATORE IMMAGINI")
        Me.Close()
    End Sub

    Public Sub VM2_carica_da_risorsa_incorporata(ByVal nomris As String, Optional ByVal titoloform As String = "IMMAGINE", _
                                   Optional ByVal pos_X As Integer = -1, Optional ByVal pos_y As Integer = -1)


        Dim ris0 As System.IO.Stream
        Dim immx0 As Bitmap

        ' The resource name is the form's CompanyName, a dot, then nomris; for example, nomris
        ' "logo.png" looks up "<CompanyName>.logo.png".
        ris0 = Me.GetType().Assembly.GetManifestResourceStream(Me.CompanyName & "." & nomris)
        If ris0 Is Nothing Then
            MsgBox("File immagine non trovato:" & Chr(13) & nomris, MsgBoxStyle.Exclamation, "VISUALIZZATORE IMMAGINI")
            Me.Close()
            Exit Sub
        End If
        immx0 = New Bitmap(ris0)
        PB_immagine_c.Image = immx0

        Call VM4_interna(titoloform, pos_X, pos_y)

        ' These lines run only after the user closes the dialog, because ShowDialog blocks. The
        ' image is detached from the picture box before the bitmap is disposed.
        PB_immagine_c.Image = Nothing
        immx0.Dispose()
        ris0.Close()

    End Sub

End Class
