' Runs the panels of the main IperFond window: the CAD snap grid and its menu items, the load-case
' wizard and bulk editor, import from Prinera sources, and the form's load, close, resize, key,
' mouse and numeric-field events. Each case or import action changes m_db or m_db.Modello.Dati,
' then calls CtrlAggiorna and DisAggiorna(True) while m_evoff is True. Several event handlers
' return at once when m_evoff is set, so these programmatic control updates are not treated as
' user edits. The command queue c_cmd_coda gets CAD mouse input, and gets Escape whenever it holds
' commands.
Imports MideVan
Imports MideVan.Geo
Imports MideVan.ProGeo
Imports MideVan.ProGeo.ModIperFond

Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form


    'pannelli di controllo cad
    Private Sub CtrlAttivaTrappola(ByVal att As Boolean,
                                   ByVal px As Double, ByVal py As Double, ByVal ox As Double, ByVal oy As Double)
        'controlli
        If px <= 0 Then Return
        ' A zero or negative step on either axis makes the method return before anything is
        ' written, so the steps, the origin and the activation state all stay as they were.
        If py <= 0 Then Return
        'legge dati
        c_cad.CadTrappolaGrigliaPassoX = px
        c_cad.CadTrappolaGrigliaPassoY = py
        ' Steps and origin are stored even when att is False, so they are kept for a later
        ' activation.
        c_cad.CadTrappolaGrigliaOrigine = New G2dPunto(ox, oy)
        'setta attivazione
        If att Then
            ' Activating first switches off every snap type and then enables only the grid type,
            ' so the grid becomes the only active snap. Deactivating clears only the global flag
            ' and leaves the per-type settings untouched.
            c_cad.CadTrappolaAttivaTutti(False)
            c_cad.CadTrappolaAttivaTipo(CadTipoTrappola.Griglia, True)
            c_cad.CadTrappolaAttiva = True
        Else
            c_cad.CadTrappolaAttiva = False
        End If
    End Sub
    ''' <summary>
    ''' Copies the snap state back into the menu items. The grid item is checked only when snapping
    ''' is on globally and the grid type is active. Steps and origin are shown with two decimals in
    ''' the current culture, so a step of 0.5 shows as "0.50" with a dot separator.
    ''' </summary>
    Friend Sub CtrlAggiornaMenuCad()
        'checked 
        c_cmcad_gri.Checked = (c_cad.CadTrappolaAttiva AndAlso _
                               c_cad.CadTrappolaTipoAttivo(CadTipoTrappola.Griglia))
        'leggo passi 
        c_cmcad_grix.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoX)
        c_cmcad_griy.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoY)
        'leggo origine
        c_cmcad_grix0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.x)
        c_cmcad_griy0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.y)
    End Sub


    'pannello casi carichi
    Private Sub CtrlWizardCasi()
        'dati
        Dim elimina_tutto As Boolean
        Dim opere_di_sostegno As Boolean
        Dim i_fin As Integer
        ' Counts the cases that exist before generation. The action step uses it so that only
        ' newly generated cases get the "Azione" solicitation. It stays 0 when existing cases are
        ' deleted, so every case is then processed.
        Dim old_num_cas As Integer
        'esegue procedura
        Try
            ' Cancelling returns from inside the Try, so the refresh at the end is skipped. The
            ' selected families are generated in a fixed order: DM88, NTC08 approach 1, approach
            ' 2, equilibrium, uplift, then NTC18 approach 2, equilibrium, uplift.
            Dim frm As New DlgProponiCasi
            If frm.ShowDialog <> DialogResult.OK Then Return
            elimina_tutto = frm.CasEliminaEsistenti
            opere_di_sostegno = frm.CasOpereDiSostegno
            Dim new_tipo_ver_g As Geo.Comportamento = frm.CasTipoVerifica
            old_num_cas = 0
            If Not elimina_tutto Then old_num_cas = m_db.Modello.Dati.CasNumero
            If frm.CasGeneraDM88 Then
                Dim old_fin As Integer = 0
                ' The range of new cases starts after the cases that already exist, or at 0 when
                ' this generator is told to replace them. For example, 5 existing cases plus 3
                ' generated give CasNumero 8, and the loop sets cases 5 to 7.
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiDM88(elimina_tutto, opere_di_sostegno)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = new_tipo_ver_g
                    ' The two flags are combined with Or, so every DM88 case carries both
                    ' Ribaltamento and Sollevamento, along with the geotechnical type chosen in
                    ' the dialog.
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Ribaltamento Or ModTipoVerificaEqu.Sollevamento
                Next
                ' Only the first selected generator may delete existing cases. Every later one
                ' gets False and appends after the cases already made.
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC08Approccio1 Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC08Approccio1(elimina_tutto, False, opere_di_sostegno)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = new_tipo_ver_g
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Nessuna
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC08Approccio2 Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC08Approccio2(elimina_tutto, False, opere_di_sostegno)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = new_tipo_ver_g
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Nessuna
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC08Equ Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC08Equilibrio(elimina_tutto, False)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    ' Equilibrium cases ignore the dialog's geotechnical choice and get Nessuno.
                    ' Together with a non-Nessuna equilibrium type, this is the combination that
                    ' swaps the favourable and unfavourable factors in the action step.
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = Geo.Comportamento.Nessuno
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Ribaltamento
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC08Upl Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC08Sollevamento(elimina_tutto, False)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = Geo.Comportamento.Nessuno
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Sollevamento
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC18Approccio2 Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC18Approccio2(elimina_tutto, False, opere_di_sostegno)
                i_fin = m_db.Modello.Dati.CasNumero
                ' Unlike the other branches, this one sets only the geotechnical type and leaves
                ' CasTipoVerificaEqu as the generator left it.
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = new_tipo_ver_g
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC18Equ Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC18Equilibrio(elimina_tutto, False, opere_di_sostegno)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = Geo.Comportamento.Nessuno
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Ribaltamento
                Next
                elimina_tutto = False
            End If
            If frm.CasGeneraNTC18Upl Then
                Dim old_fin As Integer = 0
                If Not elimina_tutto Then old_fin = m_db.Modello.Dati.CasNumero
                m_db.Modello.Dati.CasAggiungiNTC18Sollevamento(elimina_tutto, False)
                i_fin = m_db.Modello.Dati.CasNumero
                For i = old_fin To i_fin - 1
                    m_db.Modello.Dati.CasTipoVerificaGeo(i) = Geo.Comportamento.Nessuno
                    m_db.Modello.Dati.CasTipoVerificaEqu(i) = ModTipoVerificaEqu.Sollevamento
                Next
                elimina_tutto = False
            End If
            ' For every case from old_num_cas onward, solicitation 0 is renamed "Azione" and its
            ' five components are zeroed. Then the G1, G2 and Q sextets from the dialog are added,
            ' each scaled by its own factor.
            If frm.CasGeneraAzioni Then
                For k As Integer = old_num_cas To m_db.Modello.Dati.CasNumero - 1
                    m_db.Modello.Dati.CasSolNome(k, 0) = "Azione"
                    m_db.Modello.Dati.CasSolNorZ(k, 0) = 0
                    m_db.Modello.Dati.CasSolNorX(k, 0) = 0
                    m_db.Modello.Dati.CasSolNorY(k, 0) = 0
                    m_db.Modello.Dati.CasSolMomX(k, 0) = 0
                    m_db.Modello.Dati.CasSolMomY(k, 0) = 0
                    'g1
                    Dim fs_g1 As Double = 1
                    Dim az_g1 As SdcSestettoSol = frm.CasAzioniG1
                    If m_db.Modello.Dati.CasUsaFsAzi(k) Then
                        ' Only the sign of NorZ picks the factor, and NorZ = 0 takes the Else
                        ' branch. For an ordinary case with NorZ = -100 and CasFsAziGammaG1Sfa(k)
                        ' = 1.3, fs_g1 is 1.3 and NorZ gains -130. An equilibrium-only case (geo
                        ' Nessuno, equ not Nessuna) takes Fav for negative NorZ instead.
                        If az_g1.NorZ < 0 Then
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                                m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_g1 = m_db.Modello.Dati.CasFsAziGammaG1Fav(k)
                            Else
                                fs_g1 = m_db.Modello.Dati.CasFsAziGammaG1Sfa(k)
                            End If
                        Else
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                             m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_g1 = m_db.Modello.Dati.CasFsAziGammaG1Sfa(k)
                            Else
                                fs_g1 = m_db.Modello.Dati.CasFsAziGammaG1Fav(k)
                            End If
                        End If
                    End If
                    ' The single factor scales all five components, and += builds on the zeroed
                    ' values, so the result is the sum of the three scaled sextets.
                    m_db.Modello.Dati.CasSolNorZ(k, 0) += az_g1.NorZ * fs_g1
                    m_db.Modello.Dati.CasSolNorX(k, 0) += az_g1.NorX * fs_g1
                    m_db.Modello.Dati.CasSolNorY(k, 0) += az_g1.NorY * fs_g1
                    m_db.Modello.Dati.CasSolMomX(k, 0) += az_g1.MomX * fs_g1
                    m_db.Modello.Dati.CasSolMomY(k, 0) += az_g1.MomY * fs_g1
                    'g2
                    Dim fs_g2 As Double = 1
                    ' G2 follows the G1 selection rule exactly, using the G2 Fav/Sfa pair.
                    Dim az_g2 As SdcSestettoSol = frm.CasAzioniG2
                    If m_db.Modello.Dati.CasUsaFsAzi(k) Then
                        If az_g2.NorZ < 0 Then
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                                m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_g2 = m_db.Modello.Dati.CasFsAziGammaG2Fav(k)
                            Else
                                fs_g2 = m_db.Modello.Dati.CasFsAziGammaG2Sfa(k)
                            End If
                        Else
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                              m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_g2 = m_db.Modello.Dati.CasFsAziGammaG2Sfa(k)
                            Else
                                fs_g2 = m_db.Modello.Dati.CasFsAziGammaG2Fav(k)
                            End If
                        End If
                    End If
                    m_db.Modello.Dati.CasSolNorZ(k, 0) += az_g2.NorZ * fs_g2
                    m_db.Modello.Dati.CasSolNorX(k, 0) += az_g2.NorX * fs_g2
                    m_db.Modello.Dati.CasSolNorY(k, 0) += az_g2.NorY * fs_g2
                    m_db.Modello.Dati.CasSolMomX(k, 0) += az_g2.MomX * fs_g2
                    m_db.Modello.Dati.CasSolMomY(k, 0) += az_g2.MomY * fs_g2
                    'q
                    Dim fs_qi As Double = 1
                    ' The variable action Q follows the same rule, using the Qi Fav/Sfa pair.
                    Dim az_qi As SdcSestettoSol = frm.CasAzioniQ
                    If m_db.Modello.Dati.CasUsaFsAzi(k) Then
                        If az_qi.NorZ < 0 Then
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                                m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_qi = m_db.Modello.Dati.CasFsAziGammaQiFav(k)
                            Else
                                fs_qi = m_db.Modello.Dati.CasFsAziGammaQiSfa(k)
                            End If
                        Else
                            If m_db.Modello.Dati.CasTipoVerificaGeo(k) = Geo.Comportamento.Nessuno AndAlso _
                              m_db.Modello.Dati.CasTipoVerificaEqu(k) <> ModTipoVerificaEqu.Nessuna Then
                                fs_qi = m_db.Modello.Dati.CasFsAziGammaQiSfa(k)
                            Else
                                fs_qi = m_db.Modello.Dati.CasFsAziGammaQiFav(k)
                            End If
                        End If
                    End If
                    m_db.Modello.Dati.CasSolNorZ(k, 0) += az_qi.NorZ * fs_qi
                    m_db.Modello.Dati.CasSolNorX(k, 0) += az_qi.NorX * fs_qi
                    m_db.Modello.Dati.CasSolNorY(k, 0) += az_qi.NorY * fs_qi
                    m_db.Modello.Dati.CasSolMomX(k, 0) += az_qi.MomX * fs_qi
                    m_db.Modello.Dati.CasSolMomY(k, 0) += az_qi.MomY * fs_qi
                Next
            End If
        Catch ex As Exception
            ' An exception stops generation where it happened. Cases and solicitations already
            ' written stay in the model, and the refresh below still runs.
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        'aggiorna
        m_evoff = True
        ' m_evoff is held True while the grid row is reselected and the controls are refreshed, so
        ' the handlers that check it ignore these changes. Row 0 is selected only when the grid
        ' has rows.
        If c_cas.GriNumRig > 0 Then c_cas.GriAttivaRiga(0)
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Sub
    ''' <summary>
    ''' When a flag property has a value, True adds that flag with Or and False clears it with And
    ''' Not, and the other flags are kept. For example, Drenato Or NonDrenato with CasCpScDren =
    ''' False becomes NonDrenato. A property without a value leaves that flag alone.
    ''' </summary>
    Private Sub CtrlEditaCasi()
        'dati
        Dim i As Integer
        Dim j As Integer
        'esegue procedura
        Try
            Dim frm As New DlgModificaCasi
            If frm.ShowDialog <> DialogResult.OK Then Return
            For i = 0 To m_db.Modello.Dati.CasNumero - 1
                If frm.CasCpScDren.HasValue Then
                    If frm.CasCpScDren.Value Then
                        ' Every existing case is changed, not only the selected grid row.
                        m_db.Modello.Dati.CasTipoVerificaGeo(i) = m_db.Modello.Dati.CasTipoVerificaGeo(i) Or Geo.Comportamento.Drenato
                    Else
                        m_db.Modello.Dati.CasTipoVerificaGeo(i) = m_db.Modello.Dati.CasTipoVerificaGeo(i) And Not Geo.Comportamento.Drenato
                    End If
                End If
                If frm.CasCpScNonDren.HasValue Then
                    If frm.CasCpScNonDren.Value Then
                        m_db.Modello.Dati.CasTipoVerificaGeo(i) = m_db.Modello.Dati.CasTipoVerificaGeo(i) Or Geo.Comportamento.NonDrenato
                    Else
                        m_db.Modello.Dati.CasTipoVerificaGeo(i) = m_db.Modello.Dati.CasTipoVerificaGeo(i) And Not Geo.Comportamento.NonDrenato
                    End If
                End If
                If frm.CasRibaltamento.HasValue Then
                    If frm.CasRibaltamento.Value Then
                        m_db.Modello.Dati.CasTipoVerificaEqu(i) = m_db.Modello.Dati.CasTipoVerificaEqu(i) Or ModTipoVerificaEqu.Ribaltamento
                    Else
                        m_db.Modello.Dati.CasTipoVerificaEqu(i) = m_db.Modello.Dati.CasTipoVerificaEqu(i) And Not ModTipoVerificaEqu.Ribaltamento
                    End If
                End If
                If frm.CasSollevamento.HasValue Then
                    If frm.CasSollevamento.Value Then
                        m_db.Modello.Dati.CasTipoVerificaEqu(i) = m_db.Modello.Dati.CasTipoVerificaEqu(i) Or ModTipoVerificaEqu.Sollevamento
                    Else
                        m_db.Modello.Dati.CasTipoVerificaEqu(i) = m_db.Modello.Dati.CasTipoVerificaEqu(i) And Not ModTipoVerificaEqu.Sollevamento
                    End If
                End If
                ' A numeric property with a value overwrites that component in every solicitation
                ' of every case. Components without a value keep their current numbers.
                For j = 0 To m_db.Modello.Dati.CasSolNumero(i) - 1
                    If frm.CasSolV.HasValue Then
                        m_db.Modello.Dati.CasSolNorZ(i, j) = frm.CasSolV.Value
                    End If
                    If frm.CasSolHx.HasValue Then
                        m_db.Modello.Dati.CasSolNorX(i, j) = frm.CasSolHx.Value
                    End If
                    If frm.CasSolHy.HasValue Then
                        m_db.Modello.Dati.CasSolNorY(i, j) = frm.CasSolHy.Value
                    End If
                    If frm.CasSolMx.HasValue Then
                        m_db.Modello.Dati.CasSolMomX(i, j) = frm.CasSolMx.Value
                    End If
                    If frm.CasSolMy.HasValue Then
                        m_db.Modello.Dati.CasSolMomY(i, j) = frm.CasSolMy.Value
                    End If
                Next
            Next
        Catch ex As Exception
            ' As in the wizard, changes made before an exception stay, and the refresh still runs.
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        'aggiorna
        m_evoff = True
        If c_cas.GriNumRig > 0 Then c_cas.GriAttivaRiga(0)
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub

    'Pannello di controllo m_file/Importa
    Private Sub CtrlImportaPrinera()
        'dati
        Dim frm As New DlgImportaAltelin
        'setta origine dati da db
        With frm
            ' The dialog opens prefilled with the origin and identifiers stored in m_db.Dati.
            .Origine = m_db.Dati.Origine
            .OriDWNodoNome = m_db.Dati.OriDWNodoNome
            .OriDWTravataId = m_db.Dati.OriDWTravataId
            .OriDWMacroguscioId = m_db.Dati.OriDWMacroguscioId
            .OriDWGusciId = m_db.Dati.OriDWGusciId
        End With
        'mostra dialogo
        If frm.ShowDialog <> DialogResult.OK Then Return
        'chiama importazione dati
        Dim opz As DBIperFond.OpzioniPrinera
        Dim ok As Boolean
        Dim err As AppMsgMessageBox
        'importa
        opz = CreaOpzioniImportazioniPrinera()
        ok = False
        err = New AppMsgMessageBox
        ' Only the identifier that matches the chosen origin is passed. Any other origin returns
        ' at once, with no import and no refresh.
        Select Case frm.Origine
            Case DatiIperFond.OrigineDati.NodoPrinera
                ok = m_db.ImportaDaPrineraNodo(frm.OriDWNodoNome, False, g_dp, opz, err)
            Case DatiIperFond.OrigineDati.TravataPrinera
                ok = m_db.ImportaDaPrineraTravata(frm.OriDWTravataId, False, g_dp, opz, err)
            Case DatiIperFond.OrigineDati.MacroguscioPrinera
                ok = m_db.ImportaDaPrineraMacroguscio(frm.OriDWMacroguscioId, False, g_dp, opz, err)
            Case DatiIperFond.OrigineDati.GusciPrinera
                ok = m_db.ImportaDaPrineraGusci(frm.OriDWGusciId, False, g_dp, opz, err)
            Case Else
                Return
        End Select
        ' Only success produces a message here. The refresh below runs whether or not the import
        ' succeeded.
        If ok Then
            MessageBox.Show("Importazione riuscita", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        'aggiorna
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub
    Private Sub CtrlAggiornaPrinera()
        ' Re-reads only the solicitations, with the same options and no dialog. The refresh runs
        ' after both success and failure.
        Dim opz As DBIperFond.OpzioniPrinera = CreaOpzioniImportazioniPrinera()
        'errore
        Dim err As New AppMsgMessageBox
        Dim ok As Boolean = m_db.ImportaDaPrineraSollecitazioni(g_dp, opz, err)
        If ok Then
            MessageBox.Show("Importazione riuscita", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        'aggiorna
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub

    'controlli pannello
    Private Sub CtrAttivaPannelli(ByVal att As Boolean)
        ' Menus, toolbar and tab control are enabled or disabled together.
        c_menu_imp.Enabled = att
        c_menu_info.Enabled = att
        c_menu_mod.Enabled = att
        c_tool.Enabled = att
        c_tabctr.Enabled = att
    End Sub


    ''' <summary>
    ''' The activation dialog appears only when there is no protection and the demo is active.
    ''' Cancel closes the form. OK starts a new instance and closes this one. Any other result lets
    ''' loading continue normally.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        'attiva la maschera demo
        If g_dp.Protezione = Est.LivelloProtezione.Nessuno AndAlso g_dp.DemoAttiva Then
            Dim dlgdemo As New DlgAttivazione
            Dim k As DialogResult = dlgdemo.ShowDialog(Me)
            If k = Windows.Forms.DialogResult.Cancel Then
                Me.Close()
                Return
            ElseIf k = DialogResult.OK Then
                'avvia nuova istanza
                MessageBox.Show("IS IperFond attivato correttamente! Il programma verrà riavviato automaticamente.", _
                                g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' If AvviaNuovaIstanza returns False, a second message asks the user to restart.
                ' In both cases this form then closes.
                If Not App.AvviaNuovaIstanza() Then
                    MessageBox.Show("IS IperFond attivato correttamente! Si consiglia di riavviare il programma.", _
                                    g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                'chiude questa form
                Me.Close()
                Return
            End If
        End If
        'lascio caricamento libero
    End Sub
    ''' <summary>
    ''' The base call raises Closing first, and then e.Cancel is overwritten: never blocked in demo
    ''' mode, otherwise set by CtrlEsciFile, where True keeps the form open.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If g_dp.DemoAttiva Then Return
        e.Cancel = CtrlEsciFile()


    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Only a change of WindowState, such as maximize or restore, re-optimizes the CAD view.
        ' Plain size drags keep the same state and return here.
        If Me.WindowState = m_wsold Then Return
        'reimposta vista finestra affinchè sia massima
        c_cad.CadVistaOttimizza()
        'salva stato
        m_wsold = Me.WindowState
    End Sub
    ''' <summary>
    ''' One Escape does one thing. A non-empty command queue takes precedence and gets
    ''' ChiudiOAnnulla(True). Only with an empty queue is a checked grid snap switched off. m_evoff
    ''' is held True meanwhile, so the Checked change is not handled a second time.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If m_evoff Then Return
        'se escape controlla di interrompere comando in esecuzione
        If e.KeyCode = Keys.Escape Then
            If c_cmd_coda.Numero > 0 Then
                c_cmd_coda.ChiudiOAnnulla(True)
            ElseIf c_cmcad_gri.Checked Then
                m_evoff = True
                c_cmcad_gri.Checked = False
                CtrlAttivaTrappolaDaMenu()
                m_evoff = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The command panels are enabled only while the CAD tab is selected.
    ''' </summary>
    Private Sub c_tabcad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tabcad.Click
        If m_evoff Then Return
        'attiva pannelli comandi
        CtrAttivaPannelli(c_tabcad.SelectedTab Is c_tabcad_cad)
        'aggiorna menu
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Clicks reach the queue only when it holds at least one command.
    ''' </summary>
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick
        If m_evoff Then Return
        'coda comandi
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.DatiCadMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' The status bar updates even while m_evoff is set. It shows the TrappolaPuntoReale point as
    ''' two numbers joined by a semicolon, for example "1.50;-2.00" with a dot separator.
    ''' </summary>
    Private Sub c_cad_ISCadMouseMove(ByVal sender As Object, ByVal e As MideVan.CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseMove
        'aggiorna barra stato
        c_status_mouse.Text = String.Format("{0:N2}", e.TrappolaPuntoReale.x) & ";" & String.Format("{0:N2}", e.TrappolaPuntoReale.y)
        If m_evoff Then Return
        'coda comandi
        c_cmd_coda.DatiCadMouseMove(sender, e)

    End Sub

    ''' <summary>
    ''' Navigation and drag-and-drop are switched off after each completed document, so the loaded
    ''' page cannot be replaced from inside the browser.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        'blocca comportamento esterno
        c_web.AllowNavigation = False
        c_web.AllowWebBrowserDrop = False
    End Sub

    ''' <summary>
    ''' ConsentiModifica tells the numeric control whether to accept the typed value. If the model
    ''' setter throws, the edit is refused and the message appears in the status bar.
    ''' </summary>
    Private Sub c_fon_z0_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_z0.ISNumTextChanging
        If m_evoff Then Return
        'controlli
        Try
            ' FonCentro is rebuilt as a whole point, keeping x and y and replacing only z.
            m_db.Modello.Dati.FonCentro = New G3dPunto(m_db.Modello.Dati.FonCentro.x, m_db.Modello.Dati.FonCentro.y, e.ValoreNuovo)
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' This handler does not check m_evoff, so redraws also happen after programmatic changes.
    ''' </summary>
    Private Sub c_fon_z0_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_z0.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    Private Sub c_fon_alt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_alt.ISNumTextChanging
        If m_evoff Then Return
        'controlli
        Try
            ' The same accept-or-refuse pattern applies: an exception from the FonAltezza setter
            ' rejects the value and reports it in the status bar.
            m_db.Modello.Dati.FonAltezza = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_alt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_alt.ISNumTextChanged
        DisAggiorna(False)
    End Sub
End Class
