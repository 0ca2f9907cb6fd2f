' Sets up and refreshes the controls of the section-editing form. CtrImposta configures the CAD
' layers, the snap, the shape combo, the unit and rounding options of the dimension inputs, the
' polygon vertex grid and the GC inputs, then runs the refresh chain. CtrAggiornaLista fills the
' section list from g_db and selects m_psez; CtrAggiorna copies the stored values of section
' m_psez into the inputs of its shape and sets the GC inputs from g_db.co2_tipo; CtrDisegnaCad
' redraws the CAD view. These methods share m_psez and g_db, and they index g_db with m_psez
' without checking it, so it must be a valid section index first.
Imports IS_MideVanBase.FunzioniGlobali

Imports System.Math
Imports MideVan.GrafLinea
Imports MideVan.GrafTesto

Imports MideVan
Imports IS_fem2d

Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inizializzazione controlli.
    ''' </summary>
    Private Sub CtrImposta()
        'inizializzazioni varie
        c_tool_inp.Visible = False

        ' Status bar starts in its idle state, with a grey ball icon and the no-command text.
        c_status_cmdtitolo.Text = "Nessun comando attivo."
        c_status_cmdtitolo.Image = RisPallaGrigia()

        ' Drawing is suspended while the layers are created, so the view does not redraw after
        ' each layer change; it is resumed once all three layers exist.
        c_cad.CadSospendiDisegno = True
        ' "Disegno" is created snappable, selectable and readable; CtrDisegnaCad makes it the
        ' active layer before drawing the section.
        c_cad.CadLivelli.Crea("Disegno", False)
        c_cad.CadLivelli.StatoIntrappolabile("Disegno") = True
        c_cad.CadLivelli.StatoSelezionabile("Disegno") = True
        c_cad.CadLivelli.StatoLeggibile("Disegno") = True

        ' The two temporary layers are created with their readable state off, unlike "Disegno".
        c_cad.CadLivelli.Crea("TemporaneoConVer", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoConVer") = False

        c_cad.CadLivelli.Crea("TemporaneoIndVertici", False)
        c_cad.CadLivelli.StatoLeggibile("TemporaneoIndVertici") = False

        c_cad.CadSospendiDisegno = False

        ' Snap is switched on here with the values 10 and 10; CtrAggiornaMenuCad later reads the
        ' grid step and origin back from c_cad rather than from these arguments.
        CtrAttivaTrappola(True, 10, 10)

        c_cb_tipo.BeginUpdate()

        ' Items follow the declaration order of FormaSezione with underscores shown as spaces,
        ' e.g. T_Rovescia_Simmetrica becomes "T Rovescia Simmetrica", so an item's index is the
        ' position of that name in the enum.
        Dim conte() As String = [Enum].GetNames(GetType(FormaSezione))
        For e As Integer = 0 To conte.Length - 1
            c_cb_tipo.Items.Add(conte(e).Replace("_"c, " "c))
        Next

        ' The first shape is preselected inside BeginUpdate/EndUpdate, before any section data has
        ' been loaded.
        c_cb_tipo.SelectedIndex = 0
        c_cb_tipo.EndUpdate()

        '-------------
        'Rettangolare/Trapezia
        '-------------
        c_rett_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' Every dimension input of the fixed shapes gets the same two settings: the length unit
        ' index taken from g_dp and rounding by decimal places. An input added for a new shape
        ' needs both lines to display like the others.
        c_rett_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_rett_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_rett_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'Ti simm
        '-------------
        c_tsi_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tsi_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tsi_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tsi_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tsi_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tsi_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tsi_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tsi_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tsi_e.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tsi_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'Ti rov simm
        '-------------
        c_trosi_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trosi_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_trosi_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trosi_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_trosi_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trosi_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_trosi_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trosi_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_trosi_e.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trosi_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'I simm
        '-------------
        c_isi_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_e.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_f.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_f.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_g.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_g.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_isi_h.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_isi_h.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'T doppia simm
        '-------------
        c_tdosi_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_e.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_f.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_f.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_g.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_g.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_tdosi_h.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_tdosi_h.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'L
        '-------------
        c_l_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_l_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_l_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_l_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_l_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_l_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_l_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_l_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'L_ro
        '-------------
        c_lro_a.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_lro_a.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_lro_b.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_lro_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_lro_c.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_lro_c.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_lro_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_lro_d.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '-------------
        'Poligonale
        '-------------
        c_poli_ver.GriImposta(0, 2, False)

        ' The vertex grid has two numeric length columns, with z in column 0 and y in column 1.
        ' CtrAggiorna relies on this order when it writes se2_zver into column 0 and se2_yver into
        ' column 1.
        c_poli_ver.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_poli_ver.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_poli_ver.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_poli_ver.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_poli_ver.GriTitoloColonne(0).Titolo = "z"
        c_poli_ver.GriTitoloColonne(0).Descrizione = "Coordinata z della sezione"
        c_poli_ver.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_poli_ver.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_poli_ver.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_poli_ver.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_poli_ver.GriTitoloColonne(1).Titolo = "y"
        c_poli_ver.GriTitoloColonne(1).Descrizione = "Coordinata y della sezione"

        ' c_poli_bw gets the length unit index only; it is given no rounding option here.
        c_poli_bw.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)

        '-------------
        'GC
        '-------------
        c_gc_tipo.BeginUpdate()
        ' The GC type combo is cleared and refilled from every TipoCAInOpera value in enum order,
        ' with the text from g_db.co3_testo_esteso_tipo_. CtrAggiorna assigns g_db.co2_tipo
        ' straight to SelectedIndex, so each item's position has to match the numeric value of its
        ' enum member.
        c_gc_tipo.Items.Clear()

        For Each ttt As TipoCAInOpera In [Enum].GetValues(GetType(TipoCAInOpera))

            c_gc_tipo.Items.Add(g_db.co3_testo_esteso_tipo_(ttt))
        Next


        c_gc_tipo.EndUpdate()
        ' The GC length inputs get the length unit index; c_gc_mba0 is given none here, and
        ' CtrAggiorna gives it 1 when there is no GC.
        c_gc_bas0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_bi.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_alt0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_dz0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_bas1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_alt1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_gc_dz1.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)


        ' --- Aggiornamenti finali ---

        CtrAggiornaLista()          ' generazione lista sezioni
        ' These calls keep a fixed order: the list and its selection come first, then the type,
        ' then the values for section m_psez, and the drawing comes last.
        CtrSelezionaTipo()          ' generazione variabili di comodo
        CtrAggiorna()               ' aggiornamento dataset di valori
        ' True makes CtrDisegnaCad fit the view to the drawing, so the section is framed when the
        ' form is first set up.
        CtrDisegnaCad(True)
    End Sub
    ''' <summary>
    ''' Rebuilds the list only when its item count differs from g_db.se2_nro. When the counts match,
    ''' the existing item texts are kept as they are and only the selection is synchronised.
    ''' </summary>
    Private Sub CtrAggiornaLista()
        Dim sNome As String

        c_lstsez.BeginUpdate()
        If c_lstsez.Items.Count <> g_db.se2_nro Then
            c_lstsez.Items.Clear()
            For ise As Integer = 0 To g_db.se2_nro - 1
                sNome = g_db.se3_nome_sezione_(ise, True, False)
                c_lstsez.Items.Add(sNome)
            Next
        End If

        ' The selection moves only when it differs from m_psez and m_psez is inside the list. If
        ' m_psez is out of range, for example -1, the list keeps whatever selection it already
        ' had.
        If c_lstsez.SelectedIndex <> m_psez Then
            If m_psez >= 0 AndAlso m_psez < c_lstsez.Items.Count Then c_lstsez.SelectedIndex = m_psez
        End If

        c_lstsez.EndUpdate()



    End Sub
    ''' <summary>
    ''' Writes only the inputs that belong to the shape of section m_psez; the inputs of the other
    ''' shapes keep their previous values. The GC part that follows does not depend on m_psez,
    ''' because co2_tipo and the co2_t* fields take no section index.
    ''' </summary>
    Private Sub CtrAggiorna()
        c_dessez.Text = g_db.se2_descr(m_psez)
        Select Case g_db.se2_tipo(m_psez)
            Case FormaSezione.Rettangolare
                c_rett_a.NumValore = g_db.se3_qs_rett_a_(m_psez, 0)
                c_rett_b.NumValore = g_db.se3_qs_rett_b_(m_psez, 0)

            Case FormaSezione.T_Simmetrica
                c_tsi_a.NumValore = g_db.se3_qs_tsi_a_(m_psez, 0)
                c_tsi_b.NumValore = g_db.se3_qs_tsi_b_(m_psez, 0)
                c_tsi_c.NumValore = g_db.se3_qs_tsi_c_(m_psez, 0)
                c_tsi_d.NumValore = g_db.se3_qs_tsi_d_(m_psez, 0)
                c_tsi_e.NumValore = g_db.se3_qs_tsi_e_(m_psez, 0)

            Case FormaSezione.T_Rovescia_Simmetrica
                c_trosi_a.NumValore = g_db.se3_qs_trosi_a_(m_psez, 0)
                c_trosi_b.NumValore = g_db.se3_qs_trosi_b_(m_psez, 0)
                c_trosi_c.NumValore = g_db.se3_qs_trosi_c_(m_psez, 0)
                c_trosi_d.NumValore = g_db.se3_qs_trosi_d_(m_psez, 0)
                c_trosi_e.NumValore = g_db.se3_qs_trosi_e_(m_psez, 0)

            Case FormaSezione.I_Simmetrica
                c_isi_a.NumValore = g_db.se3_qs_isi_a_(m_psez, 0)
                c_isi_b.NumValore = g_db.se3_qs_isi_b_(m_psez, 0)
                c_isi_c.NumValore = g_db.se3_qs_isi_c_(m_psez, 0)
                c_isi_d.NumValore = g_db.se3_qs_isi_d_(m_psez, 0)
                c_isi_e.NumValore = g_db.se3_qs_isi_e_(m_psez, 0)
                c_isi_f.NumValore = g_db.se3_qs_isi_f_(m_psez, 0)
                c_isi_g.NumValore = g_db.se3_qs_isi_g_(m_psez, 0)
                c_isi_h.NumValore = g_db.se3_qs_isi_h_(m_psez, 0)


            Case FormaSezione.T_Doppia_Simmetrica
                c_tdosi_a.NumValore = g_db.se3_qs_tdosi_a_(m_psez, 0)
                c_tdosi_b.NumValore = g_db.se3_qs_tdosi_b_(m_psez, 0)
                c_tdosi_c.NumValore = g_db.se3_qs_tdosi_c_(m_psez, 0)
                c_tdosi_d.NumValore = g_db.se3_qs_tdosi_d_(m_psez, 0)
                c_tdosi_e.NumValore = g_db.se3_qs_tdosi_e_(m_psez, 0)
                c_tdosi_f.NumValore = g_db.se3_qs_tdosi_f_(m_psez, 0)
                c_tdosi_g.NumValore = g_db.se3_qs_tdosi_g_(m_psez, 0)
                c_tdosi_h.NumValore = g_db.se3_qs_tdosi_h_(m_psez, 0)

            Case FormaSezione.L
                c_l_a.NumValore = g_db.se3_qs_l_a_(m_psez, 0)
                c_l_b.NumValore = g_db.se3_qs_l_b_(m_psez, 0)
                c_l_c.NumValore = g_db.se3_qs_l_c_(m_psez, 0)
                c_l_d.NumValore = g_db.se3_qs_l_d_(m_psez, 0)

            Case FormaSezione.L_Rovescia
                c_lro_a.NumValore = g_db.se3_qs_lro_a_(m_psez, 0)
                c_lro_b.NumValore = g_db.se3_qs_lro_b_(m_psez, 0)
                c_lro_c.NumValore = g_db.se3_qs_lro_c_(m_psez, 0)
                c_lro_d.NumValore = g_db.se3_qs_lro_d_(m_psez, 0)

            Case FormaSezione.Poligonale
                c_poli_con.BeginUpdate()
                ' The contour count is reduced by one when there is more than one contour and the
                ' last one has material CA. That contour is then not offered for editing. Example:
                ' 3 contours with the last one CA give 2 items, "Contorno 1" and "Contorno 2". A
                ' single contour is always kept, even if it is CA.
                Dim du As Integer = g_db.se2_ncon(m_psez)
                If du > 1 AndAlso g_db.se2_pmat(m_psez, du - 1) = TipoMaterialeContorno.CA Then
                    du = du - 1
                End If

                ' If the count changed, the items are rebuilt and the first contour is selected.
                ' If the count is the same, the items are renamed in place and the user's current
                ' contour stays selected. With zero contours the list is empty, SelectedIndex
                ' stays -1 and the grid is emptied below.
                If c_poli_con.Items.Count <> du Then
                    c_poli_con.Items.Clear()
                    For ic As Integer = 0 To du - 1
                        c_poli_con.Items.Add(String.Format("Contorno {0}", ic + 1))
                    Next
                    If c_poli_con.Items.Count > 0 Then c_poli_con.SelectedIndex = 0
                Else
                    For ic As Integer = 0 To du - 1
                        c_poli_con.Items(ic) = String.Format("Contorno {0}", ic + 1)
                    Next
                End If

                c_poli_con.EndUpdate()
                If c_poli_con.SelectedIndex >= 0 Then
                    ' Inserimento vertici ---
                    c_poli_ver.GriNumRig = g_db.se2_nver(m_psez, c_poli_con.SelectedIndex)
                    For iv As Integer = 0 To g_db.se2_nver(m_psez, c_poli_con.SelectedIndex) - 1
                        c_poli_ver.GriTitoloRighe(iv).Titolo = CStr(iv + 1)
                        c_poli_ver.GriTitoloRighe(iv).Descrizione = "Cond. " + CStr(iv + 1)
                        c_poli_ver.GriValoreNumero(iv, 0) = g_db.se2_zver(m_psez, c_poli_con.SelectedIndex, iv)
                        c_poli_ver.GriValoreNumero(iv, 1) = g_db.se2_yver(m_psez, c_poli_con.SelectedIndex, iv)
                    Next
                Else
                    c_poli_ver.GriNumRig = 0
                End If

                ' bw is read only for polygonal sections.
                c_poli_bw.NumValore = g_db.se2_bw(m_psez)
            ' Circular and annular sections have no inputs updated here.
            Case FormaSezione.Circolare

            Case FormaSezione.Anulare

        End Select

        '-------------
        'Aggiorna GC
        '-------------
        c_gc_tipo.SelectedIndex = g_db.co2_tipo

        ' The chosen type decides which GC inputs are enabled and which values they show. Nessuno
        ' disables and clears every input, with c_gc_mba0 set to 1 instead of 0. Rettangolo
        ' enables the first group only, and T enables both groups. Any other value leaves the
        ' inputs as they were.
        Select Case g_db.co2_tipo
            Case TipoCAInOpera.Nessuno
                c_gc_bas0.Enabled = False
                c_gc_mba0.Enabled = False
                c_gc_bi.Enabled = False
                c_gc_alt0.Enabled = False
                c_gc_dz0.Enabled = False
                c_gc_bas1.Enabled = False
                c_gc_alt1.Enabled = False
                c_gc_dz1.Enabled = False
                '--
                c_gc_bas0.NumValore = 0
                c_gc_mba0.NumValore = 1
                c_gc_bi.NumValore = 0
                c_gc_alt0.NumValore = 0
                c_gc_dz0.NumValore = 0
                c_gc_bas1.NumValore = 0
                c_gc_alt1.NumValore = 0
                c_gc_dz1.NumValore = 0

            Case TipoCAInOpera.Rettangolo
                c_gc_bas0.Enabled = True
                c_gc_mba0.Enabled = True
                c_gc_bi.Enabled = True
                c_gc_alt0.Enabled = True
                c_gc_dz0.Enabled = True
                ' A rectangle has no second part, so bas1, alt1 and dz1 are disabled and shown as
                ' 0.
                c_gc_bas1.Enabled = False
                c_gc_alt1.Enabled = False
                c_gc_dz1.Enabled = False

                c_gc_bas0.NumValore = g_db.co2_t1_bas
                c_gc_mba0.NumValore = g_db.co2_t1_mba
                c_gc_bi.NumValore = g_db.co2_t1_bi
                c_gc_alt0.NumValore = g_db.co2_t1_alt
                c_gc_dz0.NumValore = g_db.co2_t1_dz
                c_gc_bas1.NumValore = 0
                c_gc_alt1.NumValore = 0
                c_gc_dz1.NumValore = 0


            Case TipoCAInOpera.T
                c_gc_bas0.Enabled = True
                c_gc_mba0.Enabled = True
                c_gc_bi.Enabled = True
                c_gc_alt0.Enabled = True
                c_gc_dz0.Enabled = True
                c_gc_bas1.Enabled = True
                c_gc_alt1.Enabled = True
                c_gc_dz1.Enabled = True

                ' For T, the stored fields ending in 1 fill the inputs ending in 0, and the fields
                ' ending in 2 fill the inputs ending in 1. The bi input is shared with the
                ' rectangle case.
                c_gc_bas0.NumValore = g_db.co2_t2_bas1
                c_gc_mba0.NumValore = g_db.co2_t2_mba1
                c_gc_bi.NumValore = g_db.co2_t2_bi
                c_gc_alt0.NumValore = g_db.co2_t2_alt1
                c_gc_dz0.NumValore = g_db.co2_t2_dz1
                c_gc_bas1.NumValore = g_db.co2_t2_bas2
                c_gc_alt1.NumValore = g_db.co2_t2_alt2
                c_gc_dz1.NumValore = g_db.co2_t2_dz2

        End Select


    End Sub

    Friend Sub CtrAggiornaMenuCad()
        ' The grid item is checked only when the snap is active and the grid snap type is also
        ' active; an active snap of another type leaves it unchecked.
        c_cmcad_gri.Checked = c_cad.CadTrappolaAttiva AndAlso c_cad.CadTrappolaTipoAttivo(CadTipoTrappola.Griglia)
        ' N2 uses the current culture and adds group separators, so a step of 1234.5 shows as
        ' "1,234.50" in English and "1.234,50" in Italian.
        c_cmcad_grix.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoX)
        c_cmcad_griy.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaPassoY)
        c_cmcad_grix0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.x)
        c_cmcad_griy0.Text = String.Format("{0:N2}", c_cad.CadTrappolaGrigliaOrigine.y)
    End Sub


    ''' <summary>
    ''' Rebuilds the whole drawing for section m_psez. Drawing stays suspended from the first line
    ''' to the last, so the view repaints once, after every primitive has been added.
    ''' </summary>
    Private Sub CtrDisegnaCad(ByVal ott As Boolean)
        c_cad.CadSospendiDisegno = True

        'rimuovi eventuali vecchie primitive
        c_cad.CadSvuotaLivelliEStili()
        c_cad.CadLivelli.Attiva("Disegno")

        ' *** Sezione attualmente in uso ***
        dis_prop_sezione(g_db, m_psez, c_cad, True, True, c_gc_dis.Checked)

        ' Nodes are activated only after the section has been drawn, and before the vertex and
        ' contour helpers run with False.
        c_cad.CadNodiAttivaTutti()
        CtrDisegnaCadAggiungiVertici(False)
        CtrDisegnaCadAggiungiEvidenziaConVer(False)

        ' The view is refitted only when ott is True; otherwise the current zoom and pan are kept
        ' after a redraw.
        If ott Then c_cad.CadVistaOttimizza()

        c_cad.CadSospendiDisegno = False
    End Sub

End Class
