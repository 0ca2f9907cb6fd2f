' Keeps this control in step with the pile base-resistance model m_mqb. Each QbAttivaMet... setter
' writes its method's active flag into m_mqb and adds or removes that method's tab page. It then
' reapplies the enabled state and the status indicators. QbAggiorna does a full refresh:
' CtrAggiorna copies each method's data and options into the controls, CtrAggiornaAttivi sets
' check marks and enabling from the active flags, and CtrAggiornaSemafori runs after them. The web
' report is rebuilt last. Control writes are bracketed by setting m_eventoff to True and back to
' False, and the report is regenerated only after the flag is cleared.
Imports System.ComponentModel

Partial Public Class CtrPaloQb
    Inherits UserControl

    ''' <summary>
    ''' DefaultValue(True) means the designer serializes the property only when it is False. The
    ''' getter reports whether the page is currently inside c_tab, not the m_mqb flag. The two agree
    ''' only while the page is inserted and removed through this setter. The same pattern repeats
    ''' for each of the seven switchable methods in this file.
    ''' </summary>
    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo di Jamiolkowski e Lancellotta.")> _
    Public Property QbAttivaMetJamLan() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_jalan)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetJamLanAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                ' The model flag is written before the page is touched, so the refresh calls below
                ' already read the new state.
                CtrInserisciPagina(c_tab_jalan)
            Else
                CtrRimuoviPagina(c_tab_jalan)
            End If
            'aggiorno
            m_eventoff = True
            ' The two refresh calls run with m_eventoff held True, and the flag goes back to False
            ' right after them.
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo di Reese e O'Neill.")> _
    Public Property QbAttivaMetReeseONeill() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_reone)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetReeseONeillAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_reone)
            Else
                CtrRimuoviPagina(c_tab_reone)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo di Berezantzev.")> _
    Public Property QbAttivaMetBerezantzev() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_berez)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetBerezantzevAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_berez)
            Else
                CtrRimuoviPagina(c_tab_berez)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo per terreno Coesivo.")> _
    Public Property QbAttivaMetCoesivo() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_coesi)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetCoesivoAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_coesi)
            Else
                CtrRimuoviPagina(c_tab_coesi)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo secondo le raccomandazioni dell'AGI.")> _
    Public Property QbAttivaMetAGI() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_asgit)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetAgiAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_asgit)
            Else
                CtrRimuoviPagina(c_tab_asgit)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo per pali in roccia.")> _
    Public Property QbAttivaMetRoccia() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_rocci)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetRocciaAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_rocci)
            Else
                CtrRimuoviPagina(c_tab_rocci)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    <Category("MideVan"), DefaultValue(True)> _
    <Description("Stabilisce se attivare il metodo per pali avvitati.")> _
    Public Property QbAttivaMetAvvitato() As Boolean
        Get
            Return c_tab.TabPages.Contains(c_tab_avvit)
        End Get
        Set(ByVal QbAttivaMet As Boolean)
            'abilito/disabilito il metodo
            m_mqb.MetAvvitatoAttivo = QbAttivaMet
            'si aggiorna
            If QbAttivaMet Then
                CtrInserisciPagina(c_tab_avvit)
            Else
                CtrRimuoviPagina(c_tab_avvit)
            End If
            'aggiorno
            m_eventoff = True
            CtrAggiornaAttivi()
            CtrAggiornaSemafori()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Full refresh that leaves the selected method as it is.
    ''' </summary>
    Public Sub QbAggiorna()
        QbAggiorna(False)
    End Sub
    ''' <summary>
    ''' atsel asks that, after the refresh, the selected method be moved to one that is still
    ''' active. Active state is applied after the data, so the title check marks end up matching the
    ''' active flags.
    ''' </summary>
    Public Sub QbAggiorna(ByVal atsel As Boolean)
        m_eventoff = True
        CtrAggiorna()                       'dati
        CtrAggiornaAttivi()                 'stato
        CtrAggiornaSemafori()
        If atsel Then
            ' Example: methods A and B are active and the selection is C, which was just switched
            ' off. IndexOf returns -1 and A becomes the selection; a selection of B would be kept.
            ' With no active methods, the selection is left untouched.
            Dim metodi As Geo.MCalPaloQb() = m_mqb.ElencoMetodiAttivi()
            If metodi.Length > 0 Then
                Dim m As Geo.MCalPaloQb = QbMetodoSelezionato
                If Array.IndexOf(metodi, m) < 0 Then 'selezionato non valido
                    'prendo il primo
                    QbMetodoSelezionato = metodi(0)
                End If
            End If
        End If
        ' Cleared before CreaRelazioneWebCtr, so the report rebuild does not run under the flag.
        m_eventoff = False
        'relazione
        CreaRelazioneWebCtr()
    End Sub
    'visualizza la pagina della resistenza
    Public Sub QbVisualizzaResistenza()
        ' Brings the c_webtab_por page into view and ticks the c_relpor_gen, c_reldes_gen and
        ' c_relido_gen options before rebuilding the report. All of these control writes happen
        ' while the flag is set.
        m_eventoff = True
        c_webtab.SelectedTab = c_webtab_por
        c_relpor_gen.Checked = True
        c_reldes_gen.Checked = True
        c_relido_gen.Checked = True
        m_eventoff = False
        'relazione
        CreaRelazioneWebCtr()
    End Sub
    'aggiorna i control
    Private Sub CtrAggiorna()
        '-- assegnato
        c_asseg_des.Text = GeoPaloMetQbAssegnato.Descrizione()
        ' Every method block below follows the same order: description text, active check mark,
        ' coefficient, then its method-specific options and values.
        c_asseg_tit.Checked = m_mqb.MetAssegnatoAttivo
        c_asseg_coe.Value = m_mqb.MetAssegnatoCoef
        c_asseg_pll.NumValore = m_mqb.MetAssegnatoDati.CapPortanteLim
        c_asseg_sdi.Value = m_mqb.MetAssegnatoDati.RapportoSDLimInf
        c_asseg_sdt.Value = m_mqb.MetAssegnatoDati.RapportoSDLimTri
        c_asseg_sde.Value = m_mqb.MetAssegnatoDati.RapportoSDLimEli
        c_asseg_sdm.Value = m_mqb.MetAssegnatoDati.RapportoSDLimMic
        c_asseg_sdv.Value = m_mqb.MetAssegnatoDati.RapportoSDLimAvv
        '-- vesic
        c_vesic_des.Text = GeoPaloMetQbVesic.Descrizione()
        c_vesic_tit.Checked = m_mqb.MetVesicAttivo
        c_vesic_coe.Value = m_mqb.MetVesicCoef
        ' Qb
        Select Case m_mqb.MetVesicDati.MetZcSuD
            ' Only DaDensitaRelativa selects option 1; every other MetZcSuD value falls to option
            ' 0.
            Case GeoPaloMetQbVesic.MetodoZcSuD.DaDensitaRelativa
                c_vesic_dp_1.Checked = True
            Case Else
                c_vesic_dp_0.Checked = True
        End Select
        ' The ratio is clamped to 0..100 and written back into m_mqb, so displaying the data also
        ' corrects the model. For example, 120 becomes 100 in both places.
        If m_mqb.MetVesicDati.MetZcSuD0Rapporto < 0 Then m_mqb.MetVesicDati.MetZcSuD0Rapporto = 0
        If m_mqb.MetVesicDati.MetZcSuD0Rapporto > 100 Then m_mqb.MetVesicDati.MetZcSuD0Rapporto = 100
        c_vesic_dp_0_dp.Value = m_mqb.MetVesicDati.MetZcSuD0Rapporto
        ' The model holds this coefficient as a fraction from 0 to 1, but it is shown as a
        ' percentage. For example, 0.35 is displayed as 35, while 1.4 is first clamped to 1 and
        ' then shown as 100.
        If m_mqb.MetVesicDati.MetZcSuD1Coef < 0 Then m_mqb.MetVesicDati.MetZcSuD1Coef = 0
        If m_mqb.MetVesicDati.MetZcSuD1Coef > 1 Then m_mqb.MetVesicDati.MetZcSuD1Coef = 1
        c_vesic_dp_1_dp.Value = m_mqb.MetVesicDati.MetZcSuD1Coef * 100
        ' Fi
        Select Case m_mqb.MetVesicDati.MetFi
            ' Three-way choice: DaDensitaRelativa gives option 1, DaFi option 2, and any other
            ' value option 0.
            Case GeoPaloMetQbVesic.MetodoFi.DaDensitaRelativa
                c_vesic_fp_1.Checked = True
            Case GeoPaloMetQbVesic.MetodoFi.DaFi
                c_vesic_fp_2.Checked = True
            Case Else
                c_vesic_fp_0.Checked = True
        End Select
        ' MetFi0Fi is loaded whichever option is checked, so its field keeps its value when the
        ' user switches options.
        c_vesic_fp_0_fi.NumValore = m_mqb.MetVesicDati.MetFi0Fi
        If m_mqb.MetVesicDati.MetFi1Coef < 0 Then m_mqb.MetVesicDati.MetFi1Coef = 0
        If m_mqb.MetVesicDati.MetFi1Coef > 1 Then m_mqb.MetVesicDati.MetFi1Coef = 1
        c_vesic_fp_1_fp.Value = m_mqb.MetVesicDati.MetFi1Coef * 100
        '-- SPT
        c_prspt_des.Text = GeoPaloMetQbProvaSPT.Descrizione()
        c_prspt_tit.Checked = m_mqb.MetProvaSPTAttivo
        c_prspt_coe.Value = m_mqb.MetProvaSPTCoef
        ' Four named soil types select options 1 to 4; any remaining TipoTerreno value selects
        ' option 0.
        Select Case m_mqb.MetProvaSPTDati.TipoTerreno
            Case GeoPaloMetQbProvaSPT.TipologiaTerreno.SabbiaFineOLimosa
                c_prspt_ts_1.Checked = True
            Case GeoPaloMetQbProvaSPT.TipologiaTerreno.SabbiaPulita
                c_prspt_ts_2.Checked = True
            Case GeoPaloMetQbProvaSPT.TipologiaTerreno.GhiaiaImpermeabile
                c_prspt_ts_3.Checked = True
            Case GeoPaloMetQbProvaSPT.TipologiaTerreno.GhiaiaPermeabile
                c_prspt_ts_4.Checked = True
            Case Else
                c_prspt_ts_0.Checked = True
        End Select
        '-- CPT
        c_prcpt_des.Text = GeoPaloMetQbProvaCPT.Descrizione()
        c_prcpt_tit.Checked = m_mqb.MetProvaCPTAttivo
        c_prcpt_coe.Value = m_mqb.MetProvaCPTCoef
        ' Same mapping as the SPT block: four named types give options 1 to 4, everything else
        ' option 0.
        Select Case m_mqb.MetProvaCPTDati.TipoTerreno
            Case GeoPaloMetQbProvaCPT.TipologiaTerreno.SabbiaFineOGrossaOCR1
                c_prcpt_ts_1.Checked = True
            Case GeoPaloMetQbProvaCPT.TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
                c_prcpt_ts_2.Checked = True
            Case GeoPaloMetQbProvaCPT.TipologiaTerreno.GhiaieESabbieOCR610
                c_prcpt_ts_3.Checked = True
            Case GeoPaloMetQbProvaCPT.TipologiaTerreno.CoefficientePaloTerreno
                c_prcpt_ts_4.Checked = True
            Case Else
                c_prcpt_ts_0.Checked = True
        End Select
        ' The four CPT values are always loaded. They are editable only while option 4
        ' (CoefficientePaloTerreno) is checked.
        c_prcpt_ts_4_pat_c.Value = m_mqb.MetProvaCPTDati.CptPatCoe
        c_prcpt_ts_4_pst_c.Value = m_mqb.MetProvaCPTDati.CptPstCoe
        c_prcpt_ts_4_pat_n.Value = m_mqb.MetProvaCPTDati.CptPatNon
        c_prcpt_ts_4_pst_n.Value = m_mqb.MetProvaCPTDati.CptPstNon
        c_prcpt_ts_4_pat_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_c.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pat_n.Enabled = c_prcpt_ts_4.Checked
        c_prcpt_ts_4_pst_n.Enabled = c_prcpt_ts_4.Checked
        '-- ja lan
        c_jalan_des.Text = GeoPaloMetQbJamLan.Descrizione()
        c_jalan_tit.Checked = m_mqb.MetJamLanAttivo
        c_jalan_coe.Value = m_mqb.MetJamLanCoef
        '-- reone
        c_reone_des.Text = GeoPaloMetQbReeseONeill.Descrizione()
        c_reone_tit.Checked = m_mqb.MetReeseONeillAttivo
        c_reone_coe.Value = m_mqb.MetReeseONeillCoef
        '-- berez
        c_berez_des.Text = GeoPaloMetQbBerezantzev.Descrizione()
        c_berez_tit.Checked = m_mqb.MetBerezantzevAttivo
        c_berez_coe.Value = m_mqb.MetBerezantzevCoef
        '-- coesivo
        c_coesi_des.Text = GeoPaloMetQbCoesivo.Descrizione()
        c_coesi_tit.Checked = m_mqb.MetCoesivoAttivo
        c_coesi_coe.Value = m_mqb.MetCoesivoCoef
        ' Calcolato selects option 1, anything else option 0. MetNc0Coeff is loaded in both cases.
        Select Case m_mqb.MetCoesivoDati.MetNc
            Case GeoPaloMetQbCoesivo.MetodoNc.Calcolato
                c_coesi_tnc_1.Checked = True
            Case Else
                c_coesi_tnc_0.Checked = True
        End Select
        c_coesi_nc0.Value = m_mqb.MetCoesivoDati.MetNc0Coeff
        c_coesi_urc.Checked = m_mqb.MetCoesivoDati.UsaRc
        '-- agit
        c_asgit_des.Text = GeoPaloMetQbAgi.Descrizione()
        c_asgit_tit.Checked = m_mqb.MetAgiAttivo
        c_asgit_coe.Value = m_mqb.MetAgiCoef
        ' The list is rebuilt only when it does not hold exactly three entries, so repeated
        ' refreshes add no duplicates. Indexes 0..2 follow the order of the MetodoQb cases below.
        If c_asgit_mqb.Items.Count <> 3 Then
            c_asgit_mqb.BeginUpdate()
            c_asgit_mqb.Items.Clear()
            c_asgit_mqb.Items.Add("Ricavato dalla classificazione del terreno")
            c_asgit_mqb.Items.Add("Metodo per terreni incoerenti (ghiaie, sabbie)")
            c_asgit_mqb.Items.Add("Metodo per terreni coesivi (limi, argille)")
            c_asgit_mqb.EndUpdate()
        End If
        ' A MetQb value outside these three cases leaves SelectedIndex as it was.
        Select Case m_mqb.MetAgiDati.MetQb
            Case GeoPaloMetQbAgi.MetodoQb.DaClassificazione
                c_asgit_mqb.SelectedIndex = 0
            Case GeoPaloMetQbAgi.MetodoQb.TerrenoNonCoesivo
                c_asgit_mqb.SelectedIndex = 1
            Case GeoPaloMetQbAgi.MetodoQb.TerrenoCoesivo
                c_asgit_mqb.SelectedIndex = 2
        End Select
        ' Terzaghi, Meyerhof, Vesic and Berezantzev select options 1 to 4; any other value selects
        ' option 0. MetNqNonCoesivo0Nq is loaded in every case.
        Select Case m_mqb.MetAgiDati.MetNqNonCoesivo
            Case GeoPaloMetQbAgi.MetodoNqNon.Terzaghi
                c_asgit_nq_1.Checked = True
            Case GeoPaloMetQbAgi.MetodoNqNon.Meyerhof
                c_asgit_nq_2.Checked = True
            Case GeoPaloMetQbAgi.MetodoNqNon.Vesic
                c_asgit_nq_3.Checked = True
            Case GeoPaloMetQbAgi.MetodoNqNon.Berezantzev
                c_asgit_nq_4.Checked = True
            Case Else
                c_asgit_nq_0.Checked = True
        End Select
        c_asgit_nq_corfi.Checked = m_mqb.MetAgiDati.MetNqCorreggiFi
        c_asgit_nq_0_nq.Value = m_mqb.MetAgiDati.MetNqNonCoesivo0Nq
        Select Case m_mqb.MetAgiDati.MetNcCoesivo
            Case GeoPaloMetQbAgi.MetodoNcCoe.Usuale
                c_asgit_nc_1.Checked = True
            Case Else
                c_asgit_nc_0.Checked = True
        End Select
        c_asgit_nc_0_nc.Value = m_mqb.MetAgiDati.MetNcCoesivo0Nc
        ' Utente selects option 1, anything else option 0. The ratio below is loaded either way.
        Select Case m_mqb.MetAgiDati.MetZcSuD
            Case GeoPaloMetQbAgi.MetodoZcSuD.Utente
                c_asgit_zc_1.Checked = True
            Case Else
                c_asgit_zc_0.Checked = True
        End Select
        ' The ratio is clamped to 0..100 and written back into m_mqb, as in the Vesic block.
        If m_mqb.MetAgiDati.MetZcSuD0Rapporto < 0 Then m_mqb.MetAgiDati.MetZcSuD0Rapporto = 0
        If m_mqb.MetAgiDati.MetZcSuD0Rapporto > 100 Then m_mqb.MetAgiDati.MetZcSuD0Rapporto = 100
        c_asgit_zc_1_zc.Value = m_mqb.MetAgiDati.MetZcSuD0Rapporto
        '-- roccia
        c_rocci_des.Text = GeoPaloMetQbRoccia.Descrizione()
        c_rocci_tit.Checked = m_mqb.MetRocciaAttivo
        c_rocci_coe.Value = m_mqb.MetRocciaCoef
        ' Suggerito selects option 1, anything else option 0. Both the ratio and the coefficient
        ' fields are filled regardless.
        Select Case m_mqb.MetRocciaDati.MetPlQu
            Case GeoPaloMetQbRoccia.MetodoPlQu.Suggerito
                c_rocci_mpq_1.Checked = True
            Case Else
                c_rocci_mpq_0.Checked = True
        End Select
        c_rocci_mpq_0_rap.Value = m_mqb.MetRocciaDati.MetPlQu0Rapporto
        ' Stored as a fraction and shown multiplied by 100, so 0.2 appears as 20.
        c_rocci_mpq_1_coe.Value = m_mqb.MetRocciaDati.MetPlQu1Coef * 100
        '-- Avvitato
        c_avvit_des.Text = GeoPaloMetQbAvvitato.Descrizione()
        c_avvit_tit.Checked = m_mqb.MetAvvitatoAttivo
        c_avvit_coe.Value = m_mqb.MetAvvitatoCoef
        ' Same three-entry rebuild as the AGI list, with indexes 0..2 in the same MetodoQb order.
        If c_avvit_mqb.Items.Count <> 3 Then
            c_avvit_mqb.BeginUpdate()
            c_avvit_mqb.Items.Clear()
            c_avvit_mqb.Items.Add("Ricavato dalla classificazione del terreno")
            c_avvit_mqb.Items.Add("Metodo per terreni incoerenti (ghiaie, sabbie)")
            c_avvit_mqb.Items.Add("Metodo per terreni coesivi (limi, argille)")
            c_avvit_mqb.EndUpdate()
        End If
        Select Case m_mqb.MetAvvitatoDati.MetQb
            Case GeoPaloMetQbAvvitato.MetodoQb.DaClassificazione
                c_avvit_mqb.SelectedIndex = 0
            Case GeoPaloMetQbAvvitato.MetodoQb.TerrenoNonCoesivo
                c_avvit_mqb.SelectedIndex = 1
            Case GeoPaloMetQbAvvitato.MetodoQb.TerrenoCoesivo
                c_avvit_mqb.SelectedIndex = 2
        End Select
        ' QcMaxNonCoe goes through NumValore and NcCoe through Value, matching the two kinds of
        ' input control used here.
        c_avvit_ncqcm.NumValore = m_mqb.MetAvvitatoDati.QcMaxNonCoe
        c_avvit_conc0.Value = m_mqb.MetAvvitatoDati.NcCoe
        ' Enabled from m_oc.CurMobUsaCTr, the only state in this method not taken from m_mqb.
        c_cutr.Enabled = m_oc.CurMobUsaCTr
        'metodo di calcolo
        If c_mcp.Items.Count <> 4 Then
            ' Rebuilt only when the list does not hold exactly four entries. Indexes 0..3 follow
            ' the MetCalPortata cases below in order.
            c_mcp.BeginUpdate()
            c_mcp.Items.Clear()
            c_mcp.Items.Add("Media")
            c_mcp.Items.Add("Media Pesata")
            c_mcp.Items.Add("Minima")
            c_mcp.Items.Add("Massima")
            c_mcp.EndUpdate()
        End If
        ' A Metodo value outside the four cases leaves the list selection unchanged.
        Select Case m_mqb.Metodo
            Case GeoPaloInsMetQb.MetCalPortata.Media
                c_mcp.SelectedIndex = 0
            Case GeoPaloInsMetQb.MetCalPortata.MediaPesata
                c_mcp.SelectedIndex = 1
            Case GeoPaloInsMetQb.MetCalPortata.Minima
                c_mcp.SelectedIndex = 2
            Case GeoPaloInsMetQb.MetCalPortata.Massima
                c_mcp.SelectedIndex = 3
        End Select
        'creo wizard
        If Not (c_wiz_liv.Items.Count = 5) Then
            ' Filled only when the list does not hold five entries, and only then is index 2
            ' selected. A level picked later survives subsequent refreshes.
            c_wiz_liv.BeginUpdate()
            c_wiz_liv.Items.Add("Livello 1: massima cautela.")
            c_wiz_liv.Items.Add("Livello 2.")
            c_wiz_liv.Items.Add("Livello 3: valori medi.")
            c_wiz_liv.Items.Add("Livello 4.")
            c_wiz_liv.Items.Add("Livello 5: minima cautela.")
            c_wiz_liv.SelectedIndex = 2
            c_wiz_liv.EndUpdate()
        End If
    End Sub
    'aggiorna lo stato (attivo/inattivo)
    Private Sub CtrAggiornaAttivi()
        '-- asseg
        c_asseg_tit.Checked = m_mqb.MetAssegnatoAttivo
        ' Each method's title check mark follows its active flag, and its indicator, coefficient
        ' and option groups are enabled only while it is active. For example, with MetAgiAttivo
        ' False every c_asgit control listed below is disabled.
        c_asseg_sem.Enabled = m_mqb.MetAssegnatoAttivo
        c_asseg_coe.Enabled = m_mqb.MetAssegnatoAttivo
        c_asseg_lb0.Enabled = m_mqb.MetAssegnatoAttivo
        c_asseg_pll.Enabled = m_mqb.MetAssegnatoAttivo
        c_asseg_gb0.Enabled = m_mqb.MetAssegnatoAttivo
        '-- vesic
        c_vesic_tit.Checked = m_mqb.MetVesicAttivo
        c_vesic_sem.Enabled = m_mqb.MetVesicAttivo
        c_vesic_coe.Enabled = m_mqb.MetVesicAttivo
        c_vesic_gb0.Enabled = m_mqb.MetVesicAttivo
        c_vesic_gb1.Enabled = m_mqb.MetVesicAttivo
        '-- SPT
        c_prspt_tit.Checked = m_mqb.MetProvaSPTAttivo
        c_prspt_sem.Enabled = m_mqb.MetProvaSPTAttivo
        c_prspt_coe.Enabled = m_mqb.MetProvaSPTAttivo
        c_prspt_gb0.Enabled = m_mqb.MetProvaSPTAttivo
        '-- CPT
        c_prcpt_tit.Checked = m_mqb.MetProvaCPTAttivo
        c_prcpt_sem.Enabled = m_mqb.MetProvaCPTAttivo
        c_prcpt_coe.Enabled = m_mqb.MetProvaCPTAttivo
        c_prcpt_gb0.Enabled = m_mqb.MetProvaCPTAttivo
        '-- ja lan
        c_jalan_tit.Checked = m_mqb.MetJamLanAttivo
        c_jalan_sem.Enabled = m_mqb.MetJamLanAttivo
        c_jalan_coe.Enabled = m_mqb.MetJamLanAttivo
        '-- reone
        c_reone_tit.Checked = m_mqb.MetReeseONeillAttivo
        c_reone_sem.Enabled = m_mqb.MetReeseONeillAttivo
        c_reone_coe.Enabled = m_mqb.MetReeseONeillAttivo
        '-- berez
        c_berez_tit.Checked = m_mqb.MetBerezantzevAttivo
        c_berez_sem.Enabled = m_mqb.MetBerezantzevAttivo
        c_berez_coe.Enabled = m_mqb.MetBerezantzevAttivo
        '-- coesivo
        c_coesi_tit.Checked = m_mqb.MetCoesivoAttivo
        c_coesi_sem.Enabled = m_mqb.MetCoesivoAttivo
        c_coesi_coe.Enabled = m_mqb.MetCoesivoAttivo
        c_coesi_gb0.Enabled = m_mqb.MetCoesivoAttivo
        '-- agit
        c_asgit_tit.Checked = m_mqb.MetAgiAttivo
        ' The AGI and Avvitato blocks also enable or disable their label and method list, which
        ' the other methods do not have.
        c_asgit_sem.Enabled = m_mqb.MetAgiAttivo
        c_asgit_coe.Enabled = m_mqb.MetAgiAttivo
        c_asgit_lb0.Enabled = m_mqb.MetAgiAttivo
        c_asgit_mqb.Enabled = m_mqb.MetAgiAttivo
        c_asgit_gb0.Enabled = m_mqb.MetAgiAttivo
        c_asgit_gb1.Enabled = m_mqb.MetAgiAttivo
        c_asgit_gb2.Enabled = m_mqb.MetAgiAttivo
        '-- roccia
        c_rocci_tit.Checked = m_mqb.MetRocciaAttivo
        c_rocci_sem.Enabled = m_mqb.MetRocciaAttivo
        c_rocci_coe.Enabled = m_mqb.MetRocciaAttivo
        c_rocci_gb0.Enabled = m_mqb.MetRocciaAttivo
        '-- Avvitato
        c_avvit_tit.Checked = m_mqb.MetAvvitatoAttivo
        ' The last block; it ends the active-state pass that QbAggiorna and every method switch
        ' run before CtrAggiornaSemafori.
        c_avvit_sem.Enabled = m_mqb.MetAvvitatoAttivo
        c_avvit_coe.Enabled = m_mqb.MetAvvitatoAttivo
        c_avvit_lb0.Enabled = m_mqb.MetAvvitatoAttivo
        c_avvit_mqb.Enabled = m_mqb.MetAvvitatoAttivo
        c_avvit_gb0.Enabled = m_mqb.MetAvvitatoAttivo
        c_avvit_gb1.Enabled = m_mqb.MetAvvitatoAttivo
    End Sub
End Class
