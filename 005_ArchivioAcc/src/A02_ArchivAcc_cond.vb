' Loads material and steel-class values, handed over through temporary files, into this module's
' public fields. ArA56_impostazionibase must run first, because it sets the directory and the
' passage file name that ArA56_letturafiledipassaggio reads. Reading goes ahead only when a
' separate confirmation file exists in that directory and its mat_accettato record equals 1. Each
' line of the passage file is then matched by key to one field. The caller learns the outcome
' through the accettato argument.
Imports System.IO
Imports p_gest.gest
Module A02_ArchivAcc_cond
    'variabili per AccMat.exe
    Public Const ArA54_nomefilediconferma As String = "acc_mat_conferma.tmp "
    Public ArA54_dirCA As String
    Public ArA54_nomefilepassaggio As String
    Public ArA54_mat_punfil As Integer
    Public ArA54_mat_puncla As Integer
    Public ArA54_mat_nomefile As String
    Public ArA54_mat_norma As String
    Public ArA54_mat_descriz_norma As String
    Public ArA54_mat_gammaS As Double
    Public ArA54_mat_Kunitario As Integer
    Public ArA54_cla_denominazione As String
    Public ArA54_cla_tipoferro As Integer
    Public ArA54_cla_Es As Double
    Public ArA54_cla_fyk As Double
    Public ArA54_cla_ftk As Double
    Public ArA54_cla_euk As Double
    Public ArA54_cla_eudlim As Double
    Public ArA54_cla_coefomog As Double
    Public ArA54_cla_SammTA As Double
    Public ArA54_cal_kappa As Double
    Public ArA54_cal_euklim As Double

    Public Sub ArA56_impostazionibase(ByVal inizfile As String)
        ' The confirmation file and the passage file are both looked up in this subfolder; for
        ' example, inizfile "x" gives the passage name acc_mat_x.tmp.
        ArA54_dirCA = p_gest.gest.Gestionale.ge2_dir.dirCus & "\cemarmato"
        ArA54_nomefilepassaggio = "acc_mat_" + inizfile + ".tmp"
    End Sub
    Public Sub ArA56_letturafiledipassaggio(ByRef accettato As Integer)
        Dim nomecompleto As String
        Dim riga As String
        nomecompleto = ArA54_dirCA + "\" + ArA54_nomefilepassaggio
        riga = ""
        ' Reset first so that every early exit below reports the data as not accepted.
        accettato = 0
        If Dir(ArA54_dirCA + "\" + ArA54_nomefilediconferma) = "" Then
            Exit Sub
        End If
        VarBan.VarieBanali.recordSeccoDaFile(ArA54_dirCA + "\" + ArA54_nomefilediconferma, riga, "mat_accettato", False, 1)
        ' Val yields 0 for a missing or non-numeric record, so only a value that reads as 1 lets
        ' the load continue.
        If CInt(Val(riga)) <> 1 Then
            Exit Sub
        End If
        If Dir(nomecompleto) = "" Then
            Exit Sub
        End If
        Try
            Using leggat As New StreamReader(nomecompleto)
                ' riga still holds the confirmation record here, so the loop is entered; it ends
                ' after ReadLine returns Nothing at the end of the file.
                Do While riga IsNot Nothing
                    riga = leggat.ReadLine()
                    ' Each line is tried against the keys in turn, and once the helper returns 1
                    ' the remaining keys are skipped for that line.
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_punfil, "mat_punfil") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_puncla, "mat_puncla") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_nomefile, "mat_nomefile") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_norma, "mat_norma") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_descriz_norma, "mat_descriz_norma") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_gammaS, "mat_gammaS") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_Kunitario, "mat_Kunitario") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_denominazione, "cla_denominazione") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_tipoferro, "cla_tipoferro") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_Es, "cla_Es") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_fyk, "cla_fyk") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_ftk, "cla_ftk") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_euk, "cla_euk") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_eudlim, "cla_eudlim") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_coefomog, "cla_coefomog") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_SammTA, "cla_SammTA") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cal_kappa, "cal_kappa") = 1 Then Continue Do
                    If VarBan.VarieBanali.recordfiledatAssegna_(riga, ArA54_cal_euklim, "cal_euklim") = 1 Then Continue Do
                Loop
            End Using
        Catch EX As Exception
            ' A read error is shown with the program title and leaves accettato at 0.
            MsgBox("Errore in lettura del file " & nomecompleto & vbCr & _
                   "Messaggio: " & EX.Message, MsgBoxStyle.Exclamation, p_gest.gest.Gestionale.ge2_TITOLOPROG)
            Exit Sub
        End Try
        ' Set only after the whole passage file has been read without an exception.
        accettato = 1
    End Sub

End Module
