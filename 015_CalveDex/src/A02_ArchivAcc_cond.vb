' Loads shared reinforcing-steel material, class and calculation values from a key/value passage
' file into module-level fields, for use by several apps. ArA56_impostazionibase must run first:
' it sets the folder and the passage file name that the reader uses. ArA56_letturafiledipassaggio
' reads the file only if a confirmation file in the same folder holds mat_accettato equal to 1. It
' then assigns each line to the field whose key matches and reports success through accettato.
Imports CalveDex.VarBan

Module A02_ArchivAcc_cond

    ''' <summary>
    ''' Fixed confirmation file name, the same for every app, looked up inside ArA54_dirCA.
    ''' </summary>
    Public Const ArA54_nomefilediconferma As String = "acc_mat_conferma.tmp "
    Public ArA54_dirCA As String
    Public ArA54_nomefilepassaggio As String

    ''' <summary>
    ''' These fields are never reset here, so a key missing from the passage file leaves the value
    ''' from an earlier load; e.g. a line keyed "mat_gammaS" fills ArA54_mat_gammaS.
    ''' </summary>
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


    'esiste nella categoria A02 perchè è condiviso tra le varie app

    Sub ArA56_impostazionibase(ByVal inizfile As String)
        ' Both paths used by the reader come from these two fields; e.g. inizfile "X" gives
        ' acc_mat_X.tmp inside the cemarmato subfolder of g_dp.DirCustom.
        ArA54_dirCA = g_dp.DirCustom & "\" & "cemarmato"
        ArA54_nomefilepassaggio = "acc_mat_" & inizfile & ".tmp"
    End Sub

    ''' <summary>
    ''' accettato is 0 after every early exit or read error, and 1 only after the whole passage file
    ''' has been read.
    ''' </summary>
    Sub ArA56_letturafiledipassaggio(ByRef accettato As Integer)
        Dim ris As Integer
        Dim nomefileA1 As String = ArA54_dirCA & "\" & ArA54_nomefilepassaggio
        Dim riga As String = ""

        ' Reset first so that every Exit Sub below reports 0.
        accettato = 0

        'esiste conferma
        If Dir(ArA54_dirCA & "\" & ArA54_nomefilediconferma) = "" Then
            'nessuna conferma da leggere
            Exit Sub
        End If
        'lettura della conferma
        VarieBanali.recordSeccoDaFile(ArA54_dirCA & "\" & ArA54_nomefilediconferma, riga, "mat_accettato", False, 1)
        ' Val reads only the leading number, so "1" and "1.0" pass, while an empty or non-numeric
        ' value gives 0 and stops here.
        If CInt(Val(riga)) <> 1 Then
            'il flag non è stato portato ad 1
            Exit Sub
        End If

        ' A valid confirmation is not enough; the app's own passage file must exist too.
        If Dir(nomefileA1) = "" Then
            'nessun file customizzato presente
            Exit Sub
        End If

        Try
            Using datirecord As New System.IO.StreamReader(nomefileA1)
                ' riga still holds the confirmation value here, which is not Nothing because it
                ' parsed to 1, so the loop is entered; it ends once ReadLine returns Nothing at
                ' end of file.
                While Not riga Is Nothing
                    riga = datirecord.ReadLine()

                    ' Keys are tried in order; a result of 1 moves to the next line without trying
                    ' the rest, and a line that matches no key is ignored.
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_punfil, "mat_punfil")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_puncla, "mat_puncla")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_nomefile, "mat_nomefile")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_norma, "mat_norma")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_descriz_norma, "mat_descriz_norma")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_gammaS, "mat_gammaS")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_mat_Kunitario, "mat_Kunitario")
                    If ris = 1 Then Continue While

                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_denominazione, "cla_denominazione")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_tipoferro, "cla_tipoferro")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_Es, "cla_Es")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_fyk, "cla_fyk")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_ftk, "cla_ftk")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_euk, "cla_euk")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_eudlim, "cla_eudlim")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_coefomog, "cla_coefomog")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cla_SammTA, "cla_SammTA")
                    If ris = 1 Then Continue While

                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cal_kappa, "cal_kappa")
                    If ris = 1 Then Continue While
                    ris = VarieBanali.recordfiledatAssegna_(riga, ArA54_cal_euklim, "cal_euklim")
                    If ris = 1 Then Continue While

                End While
            End Using
        Catch exc As Exception
            ' accettato stays 0, but fields assigned before the error keep their new values.
            MsgBox("Errore in lettura del file " & nomefileA1 & vbCr & "Messaggio: " & exc.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, g_dp.TitoloProg)
            Exit Sub
        End Try

        ' Reached only when the whole file has been read without an exception.
        accettato = 1

    End Sub

End Module
