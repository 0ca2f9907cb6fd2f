' Copies the model held in m_db into the form's controls and runs the form's file, clipboard,
' print, preference and menu commands. CtrlAggiorna is the one method that fills the controls from
' m_db.Modello.Dati. Each command that replaces or changes the model (new, open, save-as, paste
' and the three option dialogs) calls CtrlAggiorna and then DisAggiorna(True), and most of them
' set m_evoff to True before that pair and back to False after it. Inside CtrlAggiorna, the row
' selected in the case grid c_cas decides which case fills the per-case panels, so the case grid
' is rebuilt before those panels are written.
Imports MideVan

Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

#Region "Controlla il modello"

    ''' <summary>
    ''' Data flows one way here, from the model to the controls, and nothing is written back. Lists
    ''' and grids are resized from the model's counts before their cells are written, so the counts
    ''' and the per-index arrays in Dati must agree.
    ''' </summary>
    Friend Sub CtrlAggiorna()

        ' forza titolo
        Me.Text = g_dp.IntestazioneProgramma()

        ' par.1.2 Nome del calcolo
        Me.c_tool_cd_cmb.BeginUpdate()
        ' The selection is read before Items.Clear wipes it, so it can be restored once the list
        ' has been rebuilt.
        Dim indice = Me.c_tool_cd_cmb.SelectedIndex
        Me.c_tool_cd_cmb.Items.Clear()
        ' The list gets one entry per load case, stress row and drainage mode. A case with 3
        ' stress rows whose geotechnical type has both the Drenato and NonDrenato flags adds 6
        ' items. A case whose geotechnical type is Nessuno falls back to its equilibrium type and
        ' adds one non-drained=False item per row. A case with neither type adds nothing.
        For i = 0 To m_db.Modello.Dati.CasNumero - 1
            For k = 0 To m_db.Modello.Dati.CasSolNumero(i) - 1
                If m_db.Modello.Dati.CasTipoVerificaGeo(i) <> Geo.Comportamento.Nessuno Then
                    ' The flag is tested with (value And flag) = flag rather than equality, so a
                    ' combined value matches both tests and yields both a drained and an undrained
                    ' entry for the same row.
                    If Geo.Comportamento.Drenato = (m_db.Modello.Dati.CasTipoVerificaGeo(i) And Geo.Comportamento.Drenato) Then Me.c_tool_cd_cmb.Items.Add(New IperFond.IndiciCaso(i, k, False))
                    If Geo.Comportamento.NonDrenato = (m_db.Modello.Dati.CasTipoVerificaGeo(i) And Geo.Comportamento.NonDrenato) Then Me.c_tool_cd_cmb.Items.Add(New IperFond.IndiciCaso(i, k, True))
                ElseIf m_db.Modello.Dati.CasTipoVerificaEqu(i) <> ProGeo.ModIperFond.ModTipoVerificaEqu.Nessuna Then
                    Me.c_tool_cd_cmb.Items.Add(New IperFond.IndiciCaso(i, k, False))
                End If
            Next
        Next
        ' The test is indice > 0, so a previous selection of 0 or -1 goes to the second branch. An
        ' index beyond the new item count is also reset. For example, an old index of 4 with only
        ' 3 items now selects item 0, and an empty list is left with no selection.
        If indice > 0 AndAlso indice < Me.c_tool_cd_cmb.Items.Count Then
            Me.c_tool_cd_cmb.SelectedIndex = indice
        ElseIf Me.c_tool_cd_cmb.Items.Count > 0 Then
            Me.c_tool_cd_cmb.SelectedIndex = 0
        End If
        ' EndUpdate closes the BeginUpdate above. Without it the combo would stay in update mode
        ' and would not redraw its rebuilt items.
        Me.c_tool_cd_cmb.EndUpdate()

        ' par.2 Modello del terreno 
        ' .1  Centro della fondazione
        Me.c_fon_z0.NumValore = m_db.Modello.Dati.FonCentro.z
        ' .2  Altezza delle fondazione
        Me.c_fon_alt.NumValore = m_db.Modello.Dati.FonAltezza
        ' .4  Peso di volume della fondazione
        Me.c_fon_gvol.NumValore = m_db.Modello.Dati.FonPesoDiVolumeFondazione
        ' .5.1  Forma rettangolare; 
        ' .5.2  Forma ellittica
        Select Case m_db.Modello.Dati.FonForma
            ' Only the rectangular and circular shapes have a radio button.
            Case G2d.Forma.Rettangolare
                Me.c_fon_fo0.Checked = True
            Case G2d.Forma.Cerchio
                Me.c_fon_fo1.Checked = True
            ' Any other shape value unchecks both buttons, so no shape is shown as selected.
            Case Else
                Me.c_fon_fo0.Checked = False
                Me.c_fon_fo1.Checked = False
        End Select
        ' .6.1 Lato lungo della fondazione rettangolare
        Me.c_fon_ret_lx.NumValore = m_db.Modello.Dati.FonRetLatoX
        ' .6.2 Lato corto della fondazione rettangolare
        Me.c_fon_ret_ly.NumValore = m_db.Modello.Dati.FonRetLatoY
        ' .6.3 Inclinazione rispetto al semiasse x positivo
        Me.c_fon_ret_inc.NumValore = m_db.Modello.Dati.FonRetAngoloRotazione
        ' .6.4 Asse intorno al quale avviene la rotazione
        Select Case m_db.Modello.Dati.FonRetAsseRotazione
            ' Position 0 of the axis combo takes every value other than AsseX and AsseY. These
            ' positions must stay aligned with the order of the combo's items.
            Case G2d.AsseCartesiano.AsseX
                Me.c_fon_ret_ass.SelectedIndex = 1
            Case G2d.AsseCartesiano.AsseY
                Me.c_fon_ret_ass.SelectedIndex = 2
            Case Else
                Me.c_fon_ret_ass.SelectedIndex = 0
        End Select
        ' .7.1 Diametro della fondazione circolare
        Me.c_fon_cir_d.NumValore = m_db.Modello.Dati.FonCerDiametro
        ' .8.1 Altezza del sottofondo
        Me.c_fon_sot_alt.NumValore = m_db.Modello.Dati.FonSottofondoAltezza
        ' .8.2 Fuoriuscita del sottofondo rispetto al perimetro della fondazione
        Me.c_fon_sot_fuo.NumValore = m_db.Modello.Dati.FonSottofondoFuoriuscita
        ' .8.3 Peso di volume del sottofondo
        Me.c_fon_sot_gvol.NumValore = m_db.Modello.Dati.FonPesoDiVolumeSottofondo
        ' .9 Spostamento del punto di calcolo delle sollecitazioni
        Me.c_fon_pso_dx.NumValore = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni.u
        ' The u, v and w components of the offset go to the dx, dy and dz fields respectively.
        Me.c_fon_pso_dy.NumValore = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni.v
        Me.c_fon_pso_dz.NumValore = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni.w

        ' par.2.11 Stratigrafia
        Me.c_stra.GriNumRig = m_db.Modello.Dati.StrNumero
        ' GriNumRig is set before the loop so that rows 0 to StrNumero-1 exist when their cells
        ' are written. Column 1 of the layer grid is not written by this loop.
        For i = 0 To m_db.Modello.Dati.StrNumero - 1
            Me.c_stra.GriTitoloRighe(i).Titolo = CStr(i + 1)
            Me.c_stra.GriTitoloRighe(i).Descrizione = "Strato " & CStr(i + 1)
            Me.c_stra.GriValoreStringa(i, 0) = m_db.Modello.Dati.StrNome(i)
            Me.c_stra.GriValoreNumero(i, 2) = m_db.Modello.Dati.StrZ0(i)
            Me.c_stra.GriValoreNumero(i, 3) = m_db.Modello.Dati.StrZ1(i)
            Me.c_stra.GriValoreNumero(i, 4) = m_db.Modello.Dati.StrGd(i)
            Me.c_stra.GriValoreNumero(i, 5) = m_db.Modello.Dati.StrGt(i)
            Me.c_stra.GriValoreNumero(i, 6) = m_db.Modello.Dati.StrCoe(i)
            Me.c_stra.GriValoreNumero(i, 7) = m_db.Modello.Dati.StrFi(i)
            Me.c_stra.GriValoreNumero(i, 8) = m_db.Modello.Dati.StrModG1(i)
            Me.c_stra.GriValoreNumero(i, 9) = m_db.Modello.Dati.StrSu(i)
            Me.c_stra.GriValoreNumero(i, 10) = m_db.Modello.Dati.StrRQD(i)
        Next

        ' par.2.12 Falde
        Me.c_fald.GriNumRig = m_db.Modello.Dati.FalNumero
        ' Columns 3 and 4 hold the two boolean flags as indexes, 1 for True and 0 for False. The
        ' other columns hold numbers.
        For i = 0 To m_db.Modello.Dati.FalNumero - 1
            Me.c_fald.GriTitoloRighe(i).Titolo = CStr(i + 1)
            Me.c_fald.GriTitoloRighe(i).Descrizione = "Falda " & CStr(i + 1)
            Me.c_fald.GriValoreNumero(i, 0) = m_db.Modello.Dati.FalZ0(i)
            Me.c_fald.GriValoreNumero(i, 1) = m_db.Modello.Dati.FalZ1(i)
            Me.c_fald.GriValoreNumero(i, 2) = m_db.Modello.Dati.FalGw(i)
            If m_db.Modello.Dati.FalAttiva(i) Then
                Me.c_fald.GriValoreIndice(i, 3) = 1
            Else
                Me.c_fald.GriValoreIndice(i, 3) = 0
            End If
            If m_db.Modello.Dati.FalUsaZp(i) Then
                Me.c_fald.GriValoreIndice(i, 4) = 1
            Else
                Me.c_fald.GriValoreIndice(i, 4) = 0
            End If
            Me.c_fald.GriValoreNumero(i, 5) = m_db.Modello.Dati.FalZp(i)
        Next

        ' The selected case row is read before GriNumRig is reassigned, so it can be checked
        ' against the new row count.
        Dim i_riga = Me.c_cas.GriSelRig

        ' par.3.1.1 Caso  di carico
        Me.c_cas.GriNumRig = m_db.Modello.Dati.CasNumero
        For i = 0 To m_db.Modello.Dati.CasNumero - 1
            Me.c_cas.GriTitoloRighe(i).Titolo = "Caso " & CStr(i + 1)
            Me.c_cas.GriTitoloRighe(i).Descrizione = "Caso " & CStr(i + 1)
            Me.c_cas.GriValoreStringa(i, 0) = m_db.Modello.Dati.CasNome(i)
        Next
        ' A still-valid row is re-activated only if the grid's selection moved away from it.
        ' Otherwise row 0 is taken when any case exists, or nothing at all. For example, a
        ' selected row 5 with 3 cases now in the model gives i_riga = 0. A model with no cases
        ' gives i_riga = -1.
        If i_riga >= 0 AndAlso i_riga < Me.c_cas.GriNumRig Then
            If Me.c_cas.GriSelRig <> i_riga Then Me.c_cas.GriAttivaRiga(i_riga)
        Else
            If Me.c_cas.GriNumRig > 0 Then
                If Me.c_cas.GriSelRig <> 0 Then Me.c_cas.GriAttivaRiga(0)
                i_riga = 0
            Else
                Me.c_cas.GriAttivaNulla()
                i_riga = -1
            End If
        End If

        ' The row is checked again against CasNumero, because every per-case array below is
        ' indexed by i_riga. The -1 from an empty grid leads to the branch that disables the
        ' panels and clears their controls.
        If i_riga >= 0 AndAlso i_riga < m_db.Modello.Dati.CasNumero Then
            ' par.3.1 Sollecitazioni e verifiche
            Me.c_tencas1.PanTitolo = String.Format("Caso {0} : Sollecitazioni e verifiche", i_riga + 1)
            Me.c_tencas1.Enabled = True
            ' par.3.2 Sisma  
            Me.c_tencas2.PanTitolo = String.Format("Caso {0} : Sisma", i_riga + 1)
            Me.c_tencas2.Enabled = True
            ' par.3.3 Coefficienti di sicurezza
            Me.c_tencas3.PanTitolo = String.Format("Caso {0} : Coefficienti di sicurezza", i_riga + 1)
            Me.c_tencas3.Enabled = True

            ' These checkboxes use the same bitwise flag test as the calculation combo, so a case
            ' can show both drained and undrained checks, or both overturning and uplift, at once.
            Me.c_cas_sol_cappordre.Checked = Geo.Comportamento.Drenato = (m_db.Modello.Dati.CasTipoVerificaGeo(i_riga) And Geo.Comportamento.Drenato)
            Me.c_cas_sol_capporndr.Checked = Geo.Comportamento.NonDrenato = (m_db.Modello.Dati.CasTipoVerificaGeo(i_riga) And Geo.Comportamento.NonDrenato)
            Me.c_cas_sol_equrib.Checked = ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento = (m_db.Modello.Dati.CasTipoVerificaEqu(i_riga) And ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento)
            Me.c_cas_sol_equupl.Checked = ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento = (m_db.Modello.Dati.CasTipoVerificaEqu(i_riga) And ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento)
            Me.c_cas_sol_pp.Checked = m_db.Modello.Dati.CasAggiungiPesoProprioFondazione(i_riga)
            Me.c_cas_sol_pm.Checked = m_db.Modello.Dati.CasAggiungiPesoProprioSottofondo(i_riga)


            ' Index 0 of the effect combo covers any value other than Favorevole and Sfavorevole.
            Select Case m_db.Modello.Dati.CasEffettoPesoProprio(i_riga)
                Case ProGeo.ModIperFond.ModTipoEffetto.Favorevole
                    Me.c_cas_tepp.SelectedIndex = 1
                Case ProGeo.ModIperFond.ModTipoEffetto.Sfavorevole
                    Me.c_cas_tepp.SelectedIndex = 2
                Case Else
                    Me.c_cas_tepp.SelectedIndex = 0
            End Select

            ' par.3.1.4 Tabella delle sollecitazioni
            Me.c_cas_sol.GriNumRig = m_db.Modello.Dati.CasSolNumero(i_riga)
            ' In the stress table, column 0 is the name, columns 1 to 3 are the Z, X and Y forces,
            ' and columns 4 and 5 are the X and Y moments, one row per stress entry of the
            ' selected case.
            For i_sol = 0 To m_db.Modello.Dati.CasSolNumero(i_riga) - 1
                Me.c_cas_sol.GriTitoloRighe(i_sol).Titolo = CStr(i_sol + 1)
                Me.c_cas_sol.GriTitoloRighe(i_sol).Descrizione = "Sollecitazione " & CStr(i_sol + 1)
                Me.c_cas_sol.GriValoreStringa(i_sol, 0) = m_db.Modello.Dati.CasSolNome(i_riga, i_sol)
                Me.c_cas_sol.GriValoreNumero(i_sol, 1) = m_db.Modello.Dati.CasSolNorZ(i_riga, i_sol)
                Me.c_cas_sol.GriValoreNumero(i_sol, 2) = m_db.Modello.Dati.CasSolNorX(i_riga, i_sol)
                Me.c_cas_sol.GriValoreNumero(i_sol, 3) = m_db.Modello.Dati.CasSolNorY(i_riga, i_sol)
                Me.c_cas_sol.GriValoreNumero(i_sol, 4) = m_db.Modello.Dati.CasSolMomX(i_riga, i_sol)
                Me.c_cas_sol.GriValoreNumero(i_sol, 5) = m_db.Modello.Dati.CasSolMomY(i_riga, i_sol)
            Next

            ' par.3.2.1 Sisma
            Me.c_cas_sis_usa.Checked = m_db.Modello.Dati.CasSismaAttivo(i_riga)
            ' par.3.2.2 Metodi di calcolo
            ' par.3.2.2.1 Coefficienti sismici
            Me.c_cas_sis_khx.NumValore = m_db.Modello.Dati.CasSismaKhX(i_riga)
            Me.c_cas_sis_khy.NumValore = m_db.Modello.Dati.CasSismaKhY(i_riga)

            ' par.3.3.1 Resistenze
            Me.c_cas_azi_usa.Checked = m_db.Modello.Dati.CasUsaFsAzi(i_riga)
            ' The partial safety factors are converted with CDec because these controls take a
            ' Decimal Value, unlike the NumValore fields above.
            Me.c_cas_azi_gg1fav.Value = CDec(m_db.Modello.Dati.CasFsAziGammaG1Fav(i_riga))
            Me.c_cas_azi_gg1sfa.Value = CDec(m_db.Modello.Dati.CasFsAziGammaG1Sfa(i_riga))
            Me.c_cas_azi_gg2fav.Value = CDec(m_db.Modello.Dati.CasFsAziGammaG2Fav(i_riga))
            Me.c_cas_azi_gg2sfa.Value = CDec(m_db.Modello.Dati.CasFsAziGammaG2Sfa(i_riga))
            Me.c_cas_azi_gqifav.Value = CDec(m_db.Modello.Dati.CasFsAziGammaQiFav(i_riga))
            Me.c_cas_azi_gqisfa.Value = CDec(m_db.Modello.Dati.CasFsAziGammaQiSfa(i_riga))
            Me.c_cas_ter_usa.Checked = m_db.Modello.Dati.CasUsaFsTer(i_riga)
            Me.c_cas_ter_gfi.Value = CDec(m_db.Modello.Dati.CasFsTerGammaFi(i_riga))
            Me.c_cas_ter_gcoe.Value = CDec(m_db.Modello.Dati.CasFsTerGammaCoe(i_riga))
            Me.c_cas_ter_gsu.Value = CDec(m_db.Modello.Dati.CasFsTerGammaSu(i_riga))
            Me.c_cas_ter_gqu.Value = CDec(m_db.Modello.Dati.CasFsTerGammaQu(i_riga))
            Me.c_cas_ter_ggam.Value = CDec(m_db.Modello.Dati.CasFsTerGammaGt(i_riga))
            Me.c_cas_fon_usa.Checked = m_db.Modello.Dati.CasUsaFsFondSup(i_riga)
            Me.c_cas_fon_grv.Value = CDec(m_db.Modello.Dati.CasFsFondGammaRv(i_riga))
            Me.c_cas_fon_grh.Value = CDec(m_db.Modello.Dati.CasFsFondGammaRh(i_riga))
            Me.c_cas_fon_gre.Value = CDec(m_db.Modello.Dati.CasFsFondGammaRe(i_riga))
            Me.c_cas_equ_usa.Checked = m_db.Modello.Dati.CasUsaFsEquIdr(i_riga)
            Me.c_cas_equ_equ.Value = CDec(m_db.Modello.Dati.CasFsEquIdrGammaRequ(i_riga))
            Me.c_cas_equ_upl.Value = CDec(m_db.Modello.Dati.CasFsEquIdrGammaRupl(i_riga))

        Else
            ' par.3.1 Sollecitazioni e verifiche
            Me.c_tencas1.PanTitolo = "Selezionare un caso - Sollecitazioni e verifiche"
            ' With no case selected, all three case panels are disabled and their titles ask for a
            ' case to be chosen. Their controls are then reset below, so values from a previously
            ' shown case do not stay visible.
            Me.c_tencas1.Enabled = False
            ' par.3.2 Sisma  
            Me.c_tencas2.PanTitolo = "Selezionare un caso - Sisma"
            Me.c_tencas2.Enabled = False
            ' par.3.3 Coefficienti di sicurezza
            Me.c_tencas3.PanTitolo = "Selezionare un caso - Coefficienti di sicurezza"
            Me.c_tencas3.Enabled = False

            Me.c_cas_sol_cappordre.Checked = False
            Me.c_cas_sol_capporndr.Checked = False
            Me.c_cas_sol_equrib.Checked = False
            Me.c_cas_sol_equupl.Checked = False
            Me.c_cas_sol_pp.Checked = False
            Me.c_cas_sol_pm.Checked = False
            ' SelectedIndex -1 leaves the effect combo with no item selected, instead of showing
            ' the "other" entry at position 0.
            Me.c_cas_tepp.SelectedIndex = -1

            ' par.3.1.4 Tabella delle sollecitazioni
            Me.c_cas_sol.GriNumRig = 0

            ' par.3.2.1 Sisma
            Me.c_cas_sis_usa.Checked = False
            ' par.3.2.2 Metodi di calcolo
            ' par.3.2.2.1 Coefficienti sismici
            Me.c_cas_sis_khx.NumValore = 0
            Me.c_cas_sis_khy.NumValore = 0

            ' par.3.3.1 Resistenze
            Me.c_cas_azi_usa.Checked = False
            ' Every safety factor is zeroed while no case is selected.
            Me.c_cas_azi_gg1fav.Value = 0
            Me.c_cas_azi_gg1sfa.Value = 0
            Me.c_cas_azi_gg2fav.Value = 0
            Me.c_cas_azi_gg2sfa.Value = 0
            Me.c_cas_azi_gqifav.Value = 0
            Me.c_cas_azi_gqisfa.Value = 0
            Me.c_cas_ter_usa.Checked = False
            Me.c_cas_ter_gfi.Value = 0
            Me.c_cas_ter_gcoe.Value = 0
            Me.c_cas_ter_gsu.Value = 0
            Me.c_cas_ter_gqu.Value = 0
            Me.c_cas_ter_ggam.Value = 0
            Me.c_cas_fon_usa.Checked = False
            Me.c_cas_fon_grv.Value = 0
            Me.c_cas_fon_grh.Value = 0
            Me.c_cas_fon_gre.Value = 0
            Me.c_cas_equ_usa.Checked = False
            Me.c_cas_equ_equ.Value = 0
            Me.c_cas_equ_upl.Value = 0
        End If

        ' par.5.1.1.1 Inclinazione del piano di campagna rispetto all'asse x
        Me.c_cal_incterx.NumValore = m_db.Modello.Dati.McCapPorInclinazionePianoCampagnaX
        ' par.5.1.1.2 Inclinazione del piano di campagna rispetto all'asse y
        Me.c_cal_inctery.NumValore = m_db.Modello.Dati.McCapPorInclinazionePianoCampagnaY
        ' par.5.1.1 Trascura le sollecitazioni di alleggerimento
        Me.c_cal_cp_trsl.Checked = m_db.Modello.Dati.McCapPorTrascuraCaricoLaterale

        ' par.5.1.2.1 Coefficienti di forma, approfon. e inclinazione del carico, inclinaz. fondazione e piano di campagna
        ' 9.2.1	Fattore N_q
        Select Case m_db.Modello.Dati.McCapPorDrenMcNq
            ' Each method combo that follows uses the same scheme: position 0 takes unlisted
            ' values, and positions 1 and up follow the order of the Case lines, which must match
            ' the order of the combo's items.
            Case Geo.MCalFondSupFattoreNq.Prandtl
                Me.c_cal_cpd_mcnq.SelectedIndex = 1
            Case Geo.MCalFondSupFattoreNq.Terzaghi
                Me.c_cal_cpd_mcnq.SelectedIndex = 2
            Case Geo.MCalFondSupFattoreNq.Meyerhof
                Me.c_cal_cpd_mcnq.SelectedIndex = 3
            Case Geo.MCalFondSupFattoreNq.StaggZienkiewicz
                Me.c_cal_cpd_mcnq.SelectedIndex = 4
            Case Else
                Me.c_cal_cpd_mcnq.SelectedIndex = 0
        End Select
        ' 9.2.2	Fattore N_c
        Select Case m_db.Modello.Dati.McCapPorDrenMcNc
            Case Geo.MCalFondSupFattoreNc.Reissner
                Me.c_cal_cpd_mcnc.SelectedIndex = 1
            Case Geo.MCalFondSupFattoreNc.Terzaghi
                Me.c_cal_cpd_mcnc.SelectedIndex = 2
            Case Geo.MCalFondSupFattoreNc.Meyerhof
                Me.c_cal_cpd_mcnc.SelectedIndex = 3
            Case Geo.MCalFondSupFattoreNc.StaggZienkiewicz
                Me.c_cal_cpd_mcnc.SelectedIndex = 4
            Case Else
                Me.c_cal_cpd_mcnc.SelectedIndex = 0
        End Select
        ' 9.2.3	Fattore N_gamma
        Select Case m_db.Modello.Dati.McCapPorDrenMcNg
            ' The N_gamma combo has five named methods, so its highest index is 5, one more than
            ' the N_q and N_c combos.
            Case Geo.MCalFondSupFattoreNg.Terzaghi
                Me.c_cal_cpd_mcng.SelectedIndex = 1
            Case Geo.MCalFondSupFattoreNg.Meyerhof
                Me.c_cal_cpd_mcng.SelectedIndex = 2
            Case Geo.MCalFondSupFattoreNg.Vesic
                Me.c_cal_cpd_mcng.SelectedIndex = 3
            Case Geo.MCalFondSupFattoreNg.BrinchHansen
                Me.c_cal_cpd_mcng.SelectedIndex = 4
            Case Geo.MCalFondSupFattoreNg.StaggZienkiewicz
                Me.c_cal_cpd_mcng.SelectedIndex = 5
            Case Else
                Me.c_cal_cpd_mcng.SelectedIndex = 0
        End Select
        ' 9.2.4	Fattori di forma
        Select Case m_db.Modello.Dati.McCapPorDrenMcForma
            Case Geo.MCalFondSupFattoriForma.Terzaghi
                Me.c_cal_cpd_mcforma.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriForma.Meyerhof
                Me.c_cal_cpd_mcforma.SelectedIndex = 2
            Case Geo.MCalFondSupFattoriForma.DeBeer
                Me.c_cal_cpd_mcforma.SelectedIndex = 3
            Case Else
                Me.c_cal_cpd_mcforma.SelectedIndex = 0
        End Select
        ' 9.2.5 Fattori di approfondimento
        Select Case m_db.Modello.Dati.McCapPorDrenMcApprofondimento
            Case Geo.MCalFondSupFattoriProfondita.Meyerhof
                Me.c_cal_cpd_mcapprof.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriProfondita.BrinchHansen
                Me.c_cal_cpd_mcapprof.SelectedIndex = 2
            Case Else
                Me.c_cal_cpd_mcapprof.SelectedIndex = 0
        End Select
        ' 9.2.6.1	Inclinazione del carico
        Select Case m_db.Modello.Dati.McCapPorDrenMcInclinazioneCarico
            Case Geo.MCalFondSupFattoriIncliCar.Meyerhof
                Me.c_cal_cpd_mcicar.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriIncliCar.Vesic
                Me.c_cal_cpd_mcicar.SelectedIndex = 2
            Case Else
                Me.c_cal_cpd_mcicar.SelectedIndex = 0
        End Select
        ' 9.2.6.2	Inclinazione della fondazione
        Select Case m_db.Modello.Dati.McCapPorDrenMcInclinazioneFondazione
            Case Geo.MCalFondSupFattoriIncliFon.BrinchHansen
                Me.c_cal_cpd_mcifon.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriIncliFon.Vesic
                Me.c_cal_cpd_mcifon.SelectedIndex = 2
            Case Else
                Me.c_cal_cpd_mcifon.SelectedIndex = 0
        End Select
        ' 9.2.6.3 	Inclinazione del piano di campagna
        Select Case m_db.Modello.Dati.McCapPorDrenMcInclinazioneTerreno
            Case Geo.MCalFondSupFattoriIncliTer.BrinchHansen
                Me.c_cal_cpd_mciter.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriIncliTer.Vesic
                Me.c_cal_cpd_mciter.SelectedIndex = 2
            Case Else
                Me.c_cal_cpd_mciter.SelectedIndex = 0
        End Select
        ' 9.2.7	Sisma
        Select Case m_db.Modello.Dati.McCapPorDrenMcSisma
            Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                Me.c_cal_cpd_mcsis.SelectedIndex = 1
            Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                Me.c_cal_cpd_mcsis.SelectedIndex = 2
            Case Else
                Me.c_cal_cpd_mcsis.SelectedIndex = 0
        End Select

        ' par.5.3.2.0 Resistenze
        ' 10.2	Verifiche di resistenza
        ' a. Scorrimento fra piano di posa e terreno
        Me.c_cal_rs_badf.NumValore = m_db.Modello.Dati.McResScoBaseDeltaSuFi
        Me.c_cal_rs_baac.NumValore = m_db.Modello.Dati.McResScoBaseAderenzaSuCoe
        Me.c_cal_rs_baas.NumValore = m_db.Modello.Dati.McResScoBaseAderenzaSuSu
        ' b. Scorrimento lungo i piani verticali
        Me.c_cal_rs_kap.Value = CDec(m_db.Modello.Dati.McResScoParetiCoefKaScorrimento * 100)
        Me.c_cal_rs_kadf.NumValore = m_db.Modello.Dati.McResScoParetiDeltaSuFiKaScorrimento
        Me.c_cal_rs_kpp.Value = CDec(m_db.Modello.Dati.McResScoParetiCoefKpScorrimento * 100)
        Me.c_cal_rs_kpdf.NumValore = m_db.Modello.Dati.McResScoParetiDeltaSuFiKpScorrimento

    End Sub

#End Region

#Region "File"

    ''' <summary>
    ''' Marks the data as modified before ProgNuovoFile runs, with SalvaFile passed as the save
    ''' callback. It then replaces m_db with a new DBIperFond and refreshes the controls from it.
    ''' </summary>
    Private Sub CtrlNuovoFile()

        ' segnala modificato
        g_dp.DatiModificati = True

        ' inizializza progetto
        g_dp.ProgNuovoFile(Me.c_salvafile, AddressOf SalvaFile, True, True)

        ' inizializza dati generali
        m_db = New ProGeo.DBIperFond()
        ' Called on the new model before the first refresh, so the case grid and the calculation
        ' combo show whatever cases it adds.
        m_db.Modello.Dati.CasAggiungiNTC18Approccio2(True, False, False)

        ' aggiorna il controllo con il nuovo modello
        CtrlAggiorna()
        DisAggiorna(True)

    End Sub

    ''' <summary>
    ''' The refresh runs after ProgApriFile whether or not a file was actually opened, because its
    ''' result is not checked here.
    ''' </summary>
    Private Sub CtrlApriFile()

        ' segnala modificato
        g_dp.DatiModificati = True

        ' apri file
        g_dp.ProgApriFile(Me.c_aprifile, Me.c_salvafile, AddressOf ApriFile, AddressOf SalvaFile, True, True)

        ' aggiorna il controllo con il nuovo modello
        m_evoff = True
        ' m_evoff stays True for both the control refresh and DisAggiorna, and is cleared only
        ' after both have returned.
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Sub

    ''' <summary>
    ''' Returns ProgSalvaFile's result directly and does not refresh the controls, because saving
    ''' under the current name leaves the model unchanged.
    ''' </summary>
    Private Function CtrlSalvaFile() As Boolean

        Return g_dp.ProgSalvaFile(Me.c_salvafile, AddressOf SalvaFile, True)

    End Function

    ''' <summary>
    ''' The result is assigned to the function name and returned when the method ends. The refresh
    ''' that follows also rewrites the window title from g_dp.IntestazioneProgramma, so the title
    ''' reflects the name just chosen.
    ''' </summary>
    Private Function CtrlSalvaFileConNome() As Boolean

        ' salva file con nome
        CtrlSalvaFileConNome = g_dp.ProgSalvaFileConNome(Me.c_salvafile, AddressOf SalvaFile, True)

        ' aggiorna il controllo
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Function

    ''' <summary>
    ''' Returns ProgEsciFile's result to the caller, which decides from it whether the exit goes
    ''' ahead.
    ''' </summary>
    Private Function CtrlEsciFile() As Boolean

        ' segnala modificato
        g_dp.DatiModificati = True

        ' esci dal file
        Return g_dp.ProgEsciFile(Me.c_salvafile, AddressOf SalvaFile, True, True)

    End Function

    ''' <summary>
    ''' The report is produced through the CreaRelazione callback, and an empty string is passed as
    ''' the last argument.
    ''' </summary>
    Private Sub CtrlSalvaRelazione()

        ' salva relazione
        g_dp.ProgSalvaRelazione(Me.c_salvafile, AddressOf CreaRelazione, True, True, String.Empty)

    End Sub

    ''' <summary>
    ''' When the data has no origin (Nessuna) the method returns without saving or showing a
    ''' message. Otherwise SalvaTutto writes to "fondaz" and the confirmation names that same
    ''' folder, so the two strings must be changed together.
    ''' </summary>
    Private Sub CtrlSalvaTutto()

        ' controlla stato
        If m_db.Dati.Origine = ProGeo.DatiIperFond.OrigineDati.Nessuna Then Exit Sub

        ' salva tutto
        m_db.SalvaTutto(g_dp, "fondaz", Nothing, Nothing)

        ' avvisa l'utente
        MessageBox.Show("Dati aggiornati nella cartella ""fondaz""", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

#End Region

#Region "Appunti"

    ''' <summary>
    ''' Copies the whole model through AppuntiCopia, and nothing on the form changes.
    ''' </summary>
    Private Sub CtrlAppuntiCopia()

        ' copia i dati negli appunti
        Call AppuntiCopia()

    End Sub

    ''' <summary>
    ''' When AppuntiRecupera returns Nothing, the model and the controls are left as they were.
    ''' Otherwise the whole Modello is replaced by the pasted one and the form is refreshed from it.
    ''' </summary>
    Private Sub CtrlAppuntiIncolla()

        ' recupera i dati dagli appunti
        Dim appunti = AppuntiRecupera()

        ' aggiorna dati e controllo esecuzione
        If appunti IsNot Nothing Then

            ' aggiorna dati
            m_db.Modello = appunti

            ' aggiorna controllo
            m_evoff = True
            CtrlAggiorna()
            DisAggiorna(True)
            m_evoff = False

        End If

    End Sub

