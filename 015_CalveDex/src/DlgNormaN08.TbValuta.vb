' Copies one edited text box of the dialog into the matching slot at index 1 of arrays held by
' g_db, and checks a lower bound, and for some fields an upper bound, before storing. The box is
' matched by reference against a fixed set of controls, and each branch jumps to Esci as soon as
' it is handled. A value that fails its check is not stored, and the earlier stored value stays in
' place. Every path ends by calling PannelloScrivi(1) while the shared flag m_DisattivaEvento is
' still set, and only then clears it.
Partial Public Class DlgNormaN08
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni"
    ' Generali -------------------------------------------------------------------
    '
    ' Il booleano che disattiva la gestione dell'evento change delle textbox.

#End Region

#Region "Gestione della finestra"

    ''' <summary>
    ''' Tb must be one of the dialog's own controls, because matching uses Is (reference identity),
    ''' not the name or text. A box that matches no branch changes nothing but still reaches Esci.
    ''' </summary>
    Public Overloads Sub TbValuta(ByVal Tb As System.Windows.Forms.TextBox, Optional ByVal origine As Integer = -1)
        '
        ' Flexi 2 
        '
        If m_DisattivaEvento Or Tb.ReadOnly Then Exit Sub
        '
        m_DisattivaEvento = True
        ' The default origine of -1, like any value other than 0, stores the input. An origine of
        ' 0 skips all storing and goes straight to the PannelloScrivi(1) call at Esci.
        If (origine <> 0) Then
            '
            If Tb Is Me.c_fer_k Then
                ' Val reads only the leading number and gives 0 for empty or non-numeric text, so
                ' "abc" is rejected by this bound. For example, "0.8" is ignored and "1.5" is
                ' stored, in the column picked by the current nr2_N08_Fer_Tipo(1).
                If Val(Tb.Text) < 1.0 Then GoTo Esci
                g_db.nr2_N08_Fer_Kappa(1, g_db.nr2_N08_Fer_Tipo(1)) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_gc Then
                ' A lower bound of NULLO_generico (0.000001) makes these fields strictly positive: zero, empty text
                ' and negatives are all rejected.
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClG_AGammac(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_des Then
                ' Description fields are only trimmed and have no check, so empty text is stored
                ' as an empty string.
                g_db.nr2_N08_ClG_ADes(1) = Trim(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_fck Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClG_Afck(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_ec2 Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                ' The stored value is the typed number divided by MOLEPS, so the text box and the
                ' array hold different scales. Every field that ends in /MOLEPS follows this rule.
                g_db.nr2_N08_ClG_Aec2(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_ecu Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClG_Aecu(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clsget_acc Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClG_Alfacc(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_gc Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClT_Gammac(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_des Then
                g_db.nr2_N08_ClT_ADes(1) = Trim(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_fck Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClT_Afck(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_ec2 Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClT_Aec2(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_ecu Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClT_Aecu(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_acc Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_ClT_Alfacc(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_des Then
                g_db.nr2_N08_fer_ADes(1) = Trim(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_E Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Fer_AEs(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_fyk Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Fer_Afyk(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_gs Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Fer_AGammas(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_euk Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Fer_Aeuk(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_rckmol Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_RckMol(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fer_omogen Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Fer_Omogen(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_cav_gs Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Cav_Gammas(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_cav_moltDc Then
                ' The range is inclusive at both ends. For example, "1" is stored, while "1.2" and
                ' "0" are rejected.
                If Val(Tb.Text) < NULLO_generico Or Val(Tb.Text) > 1.0 Then GoTo Esci
                g_db.nr2_N08_Cav_moltDc(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_cav_fptk Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Cav_fptk(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_cav_fyk Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_Cav_fyk(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_Eute Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_clT_Eute(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_clstra_EtaglioUte Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_clT_EtaglioUte(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            '
            If Tb Is Me.c_coprinf Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_coprinf(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_coprsup Then
                If Val(Tb.Text) < NULLO_generico Then GoTo Esci
                g_db.nr2_N08_coprsup(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_epsCS Then
                ' These fields use 0.0 as the bound rather than NULLO_generico, so zero is
                ' accepted here while negatives are still rejected.
                If Val(Tb.Text) < 0.0 Then GoTo Esci
                g_db.pe2_epsCS(1) = Val(Tb.Text) / MOLEPS
                GoTo Esci
            End If
            '
            If Tb Is Me.c_fiFluage Then
                If Val(Tb.Text) < 0.0 Then GoTo Esci
                g_db.pe2_fiFluage(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_ro1000_cl1 Then
                If Val(Tb.Text) < 0.0 Then GoTo Esci
                ' The second index picks the column: 0 for c_ro1000_cl1 and 1 for c_ro1000_cl2,
                ' both in the same pe2_ro1000 array.
                g_db.pe2_ro1000(1, 0) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_ro1000_cl2 Then
                If Val(Tb.Text) < 0.0 Then GoTo Esci
                g_db.pe2_ro1000(1, 1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.c_ril_coefRid Then
                If Val(Tb.Text) < 0.0 Then GoTo Esci
                g_db.pe2_ril_coefRid(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '
            If Tb Is Me.tb_tg2_Mz_trasl_tetafis Then
                ' There is no bound here, so negatives and the 0 that Val gives for empty or
                ' non-numeric text are all stored.
                g_db.tg2_Mz_trasl_tetafis(1) = Val(Tb.Text)
                GoTo Esci
            End If
            If Tb Is Me.tb_tg2_Mz_trasl_tetavar Then
                ' This also has no bound check, like the field above.
                g_db.tg2_Mz_trasl_tetavar(1) = Val(Tb.Text)
                GoTo Esci
            End If
            If Tb Is Me.tb_tg2_tetamax Then
                ' The range is inclusive. For example, "1" and "2.5" are stored, while "0.9" and
                ' "2.6" are rejected.
                If Val(Tb.Text) < 1.0 Or Val(Tb.Text) > 2.5 Then GoTo Esci
                g_db.tg2_tetamax(1) = Val(Tb.Text)
                GoTo Esci
            End If
            If Tb Is Me.tb_tg2_scabrezza_c Then
                ' This has no bound, so any value Val returns is stored, including 0 and
                ' negatives.
                g_db.tg2_scabrezza_c(1) = Val(Tb.Text)
                GoTo Esci
            End If
            If Tb Is Me.tb_tg2_scabrezza_mu Then
                ' This also has no bound, like tg2_scabrezza_c.
                g_db.tg2_scabrezza_mu(1) = Val(Tb.Text)
                GoTo Esci
            End If
            '

        End If
' Every path reaches this label: a stored value, a rejected value, an unmatched box, and origine =
' 0. The only exception is the early Exit Sub for a read-only box or an already-set flag.
Esci:
        ' PannelloScrivi(1) runs while m_DisattivaEvento is still True. Any call back into
        ' TbValuta during it therefore leaves at the first check without storing anything.
        PannelloScrivi(1)
        ' The flag is cleared only after PannelloScrivi(1) returns, so later edits are handled
        ' again.
        m_DisattivaEvento = False
    End Sub

#End Region

End Class