#End Region

#Region "Stampante"

    ''' <summary>
    ''' The report tab is selected first, so the web control is visible when the report is built.
    ''' The argument to CtrAttivaPannelli is computed from the tab just selected, the same
    ''' expression CtrlAnteprimaStampa uses.
    ''' </summary>
    Private Sub CtrlStampa()

        ' seleziona pagina
        c_tabcad.SelectedTab = c_tabcad_rel
        ' CreaRelazioneWebCtr runs before the print dialog, so c_web prints a report built from
        ' the current model.
        CtrAttivaPannelli(c_tabcad.SelectedTab Is c_tabcad_cad)

        ' crea la relazione
        CreaRelazioneWebCtr()

        ' stampa relazione
        c_web.ShowPrintDialog()

    End Sub

    ''' <summary>
    ''' Follows the same steps as CtrlStampa but ends with the print preview dialog instead of the
    ''' print dialog.
    ''' </summary>
    Private Sub CtrlAnteprimaStampa()

        ' seleziona pagina
        c_tabcad.SelectedTab = c_tabcad_rel
        CtrAttivaPannelli(c_tabcad.SelectedTab Is c_tabcad_cad)

        ' crea la relazione
        CreaRelazioneWebCtr()

        ' anteprima stampa
        c_web.ShowPrintPreviewDialog()

    End Sub

#End Region

#Region "Preferenze"

    ''' <summary>
    ''' The defaults are read into m_db.Modello.Opzioni from the first global parameter set, and
    ''' only when the parameter dialog returns True. Any exception is shown in a message box, and
    ''' the controls are refreshed afterwards in every case.
    ''' </summary>
    Private Sub CtrlOpzioni()

        Try

            ' proprieta' generali
            If g_dp.ApriGestioneParametriGlobali("DorriLin", Me, c_msg_box) Then

                ' legge i valori predefiniti
                m_db.Modello.Opzioni.LeggiValori(g_dp.ParGlo(0), Nothing)

            End If

        Catch ex As Exception

            ' mostra messaggio di errore
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' aggiorna il controllo con il nuovo modello
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Sub

    ''' <summary>
    ''' The Using block disposes the dialog when it closes. Its result is not read, and the form is
    ''' refreshed afterwards whatever happened.
    ''' </summary>
    Private Sub CtrlOpzioniRelazione()

        Try

            ' mostra form
            Using form As New DlgOpzioniRelazione()
                form.ShowDialog(Me)
            End Using

        Catch ex As Exception

            ' mostra messaggio di errore
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' aggiorna il controllo con il nuovo modello
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Sub

    ''' <summary>
    ''' Unlike CtrlOpzioni, the dialog's return value is ignored here and nothing is read into the
    ''' model, but the controls are still refreshed after it closes.
    ''' </summary>
    Private Sub CtrlOpzioniPrinera()

        Try

            ' proprieta' Prinera
            g_dp.ApriGestioneParametriGlobali("DorriLin_Prinera", Me, c_msg_box)

        Catch ex As Exception

            ' mostra messaggio di errore
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' aggiorna il controllo con il nuovo modello
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False

    End Sub

#End Region

#Region "Menu"

    ''' <summary>
    ''' Reads the snap grid settings from the menu's text boxes. Double.Parse uses the current
    ''' culture, so the decimal separator must match it.
    ''' </summary>
    Private Sub CtrlAttivaTrappolaDaMenu()

        ' prepara parametri
        Dim abilita As Boolean
        Dim dx, dy As Double
        Dim tx0, ty0 As Double
        ' If any of the four fields fails to parse, for example "abc" in the X step box, the
        ' method returns silently and CtrlAttivaTrappola is not called, so the previous snap
        ' settings remain in effect.
        Try
            abilita = c_cmcad_gri.Checked
            dx = Double.Parse(c_cmcad_grix.Text)
            dy = Double.Parse(c_cmcad_griy.Text)
            tx0 = Double.Parse(c_cmcad_grix0.Text)
            ty0 = Double.Parse(c_cmcad_griy0.Text)
        Catch ex As Exception
            Exit Sub
        End Try

        ' attiva la trappola
        CtrlAttivaTrappola(abilita, dx, dy, tx0, ty0)

    End Sub

#End Region

End Class
