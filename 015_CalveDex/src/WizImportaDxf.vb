' Imports a beam cross-section and its cables from a DXF drawing into the global database g_db,
' through a wizard dialog. At construction the stored wizard settings are copied into the
' controls, the file's layer names fill two combo boxes, and m_lt parses the drawing.
' CalcolaContorniECavi then turns the parsed geometry into outer contours (m_cone), inner contours
' (m_coni) and cable points (m_pcav), and each outer contour becomes one "Sezione n" entry in
' c_sez. c_cad shows the selected section with the holes and cables lying inside it. Changing an
' import option only turns the read button green, and the geometry is rebuilt when that button is
' pressed. On OK the input is validated, the section, cables and optional beam data are written to
' g_db, and the settings are saved; m_DisattivaEvento mutes the handlers while the form changes
' controls itself.
Imports MideVan
Imports MideVan03

Public Class WizImportaDxf

#Region "Dati membro"

    ''' <summary>
    ''' Starts True, so change events raised by the constructor's own loading of controls are
    ''' ignored until the constructor ends. Each batch update (open, read, defaults) sets it True
    ''' and clears it afterwards.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' Parser owned by the form and built with the form instance. It holds the raw lists
    ''' (PoligoniEst/Int, SegmentiEst/Int/Cav, CerchiCav) that CalcolaContorniECavi converts, and it
    ''' is emptied with Svuota before every new read.
    ''' </summary>
    Private m_lt As DXFLeggiTavola
    ''' <summary>
    ''' Outer contours. The position in this list equals the item index in c_sez and the value
    ''' written in the "pes" tag of the drawn polygon, so all three must stay aligned.
    ''' </summary>
    Private m_cone As List(Of G2dPoligono)
    ''' <summary>
    ''' Inner contours of every section together. Whether one belongs to the selected section is
    ''' decided on demand by ContornoInternoAttivo.
    ''' </summary>
    Private m_coni As List(Of G2dPoligono)
    ''' <summary>
    ''' Cable positions from the whole drawing. CavoAttivo filters them against the selected
    ''' section.
    ''' </summary>
    Private m_pcav As List(Of G2dPunto)

#End Region

#Region "Costruzione, impostazione"

    ''' <summary>
    ''' The call order matters. CtrImposta fills the color combos before LeggiDati selects items in
    ''' them. LeggiDati puts the import options into the radio buttons and checkboxes that
    ''' CtrImpostaSezioni reads through CalcolaContorniECavi. The layer combos are still empty when
    ''' LeggiDati runs, so CtrImpostaLayer re-applies the stored layer names after filling them.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent.
        c_pancol0.Width = c_splcon0.Panel2.ClientSize.Width - 6  'Quasi per tutto il pannello a destra.
        ' Anchoring to both sides after sizing keeps the panel's right margin when the form is
        ' resized.
        c_pancol0.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        m_lt = New DXFLeggiTavola(Me)
        m_cone = New List(Of G2dPoligono)
        m_coni = New List(Of G2dPoligono)
        m_pcav = New List(Of G2dPunto)

        ' Must precede LeggiDati, because CtrColoreAssegna can only select one of the seven color
        ' items once they exist.
        CtrImposta() ' Impostazioni controlli, compresi i colori e la tabella per la planimetria.
        LeggiDati() 'Trasferisce i valori dal database ai controlli.

        ' Fills c_isvl and c_icvl from the file and selects the stored layer names, which
        ' LeggiDati could not select in empty combos. An invalid file disables the form except
        ' Open and Cancel.
        Call CtrImpostaLayer(g_db.wz2_t02_nf)
        ' Parses the geometry with the options just loaded and builds the section list.
        ' m_DisattivaEvento is still True here, so the selection set inside does not trigger a
        ' redraw.
        Call CtrImpostaSezioni(g_db.wz2_t02_nf)
        Call CtrAttivaPerDipendenze() 'Nasconde alcuni controlli (abilita o disabilita).
        ' True fits the view to the drawn section.
        Call CtrDisegnaCad(True) 'Ridisegna il contenuto del cad.

        ' From here on, user changes reach the handlers.
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Creates the three drawing layers with snapping and selection off. ContorniInterni and Cavi
    ''' are also made not readable, while ContorniEsterni keeps its default readable state; its
    ''' polygons are the ones the click handler looks up. It then fills the color lists, sets unit
    ''' indices and applies the enabling rules.
    ''' </summary>
    Private Sub CtrImposta()

        ' Drawing is suspended while the layers are created and resumed once all three exist.
        c_cad.CadSospendiDisegno = True

        'Prepara lo stile dei layer per introdurvi gli elementi geometrici letti dal file .DXF.
        'Crea i seguenti layer (specificando anche se devono essere di riferimento)
        'ContorniEsterni
        'ContorniInterni
        'Cavi

        c_cad.CadLivelli.Crea("ContorniEsterni", False)
        c_cad.CadLivelli.StatoIntrappolabile("ContorniEsterni") = False
        c_cad.CadLivelli.StatoSelezionabile("ContorniEsterni") = False

        c_cad.CadLivelli.Crea("ContorniInterni", False)
        c_cad.CadLivelli.StatoIntrappolabile("ContorniInterni") = False
        c_cad.CadLivelli.StatoSelezionabile("ContorniInterni") = False
        c_cad.CadLivelli.StatoLeggibile("ContorniInterni") = False

        c_cad.CadLivelli.Crea("Cavi", False)
        c_cad.CadLivelli.StatoIntrappolabile("Cavi") = False
        c_cad.CadLivelli.StatoSelezionabile("Cavi") = False
        c_cad.CadLivelli.StatoLeggibile("Cavi") = False

        c_cad.CadSospendiDisegno = False

        'Imposta le liste dei colori
        CtrColoriCad(c_isvc)
        ' All three color combos get the same seven items. Their order must match the index
        ' mapping in CtrColoreLeggi and CtrColoreAssegna.
        CtrColoriCad(c_isicivc)
        CtrColoriCad(c_icvc)

        'Registra l'unità di misura utilizzata dai controlli numerici.
        c_trlun.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        ' The three beam dimensions use the length unit and the two loads use the linear-load
        ' unit, so the controls convert their values with the unit set in g_dp.
        c_trvsx.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_trvdx.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
        c_cavpe.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari)
        c_cavva.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari)

        CtrAttivaPerDipendenze()

        ' In the demo build OK stays disabled, so ImpostaDataBase and ScriviDati cannot run from
        ' this form.
        c_bt_ok.Enabled = Not versionedemo

    End Sub

    ''' <summary>
    ''' Returns False when the path does not end in .dxf or the file is missing or cannot be read.
    ''' In that case every top-level control is disabled except Open and Cancel. On success it
    ''' re-enables the form, applies the dependency rules and fills both layer combos. Controls
    ''' nested in containers follow their parent's Enabled state.
    ''' </summary>
    Private Function CtrImpostaLayer(ByVal nf As String) As Boolean

        'Analizza il file .dxf e ne determina le sezioni.

        If String.Compare(IO.Path.GetExtension(nf), ".dxf", True) <> 0 OrElse Not IO.File.Exists(nf) Then
            For Each ctr As Control In Me.Controls
                ctr.Enabled = False
            Next
            c_bt_apri.Enabled = True
            c_bt_annulla.Enabled = True
            Return False
        End If
        For Each ctr As Control In Me.Controls
            ctr.Enabled = True
        Next
        ' Must follow the enabling loop, which also switched on controls whose enabling checkbox
        ' is cleared.
        CtrAttivaPerDipendenze()
        c_bt_ok.Enabled = Not versionedemo

        Dim ll As New DXFLettoreLivelli()
        Dim sr As IO.StreamReader = Nothing
        Dim esito As Boolean = True
        ' Any exception, including a failure to open the file, only sets esito to False. The
        ' reader is closed on both paths before the form is disabled.
        Try
            sr = New IO.StreamReader(nf)
            ll.Leggi(sr)
            sr.Close()
        Catch ex As Exception
            If sr IsNot Nothing Then
                sr.Close()
            End If
            esito = False
        End Try
        If Not esito Then
            For Each ctr As Control In Me.Controls
                ctr.Enabled = False
            Next
            c_bt_apri.Enabled = True
            c_bt_annulla.Enabled = True
            Return False
        End If

        ' Both combos list the same layers in reader order. CtrLayerCad selects the first one, and
        ' CtrLayerAssegna then moves the selection to the stored name when it is present.
        CtrLayerCad(ll, c_isvl)
        CtrLayerCad(ll, c_icvl)
        CtrLayerAssegna(c_isvl, g_db.wz2_t02_isvl)
        CtrLayerAssegna(c_icvl, g_db.wz2_t02_icvl)

        Return True

    End Function

    ''' <summary>
    ''' Returns False only when the path is invalid or the read throws. A readable file with no
    ''' outer contour still returns True and leaves c_sez empty. All geometry lists are emptied
    ''' first, so a failed read never leaves stale sections from an earlier file.
    ''' </summary>
    Private Function CtrImpostaSezioni(ByVal nf As String) As Boolean

        'Analizza il file .dxf e ne determina le sezioni.

        c_bt_leggi.BackColor = SystemColors.Control
        ' Restores the standard themed look that the green BackColor replaced.
        c_bt_leggi.UseVisualStyleBackColor = Application.RenderWithVisualStyles

        m_lt.Svuota()
        m_cone.Clear()
        m_coni.Clear()
        m_pcav.Clear()

        If String.Compare(IO.Path.GetExtension(nf), ".dxf", True) <> 0 OrElse Not IO.File.Exists(nf) Then
            c_sez.BeginUpdate()
            c_sez.Items.Clear()
            c_sez.EndUpdate()
            c_sez.Enabled = False
            Return False
        End If
        c_sez.Enabled = True

        Dim sr As IO.StreamReader = Nothing
        Dim esito As Boolean = True
        Try
            sr = New IO.StreamReader(nf)
            m_lt.Leggi(sr)
            sr.Close()
        Catch ex As Exception
            If sr IsNot Nothing Then
                sr.Close()
            End If
            esito = False
        End Try
        If Not esito Then
            m_lt.Svuota()
            c_sez.BeginUpdate()
            c_sez.Items.Clear()
            c_sez.EndUpdate()
            c_sez.Enabled = False
            Return False
        End If

        ' Uses the radio buttons and filters currently shown, not the saved settings.
        CalcolaContorniECavi()

        c_sez.BeginUpdate()
        ' Captured before Items.Clear, which resets SelectedIndex to -1. For example, if index 3
        ' was selected and the new read yields two sections, index 0 is selected instead.
        Dim indsel As Integer = c_sez.SelectedIndex
        c_sez.Items.Clear()
        For i As Integer = 0 To m_cone.Count - 1
            ' Labels are one-based: m_cone(0) appears as "Sezione 1".
            c_sez.Items.Add(String.Format("Sezione {0}", i + 1))
        Next
        If c_sez.Items.Count > 0 Then
            If indsel >= 0 AndAlso indsel < c_sez.Items.Count Then
                c_sez.SelectedIndex = indsel
            Else
                c_sez.SelectedIndex = 0
            End If
        End If
        c_sez.EndUpdate()

        Return True

    End Function

    ''' <summary>
    ''' A control is enabled only when its enabling checkbox is checked, and second-level options
    ''' need both their group and their own checkbox. The individual CheckedChanged handlers repeat
    ''' these same rules, so a change here must be made there too.
    ''' </summary>
    Private Sub CtrAttivaPerDipendenze()

        'Abilita o disabilita alcuni controlli, in funzione del valore boleano di altri.
        c_csv.Enabled = c_csa.Checked
        c_isvl.Enabled = c_isul.Checked
        c_isvc.Enabled = c_isuc.Checked
        c_isnvv.Enabled = c_isnvf.Checked
        c_isiciuc.Enabled = c_isici.Checked
        c_isicivc.Enabled = c_isici.Checked AndAlso c_isiciuc.Checked
        c_isiciunv.Enabled = c_isici.Checked
        c_isicivnv.Enabled = c_isici.Checked AndAlso c_isiciunv.Checked
        GroupBox1.Enabled = c_ic.Checked
        c_icsc0.Enabled = c_ic.Checked
        c_icsc1.Enabled = c_ic.Checked
        c_icsc2.Enabled = c_ic.Checked
        c_icul.Enabled = c_ic.Checked
        c_icvl.Enabled = c_ic.Checked AndAlso c_icul.Checked
        c_icuc.Enabled = c_ic.Checked
        c_icvc.Enabled = c_ic.Checked AndAlso c_icuc.Checked
        c_img_trave.Enabled = c_rscc.Checked
        Label3.Enabled = c_rscc.Checked
        c_pgio.Enabled = c_rscc.Checked
        c_trlun.Enabled = c_rscc.Checked
        Label4.Enabled = c_rscc.Checked
        c_trvsx.Enabled = c_rscc.Checked
        Label5.Enabled = c_rscc.Checked
        c_trvdx.Enabled = c_rscc.Checked
        c_caupe.Enabled = c_rscc.Checked
        c_cavpe.Enabled = c_rscc.Checked AndAlso c_caupe.Checked
        c_cauva.Enabled = c_rscc.Checked
        c_cavva.Enabled = c_rscc.Checked AndAlso c_cauva.Checked

    End Sub

    ''' <summary>
    ''' Rebuilds the whole drawing from the in-memory lists. With no section selected it leaves an
    ''' empty canvas. Every size comes from dmax, the diagonal of the selected section's bounding
    ''' rectangle, so strokes and labels scale with the section. For a 30 by 40 section dmax is 50:
    ''' the active outline is 0.25 thick, the dashes are 0.5, the dimension text is 5 high and the
    ''' dimensions sit 7.5 away. When ott is True the view is fitted to the drawing.
    ''' </summary>
    Private Sub CtrDisegnaCad(ByVal ott As Boolean)

        'Ridisegna la planimetria.

        Dim i, ist, istd, ici, icav, ico, icc, iva As Integer
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()

        If c_sez.SelectedIndex < 0 Then
            c_cad.CadSospendiDisegno = False
            Exit Sub
        End If

        'Determina le dimensioni tipiche degli elementi geometrici, per gestire le opzioni del cad.
        Dim rmod As G2dRett = m_cone(c_sez.SelectedIndex).Limiti()
        Dim dmax As Single = CSng(rmod.Diagonale)

        'Considera tutte le impostazioni e prepara lo stile.

        ist = 0
        If Not c_cad.CadStili.ContieneStileTratto("ContornoEsternoAttivo") Then
            Dim tte As CadStileTratto = c_cad.CadStili.AggiungiStileTratto("ContornoEsternoAttivo", 1.0F, False)
            tte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            ' The active outline is five times thicker than the inactive one (0.005 against 0.001
            ' of dmax).
            tte.Tratto.Spessore = 0.005F * dmax
            tte.UsaRiempimento = False
            ist = tte.Indice
        End If
        istd = 0
        If Not c_cad.CadStili.ContieneStileTratto("ContornoEsternoDisattivo") Then
            Dim tte As CadStileTratto = c_cad.CadStili.AggiungiStileTratto("ContornoEsternoDisattivo", 1.0F, False)
            tte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            tte.Tratto.Spessore = 0.001F * dmax
            tte.UsaRiempimento = False
            istd = tte.Indice
        End If

        ici = 0
        If Not c_cad.CadStili.ContieneStileTratto("ContornoInternoAttivo") Then
            Dim tti As CadStileTratto = c_cad.CadStili.AggiungiStileTratto("ContornoInternoAttivo", 1.0F, False)
            tti.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            tti.Tratto.Spessore = 0.005F * dmax
            ' Equal dash and gap, each 1% of dmax.
            tti.Tratto.Tratteggio = New Single() {0.01F * dmax, 0.01F * dmax}
            tti.UsaRiempimento = False
            ici = tti.Indice
        End If

        icav = 0
        If Not c_cad.CadStili.ContieneStileTratto("Cavo") Then
            Dim tto As CadStileTratto = c_cad.CadStili.AggiungiStileTratto("Cavo", 1.0F, False)
            tto.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            tto.Tratto.Spessore = 0.005F * dmax
            tto.UsaRiempimento = False
            icav = tto.Indice
        End If

        ico = 0
        If Not c_cad.CadStili.ContieneStileRetino("ContornoEsternoAttivo") Then
            Dim rre As CadStileRetino = c_cad.CadStili.AggiungiStileRetino("ContornoEsternoAttivo", False)
            rre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            rre.UsaRiempimento = True
            rre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            rre.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
            rre.Riempimento.MotivoColore = Color.LightBlue
            ico = rre.Indice
        End If

        icc = 0
        If Not c_cad.CadStili.ContieneStileRetino("ContornoInternoAttivo") Then
            Dim rri As CadStileRetino = c_cad.CadStili.AggiungiStileRetino("ContornoEsternoDisattivo", False)
            rri.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            rri.UsaRiempimento = True
            rri.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            rri.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleIndietro
            rri.Riempimento.MotivoColore = Color.LightBlue
            icc = rri.Indice
        End If

        iva = 0
        If Not c_cad.CadStili.ContieneStileQuota("ContornoEsterno") Then
            ' Arrow size, text height and extension offset are fractions of dmax, and extensions
            ' are capped at dmax.
            Dim tqe As CadStileQuota = c_cad.CadStili.AggiungiStileQuota("ContornoEsterno", 1.0F, "Arial", False)
            tqe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            tqe.Linea.Spessore = 0.005F * dmax
            tqe.Estensione.Spessore = 0.005F * dmax
            tqe.DimensioniPuntaFreccia = 0.05F * dmax
            tqe.Testo.Altezza = 0.1F * dmax
            tqe.DistanzaEstensione = 0.05F * dmax
            tqe.LunghezzaMaxEstensione = dmax
            iva = tqe.Indice
        End If

        'Aggiunge al disegno una geometria per ciascun contorno non interno ad altre.

        c_cad.CadLivelli.Attiva("ContorniEsterni")
        ' The selected section is drawn black with the active styles. Other sections are drawn
        ' light gray only when c_dt is checked. Every polygon is tagged "|pes=i|" with its list
        ' index so that a click can select it.
        For i = 0 To m_cone.Count - 1
            If c_sez.SelectedIndex = i Then
                c_cad.CadStili.AttivaStileTratto(ist)
                c_cad.CadStili.AttivaStileRetino(ico)
                c_cad.CadAggiungiPoligono(m_cone(i), String.Format("|pes={0}|", i), Color.Black)
            Else
                If c_dt.Checked Then
                    c_cad.CadStili.AttivaStileTratto(istd)
                    c_cad.CadStili.AttivaStileRetino(1)
                    c_cad.CadAggiungiPoligono(m_cone(i), String.Format("|pes={0}|", i), Color.LightGray)
                End If
            End If
        Next

        c_cad.CadStili.AttivaStileQuota(iva)
        ' These two dimensions give the bounding-box width and height. The horizontal one runs
        ' from PMin to the lower-right corner and is placed 0.15·dmax below. The vertical one runs
        ' from PMax down to the same corner and is placed 0.15·dmax to the right.
        c_cad.CadAggiungiQuota(rmod.PMin, New G2dPunto(rmod.PMax.x, rmod.PMin.y), rmod.PMin.Traslato(0.0, -0.15 * dmax), Cad.TipoQuota.Orizzontale, "", G2d.Allineamento.SottoCentro, "", Color.DarkGray)
        c_cad.CadAggiungiQuota(rmod.PMax, New G2dPunto(rmod.PMax.x, rmod.PMin.y), rmod.PMax.Traslato(0.15 * dmax, 0.0), Cad.TipoQuota.Verticale, "", G2d.Allineamento.SopraCentro, "", Color.DarkGray)

        'Aggiunge al disegno una geometria per ciascun contorno interno alla sezione attuale.

        c_cad.CadLivelli.Attiva("ContorniInterni")
        ' Only inner contours lying in the selected section are drawn; those of other sections are
        ' never shown.
        For i = 0 To m_coni.Count - 1
            If ContornoInternoAttivo(i) Then
                c_cad.CadStili.AttivaStileTratto(ici)
                c_cad.CadStili.AttivaStileRetino(icc)
                c_cad.CadAggiungiPoligono(m_coni(i), String.Empty, Color.Black)
            End If
        Next

        'Aggiunge al disegno una geometria per ciascun cavo.
        c_cad.CadLivelli.Attiva("Cavi")
        ' Cables inside the selected section are blue circles with a radius of 1% of dmax. The
        ' rest are drawn gray only when c_dt is checked.
        For i = 0 To m_pcav.Count - 1
            If CavoAttivo(i) Then
                c_cad.CadStili.AttivaStileTratto(icav)
                c_cad.CadStili.AttivaStileRetino(0)
                c_cad.CadAggiungiCerchio(m_pcav(i), 0.01 * dmax, String.Empty, Color.Blue)
            Else
                If c_dt.Checked Then
                    c_cad.CadStili.AttivaStileTratto(icav)
                    c_cad.CadStili.AttivaStileRetino(0)
                    c_cad.CadAggiungiCerchio(m_pcav(i), 0.01 * dmax, String.Empty, Color.LightGray)
                End If
            End If
        Next

        If ott Then c_cad.CadVistaOttimizza()
        c_cad.CadSospendiDisegno = False

    End Sub

    ''' <summary>
    ''' Item k stands for ACI color k+1. Both color mapping methods depend on this order.
    ''' </summary>
    Private Sub CtrColoriCad(ByVal cb As ComboBox)

        'Riempe la casella col selettore dei colori.
        cb.BeginUpdate()
        cb.Items.Clear()
        cb.Items.Add("Rosso (ACI 1)")
        cb.Items.Add("Giallo (ACI 2)")
        cb.Items.Add("Verde (ACI 3)")
        cb.Items.Add("Ciano (ACI 4)")
        cb.Items.Add("Blu (ACI 5)")
        cb.Items.Add("Magenta (ACI 6)")
        cb.Items.Add("Bianco (ACI 7)")
        cb.EndUpdate()

    End Sub

    ''' <summary>
    ''' Maps the combo index back to a color. Index 6, no selection (-1) and any other value all
    ''' give White. Friend makes it callable from outside this class in the same assembly.
    ''' </summary>
    Friend Function CtrColoreLeggi(ByVal cb As ComboBox) As Color

        Select Case cb.SelectedIndex
            Case 0
                Return Color.Red
            Case 1
                Return Color.Yellow
            Case 2
                Return Color.Green
            Case 3
                Return Color.Cyan
            Case 4
                Return Color.Blue
            Case 5
                Return Color.Magenta
        End Select 'Case 6
        Return Color.White

    End Function

    ''' <summary>
    ''' Compares ARGB values rather than Color objects, because Color equality also considers the
    ''' name. A stored color equal in value to Red therefore still selects index 0, and any
    ''' unmatched color selects 6 (White).
    ''' </summary>
    Private Sub CtrColoreAssegna(ByVal cb As ComboBox, ByVal c As Color)

        Dim a As Integer = c.ToArgb()

        If a = Color.Red.ToArgb() Then cb.SelectedIndex = 0 : Exit Sub
        If a = Color.Yellow.ToArgb() Then cb.SelectedIndex = 1 : Exit Sub
        If a = Color.Green.ToArgb() Then cb.SelectedIndex = 2 : Exit Sub
        If a = Color.Cyan.ToArgb() Then cb.SelectedIndex = 3 : Exit Sub
        If a = Color.Blue.ToArgb() Then cb.SelectedIndex = 4 : Exit Sub
        If a = Color.Magenta.ToArgb() Then cb.SelectedIndex = 5 : Exit Sub
        cb.SelectedIndex = 6

    End Sub

    ''' <summary>
    ''' Lists the layer names in reader order and selects the first. A file with no layers leaves
    ''' the combo empty with no selection.
    ''' </summary>
    Private Sub CtrLayerCad(ByVal ll As DXFLettoreLivelli, ByVal cb As ComboBox)

        cb.BeginUpdate()
        cb.Items.Clear()
        For j As Integer = 0 To ll.Numero - 1
            cb.Items.Add(ll.Nome(j))
        Next
        If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        cb.EndUpdate()

    End Sub

    ''' <summary>
    ''' An empty string means no layer was selected. ScriviDati stores it as such.
    ''' </summary>
    Private Function CtrLayerLeggi(ByVal cb As ComboBox) As String

        If cb.SelectedIndex < 0 Then Return String.Empty
        Return cb.Items(cb.SelectedIndex).ToString()

    End Function

    ''' <summary>
    ''' Selects the stored layer name by exact match, or falls back to the first layer when the name
    ''' is absent. An empty combo is left untouched.
    ''' </summary>
    Private Sub CtrLayerAssegna(ByVal cb As ComboBox, ByVal nl As String)

        If cb.Items.Count > 0 Then
            Dim i As Integer = cb.Items.IndexOf(nl)
            If i < 0 Then
                cb.SelectedIndex = 0
            Else
                cb.SelectedIndex = i
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the wz2_t02_* settings from g_db into the controls. A stored isps or icsc value
    ''' outside 0–2 leaves those radio buttons as they were.
    ''' </summary>
    Private Sub LeggiDati()

        c_nf.Text = g_db.wz2_t02_nf
        c_dt.Checked = g_db.wz2_t02_dt
        c_csa.Checked = g_db.wz2_t02_csa
        c_csv.Value = CType(g_db.wz2_t02_csv, Decimal)
        c_ndc.Value = CType(g_db.wz2_t02_ndc, Decimal)
        c_iobsv.Checked = g_db.wz2_t02_iobsv
        c_teb.Checked = g_db.wz2_t02_teb

        Select Case g_db.wz2_t02_isps
            Case 0
                c_isps0.Checked = True
            Case 1
                c_isps1.Checked = True
            Case 2
                c_isps2.Checked = True
        End Select

        c_isul.Checked = g_db.wz2_t02_isul
        ' These two calls do nothing at construction, because the layer combos are filled only
        ' later by CtrImpostaLayer.
        CtrLayerAssegna(c_isvl, g_db.wz2_t02_isvl)
        c_isuc.Checked = g_db.wz2_t02_isuc
        CtrColoreAssegna(c_isvc, g_db.wz2_t02_isvc)
        c_isnvf.Checked = g_db.wz2_t02_isnvf
        c_isnvv.Value = CType(g_db.wz2_t02_isnvv, Decimal)
        c_isici.Checked = g_db.wz2_t02_isici
        c_isiciuc.Checked = g_db.wz2_t02_isiciuc
        CtrColoreAssegna(c_isicivc, g_db.wz2_t02_isicivc)
        c_isiciunv.Checked = g_db.wz2_t02_isiciunv
        c_isicivnv.Value = CType(g_db.wz2_t02_isicivnv, Decimal)
        c_isussr.Checked = g_db.wz2_t02_isussr

        c_ic.Checked = g_db.wz2_t02_ic
        Select Case g_db.wz2_t02_icsc
            Case 0
                c_icsc0.Checked = True
            Case 1
                c_icsc1.Checked = True
            Case 2
                c_icsc2.Checked = True
        End Select
        c_icul.Checked = g_db.wz2_t02_icul
        CtrLayerAssegna(c_icvl, g_db.wz2_t02_icvl)
        c_icuc.Checked = g_db.wz2_t02_icuc
        CtrColoreAssegna(c_icvc, g_db.wz2_t02_icvc)

        c_rscc.Checked = g_db.wz2_t02_rscc
        c_pgio.Checked = g_db.wz2_t02_pgio
        c_trlun.NumValore = g_db.wz2_t02_trlun
        c_trvsx.NumValore = g_db.wz2_t02_trvsx
        c_trvdx.NumValore = g_db.wz2_t02_trvdx
        c_caupe.Checked = g_db.wz2_t02_caupe
        c_cavpe.NumValore = g_db.wz2_t02_cavpe
        c_cauva.Checked = g_db.wz2_t02_cauva
        c_cavva.NumValore = g_db.wz2_t02_cavva

    End Sub

    ''' <summary>
    ''' Mirror of LeggiDati that writes the controls back to g_db. If no radio button in a group is
    ''' checked, the previously stored value is kept.
    ''' </summary>
    Private Sub ScriviDati()

        g_db.wz2_t02_nf = c_nf.Text
        g_db.wz2_t02_dt = c_dt.Checked
        g_db.wz2_t02_csa = c_csa.Checked
        g_db.wz2_t02_csv = CType(c_csv.Value, Double)
        g_db.wz2_t02_ndc = CType(c_ndc.Value, Integer)
        g_db.wz2_t02_iobsv = c_iobsv.Checked
        g_db.wz2_t02_teb = c_teb.Checked

        If c_isps0.Checked Then
            g_db.wz2_t02_isps = 0
        ElseIf c_isps1.Checked Then
            g_db.wz2_t02_isps = 1
        ElseIf c_isps2.Checked Then
            g_db.wz2_t02_isps = 2
        End If

        g_db.wz2_t02_isul = c_isul.Checked
        ' Layer names and colors go through the same helpers used for loading, so stored names and
        ' colors round-trip.
        g_db.wz2_t02_isvl = CtrLayerLeggi(c_isvl)
        g_db.wz2_t02_isuc = c_isuc.Checked
        g_db.wz2_t02_isvc = CtrColoreLeggi(c_isvc)
        g_db.wz2_t02_isnvf = c_isnvf.Checked
        g_db.wz2_t02_isnvv = CType(c_isnvv.Value, Integer)
        g_db.wz2_t02_isici = c_isici.Checked
        g_db.wz2_t02_isiciuc = c_isiciuc.Checked
        g_db.wz2_t02_isicivc = CtrColoreLeggi(c_isicivc)
        g_db.wz2_t02_isiciunv = c_isiciunv.Checked
        g_db.wz2_t02_isicivnv = CType(c_isicivnv.Value, Integer)
        g_db.wz2_t02_isussr = c_isussr.Checked

        g_db.wz2_t02_ic = c_ic.Checked
        If c_icsc0.Checked Then
            g_db.wz2_t02_icsc = 0
        ElseIf c_icsc1.Checked Then
            g_db.wz2_t02_icsc = 1
        ElseIf c_icsc2.Checked Then
            g_db.wz2_t02_icsc = 2
        End If
        g_db.wz2_t02_icul = c_icul.Checked
        g_db.wz2_t02_icvl = CtrLayerLeggi(c_icvl)
        g_db.wz2_t02_icuc = c_icuc.Checked
        g_db.wz2_t02_icvc = CtrColoreLeggi(c_icvc)

        g_db.wz2_t02_rscc = c_rscc.Checked
        g_db.wz2_t02_pgio = c_pgio.Checked
        g_db.wz2_t02_trlun = c_trlun.NumValore
        g_db.wz2_t02_trvsx = c_trvsx.NumValore
        g_db.wz2_t02_trvdx = c_trvdx.NumValore
        g_db.wz2_t02_caupe = c_caupe.Checked
        g_db.wz2_t02_cavpe = c_cavpe.NumValore
        g_db.wz2_t02_cauva = c_cauva.Checked
        g_db.wz2_t02_cavva = c_cavva.NumValore

    End Sub

#End Region

#Region "Utilità"

    ''' <summary>
    ''' Rebuilds the three derived lists from m_lt without rereading the file. In mode 2 the
    ''' polyline contours are added before the segment contours, and that order fixes the section
    ''' numbering. If no radio button in a group is checked, that list stays empty.
    ''' </summary>
    Private Sub CalcolaContorniECavi()

        'Calcola gli elenchi dei contorni in base alle scelte su importazione.
        m_cone.Clear()
        m_coni.Clear()

        If c_isps0.Checked Then 'Solo polilinee.
            AggiungiContorniDaPol(False)
            AggiungiContorniDaPol(True)
        ElseIf c_isps1.Checked Then 'Solo somma di segmenti.
            AggiungiContorniDaSeg(False)
            AggiungiContorniDaSeg(True)
        ElseIf c_isps2.Checked Then 'Solo polilinee e somma di segmenti.
            AggiungiContorniDaPol(False)
            AggiungiContorniDaSeg(False)
            AggiungiContorniDaPol(True)
            AggiungiContorniDaSeg(True)
        End If

        'Calcola l'elenco dei cavi in base alle scelte su importazione.
        m_pcav.Clear()

        If c_icsc0.Checked Then 'Solo intersezione croci.
            AggiungiCaviDaSeg()
        ElseIf c_icsc1.Checked Then 'Solo cerchi.
            AggiungiCaviDaCer()
        ElseIf c_icsc2.Checked Then 'Solo intersezione croci e cerchi.
            AggiungiCaviDaSeg()
            AggiungiCaviDaCer()
        End If

    End Sub

    ''' <summary>
    ''' ci selects the inner polygons into m_coni, otherwise the outer polygons into m_cone. Each
    ''' polygon passes through CorreggiPoligono, and rejected ones (Nothing) are skipped.
    ''' </summary>
    Private Sub AggiungiContorniDaPol(ByVal ci As Boolean)

        If ci Then
            For i As Integer = 0 To m_lt.PoligoniInt.Count - 1
                Dim cc As G2dPoligono = CorreggiPoligono(m_lt.PoligoniInt(i), ci)
                If cc IsNot Nothing Then m_coni.Add(cc)
            Next
        Else
            For i As Integer = 0 To m_lt.PoligoniEst.Count - 1
                Dim cc As G2dPoligono = CorreggiPoligono(m_lt.PoligoniEst(i), ci)
                If cc IsNot Nothing Then m_cone.Add(cc)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Chains loose segments into polygons with tolerance NULLO_DA_DXF, then applies the same
    ''' filter and list choice as the polyline version.
    ''' </summary>
    Private Sub AggiungiContorniDaSeg(ByVal ci As Boolean)

        If ci Then
            Dim pp As G2dPoligono() = G2dPoligono.SegmentiConnessi(m_lt.SegmentiInt, NULLO_DA_DXF)
            For i As Integer = 0 To pp.Length - 1
                Dim cc As G2dPoligono = CorreggiPoligono(pp(i), ci)
                If cc IsNot Nothing Then m_coni.Add(cc)
            Next
        Else
            Dim pp As G2dPoligono() = G2dPoligono.SegmentiConnessi(m_lt.SegmentiEst, NULLO_DA_DXF)
            For i As Integer = 0 To pp.Length - 1
                Dim cc As G2dPoligono = CorreggiPoligono(pp(i), ci)
                If cc IsNot Nothing Then m_cone.Add(cc)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Works on a clone so that m_lt keeps its parsed data and the contours can be rebuilt after an
    ''' option change. It optionally removes aligned vertices, applies the vertex-count filter for
    ''' outer or inner contours and rejects contours with two or fewer vertices. It then makes every
    ''' contour clockwise and starts it at the upper-left vertex.
    ''' </summary>
    Private Function CorreggiPoligono(ByVal p As G2dPoligono, ByVal ci As Boolean) As G2dPoligono

        'Riorienta e ristabilisce come primo vertice l'angolo più in alto a sinistra.

        'Genera un clone del poligono per lasciare inalterati i dati della classe DXFLeggiTavola.
        Dim cp As G2dPoligono = p.Clone()
        ' Runs before the count check. With a fixed count of 4, a rectangle drawn with an extra
        ' midpoint on one side (5 vertices) passes only when this removal is on.
        If c_isussr.Checked Then cp.EliminaVerticiAllineati()

        'Controlla che il numero di vertici sia quello desiderato. 
        If ci Then
            If c_isiciunv.Checked Then
                ' The filter is an exact match. With 4 required, a 5-vertex contour is rejected.
                If c_isicivnv.Value <> CType(cp.NumVertici, Decimal) Then Return Nothing
            End If
        Else
            If c_isnvf.Checked Then
                If c_isnvv.Value <> CType(cp.NumVertici, Decimal) Then Return Nothing
            End If
        End If
        'Da questo punto in poi, tutto il lavoro è superfluo se il contorno è troppo semplice.
        If cp.NumVertici <= 2 Then Return Nothing

        ' Gives every contour the same orientation before it is stored or written to g_db.
        cp.Antiorario = False

        'Ricerca l'angolo più a sinistra e più in alto, perchè in futuro potrebbe essere privilegiato nella generazione delle geometrie.
        Dim isx As Integer = cp.VerticeSupSin()
        ' A negative index means no start vertex was found, and the contour is dropped.
        If isx < 0 Then Return Nothing
        'Cambia il vertice iniziale.
        cp.CambiaIndiceIniziale(isx)
        Return cp

    End Function

    ''' <summary>
    ''' Only the circle centers are used; the radius is ignored.
    ''' </summary>
    Private Sub AggiungiCaviDaCer()

        'Aggiunge dei cavi prendendo i centri dei cerchi.
        For j As Integer = 0 To m_lt.CerchiCav.Count - 1
            m_pcav.Add(m_lt.CerchiCav(j).Centro)
        Next

    End Sub

    ''' <summary>
    ''' Each cable is drawn as a cross of two axis-aligned segments. Each unordered pair of such
    ''' segments is tested once, and a single intersection point is accepted only when it lies near
    ''' the midpoint of both segments.
    ''' </summary>
    Private Sub AggiungiCaviDaSeg()

        'Aggiunge dei cavi prendendo le intersezioni di segmenti incrociati.
        Dim i, j As Integer
        Dim ria, rib, ric, rid As Double
        Dim ia1, ja1, ia2, ja2 As G2dPunto
        Dim po As G2dPunto = Nothing
        Dim np As G2dPunto = Nothing
        For i = 0 To m_lt.SegmentiCav.Count - 1
            ia1 = New G2dPunto(m_lt.SegmentiCav(i).p0.x, m_lt.SegmentiCav(i).p0.y)
            ia2 = New G2dPunto(m_lt.SegmentiCav(i).p1.x, m_lt.SegmentiCav(i).p1.y)
            ' A segment is skipped only when both its x and its y extent exceed the tolerance.
            ' (0,0)-(10,0) is kept and (0,0)-(10,5) is skipped.
            If Math.Abs(ia1.x - ia2.x) > NULLO_DA_DXF AndAlso Math.Abs(ia1.y - ia2.y) > NULLO_DA_DXF Then Continue For
            For j = i + 1 To m_lt.SegmentiCav.Count - 1
                ja1 = New G2dPunto(m_lt.SegmentiCav(j).p0.x, m_lt.SegmentiCav(j).p0.y)
                ja2 = New G2dPunto(m_lt.SegmentiCav(j).p1.x, m_lt.SegmentiCav(j).p1.y)
                If Math.Abs(ja1.x - ja2.x) > NULLO_DA_DXF AndAlso Math.Abs(ja1.y - ja2.y) > NULLO_DA_DXF Then Continue For
                ' A return value of 1 is taken as one crossing point, written into po.
                If G2d.IntersecaSegmenti(ia1, ia2, ja1, ja2, po, np) = 1 Then
                    'Per eliminare quegli incroci errati dovuti alla non perfetta perpendicolarità degli assi del cavo.
                    ric = Math.Sqrt(G2d.DistanzaPuntoPunto2(ia1, ia2))
                    ria = Math.Sqrt(G2d.DistanzaPuntoPunto2(ia1, po))
                    rid = Math.Sqrt(G2d.DistanzaPuntoPunto2(ja1, ja2))
                    rib = Math.Sqrt(G2d.DistanzaPuntoPunto2(ja1, po))
                    If Math.Abs(0.5 * ric - ria) > ric * 0.01 OrElse Math.Abs(0.5 * rid - rib) > rid * 0.01 Then Continue For
                    m_pcav.Add(po)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' True when inner contour icon lies inside the selected outer contour according to
    ''' G2d.ElementoInterno. A contour equal to the selected outline, as judged by Equals, is
    ''' excluded, so it never becomes a hole of itself.
    ''' </summary>
    Private Function ContornoInternoAttivo(ByVal icon As Integer) As Boolean

        If c_sez.SelectedIndex < 0 Then Return False
        Dim pesterno As G2dPoligono = m_cone(c_sez.SelectedIndex)
        If m_coni(icon).Equals(pesterno) Then Return False
        Return G2d.ElementoInterno(pesterno, m_coni(icon))

    End Function

    ''' <summary>
    ''' Point containment is decided by the polygon's Contiene, so a cable belongs to whichever
    ''' section encloses it.
    ''' </summary>
    Private Function CavoAttivo(ByVal icav As Integer) As Boolean

        If c_sez.SelectedIndex < 0 Then Return False
        Dim pesterno As G2dPoligono = m_cone(c_sez.SelectedIndex)
        Return pesterno.Contiene(m_pcav(icav))

    End Function

    ''' <summary>
    ''' Shows a message and returns False at the first failed rule. The rules are: a section must be
    ''' selected, the section and each of its holes must have fewer than 100 vertices, there must be
    ''' fewer than 10 holes and a non-null area, and the beam length must be positive with supports
    ''' that fit. The beam checks run even when c_rscc is unchecked, while the load checks run only
    ''' when c_rscc and their own checkbox are checked.
    ''' </summary>
    Private Function ControllaValori() As Boolean

        'Si assicura che i valori in input siano plausibili.

        If c_sez.SelectedIndex < 0 Then
            MessageBox.Show("Occorre scegliere una sezione", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If m_cone(c_sez.SelectedIndex).NumVertici >= 100 Then
            MessageBox.Show("La sezione scelta ha troppi vertici.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' Starts at 1 for the outer contour, so contrterno−1 is the number of holes. Ten holes
        ' give 11, 11−1=10 ≥ 10, and the section is rejected; nine holes pass.
        Dim contrterno As Integer = 1
        For i As Integer = 0 To m_coni.Count - 1
            If ContornoInternoAttivo(i) Then
                contrterno += 1
                If m_coni(i).NumVertici >= 100 Then
                    MessageBox.Show("Uno dei contorni interni alla sezione scelta ha troppi vertici.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        Next
        If contrterno - 1 >= 10 Then
            MessageBox.Show("La sezione scelta ha troppi contorni.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' The absolute value makes the test hold whatever sign Area gives for the contour's
        ' orientation.
        If Math.Abs(m_cone(c_sez.SelectedIndex).Area) < NULLO_generico Then
            MessageBox.Show("La sezione scelta ha area nulla.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If c_trlun.NumValore <= 0.0 Then
            MessageBox.Show("Lunghezza della trave negativa o nulla.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If c_trvsx.NumValore < 0.0 Then
            MessageBox.Show("Appoggio sinistro esterno alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If c_trvdx.NumValore < 0.0 Then
            MessageBox.Show("Appoggio destro esterno alla trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Both support offsets must leave room inside the beam. With a length of 600 and offsets
        ' of 20 and 580, the sum equals 600 and is rejected.
        If c_trvsx.NumValore + c_trvdx.NumValore >= c_trlun.NumValore Then
            MessageBox.Show("Posizione degli appoggi non compatibile con la lunghezza della trave.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        If c_rscc.Checked Then
            If c_caupe.Checked Then
                If c_cavpe.NumValore <= 0.0 Then
                    MessageBox.Show("Carico permenente negativo o nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            If c_cauva.Checked Then
                If c_cavva.NumValore <= 0.0 Then
                    MessageBox.Show("Carico variabile negativo o nullo.", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Replaces the model in g_db with the imported section. The section gets the outer contour
    ''' (material CAP) plus one Aria contour per active hole, and x and y become z and y. It also
    ''' writes the cables inside the section, clears bars and stirrups and, on request, recenters
    ''' the section and rebuilds the beam and loads. It clears stresses and checks last, so no
    ''' result from the previous model survives.
    ''' </summary>
    Private Sub ImpostaDataBase()

        'Aggiorna le proprietà della sezione e dei ferri longitudinali da DXF.

        If c_sez.SelectedIndex < 0 Then Exit Sub

        '--- sezione ---

        g_db.azzera_database_sezioni()
        g_db.se2_nro = 1
        g_db.se2_tipo(0) = FormaSezione.Poligonale
        g_db.se2_descr(0) = "Importata da tavola DXF"
        g_db.se2_ncon(0) = 1
        g_db.se2_tcon(0, 0) = FormaContorno.Poligonale
        g_db.se2_pmat(0, 0) = TipoMaterialeContorno.CAP
        ' Arrays are indexed by section, contour and vertex. The vertex radius is set to 0 for
        ' every vertex, giving straight corners.
        g_db.se2_nver(0, 0) = m_cone(c_sez.SelectedIndex).NumVertici
        For i As Integer = 0 To m_cone(c_sez.SelectedIndex).NumVertici - 1
            g_db.se2_zver(0, 0, i) = m_cone(c_sez.SelectedIndex).Vertice(i).x
            g_db.se2_yver(0, 0, i) = m_cone(c_sez.SelectedIndex).Vertice(i).y
            g_db.se2_rver(0, 0, i) = 0.0
        Next
        For i As Integer = 0 To m_coni.Count - 1
            If ContornoInternoAttivo(i) Then
                ' se2_ncon(0) grows before each hole is written, so ncon−1 is the slot of the hole
                ' being added.
                g_db.se2_ncon(0) += 1
                g_db.se2_tcon(0, g_db.se2_ncon(0) - 1) = FormaContorno.Poligonale
                g_db.se2_pmat(0, g_db.se2_ncon(0) - 1) = TipoMaterialeContorno.Aria
                g_db.se2_nver(0, g_db.se2_ncon(0) - 1) = m_coni(i).NumVertici
                For j As Integer = 0 To m_coni(i).NumVertici - 1
                    g_db.se2_zver(0, g_db.se2_ncon(0) - 1, j) = m_coni(i).Vertice(j).x
                    g_db.se2_yver(0, g_db.se2_ncon(0) - 1, j) = m_coni(i).Vertice(j).y
                    g_db.se2_rver(0, g_db.se2_ncon(0) - 1, j) = 0.0
                Next
            End If
        Next
        ' Runs only after all contours are stored, since it reads the finished section.
        g_db.se2_bw(0) = g_db.se3_larghezza_min_y_(0)
        ' The limits are refreshed first so that zmaG and zmiG describe the new section. The
        ' cast-in-place base then equals the section width: z from −20 to 20 gives 40, with a
        ' fixed height of 25.
        If c_pgio.Checked Then
            g_db.se3_sezione_limiti(0, String.Empty)
            g_db.co2_tipo = TipoCAInOpera.Rettangolo
            g_db.co2_t1_bas = g_db.se2_zmaG(0) - g_db.se2_zmiG(0)
            g_db.co2_t1_mba = 1.0
            g_db.co2_t1_bi = g_db.co2_t1_bas
            g_db.co2_t1_alt = 25.0
            g_db.co2_t1_dz = 0.0
            Call g_db.se3_reimposta_ca_in_opera(0, True)
            g_db.se3_sezione_limiti(0, String.Empty)
        Else
            g_db.co2_tipo = TipoCAInOpera.Nessuno
            g_db.se3_sezione_limiti(0, String.Empty)
        End If

        '--- cavi ---

        g_db.azzera_database_cavi()
        ' Only cables inside the chosen section are stored.
        For i As Integer = 0 To m_pcav.Count - 1
            If CavoAttivo(i) Then
                g_db.cv3_aggiungi_cavo(m_pcav(i).x, m_pcav(i).y)
            End If
        Next

        '--- ferri ---
        ' Azzera database ferri

        g_db.azzera_database_ferri()

        '--- staffe ---
        g_db.azzera_database_campistaffe()
        g_db.azzera_database_posizionistaffe()

        '--- ricentra la trave se richiesto ---

        If c_iobsv.Checked Then
            Dim zg, ys As Double
            zg = 0.5 * (g_db.se2_zmiG(0) + g_db.se2_zmaG(0))
            ys = g_db.se2_ymiG(0)
            g_db.se3_trasla_sezione(0, -zg, -ys)
            g_db.se3_sezione_limiti(0, String.Empty)
            g_db.cv3_trasla_cavi(-zg, -ys)
        End If
        '--- aggiorna la carpenteria se richiesto ---
        If c_rscc.Checked Then
            g_db.azzera_database_carpenteria()
            ' The carpentry is rebuilt as one segment from 0 to the entered length, with the same
            ' support offsets applied to every entry counted by sp2_numero.
            g_db.ln3_aggiungi_concio(0, 0, c_trlun.NumValore)
            For i As Integer = 0 To g_db.sp2_numero - 1
                g_db.sp2_XAppSX(i) = c_trvsx.NumValore
                g_db.sp2_PAppSX(i) = 0
                g_db.sp2_XAppDX(i) = c_trvdx.NumValore
                g_db.sp2_PAppDX(i) = 0
            Next
            g_db.ln2_prognot(0) = TipoProgressiva.Notevole
            g_db.ln2_prognot(1) = TipoProgressiva.Notevole

            ' Azzera database carichi, condizioni e casi.
            g_db.azzera_database_carichi()
            g_db.azzera_database_condizioni()
            g_db.azzera_database_casi_manuali()
            g_db.azzera_database_casi_automatici()
            ' Propone lista Step e lista Condizioni.
            Call ProponiStep()
            Call ProponiCondizioni()
            Call ProponiCasiCarico()
            ' Inserisce carichi permanenti.
            If c_caupe.Checked Then
                For i As Integer = 0 To g_db.cd2_numero - 1
                    If g_db.cd2_tipo(i) = TipoCondizione.Permanenti Then
                        ' The load is stored negated, so a positive entered value is applied with
                        ' the opposite sign.
                        g_db.cr3_aggiungi_distribuito_ute(i, -c_cavpe.NumValore, "Permanente")
                    End If
                Next
            End If
            'Inserisce carichi variabili.
            If c_cauva.Checked Then
                For i As Integer = 0 To g_db.cd2_numero - 1
                    ' The variable load goes to every proposed condition whose type is one of the
                    ' seven occupancy categories A to G.
                    If (g_db.cd2_tipo(i) = TipoCondizione.Var_A_Abitazione OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_B_Uffici OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_C_Ambienti_Affollati OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_D_Uso_Commerciale OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_E_Biblioteche_Magazzini_Archivi OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_F_Parcheggi_minore30kN OrElse _
                        g_db.cd2_tipo(i) = TipoCondizione.Var_G_Parcheggi_maggiore30kN) Then
                        g_db.cr3_aggiungi_distribuito_ute(i, -c_cavva.NumValore, "Variabile")
                    End If
                Next
            End If
            g_db.cd3_livelli_carichi()
        Else
            ' Without carpentry rebuilding, punse1 and punse2 are zeroed for every interval before
            ' cr3_AggiungiPesiProri(0) and the load levels are recomputed.
            For i As Integer = 0 To g_db.ln2_ninter - 1
                g_db.ln2_punse1(i) = 0
                g_db.ln2_punse2(i) = 0
            Next
            Call cr3_AggiungiPesiProri(0)
            g_db.cd3_livelli_carichi()
        End If

        '--- sollecitazioni ---

        g_db.azzera_database_sollecitazioni()

        '--- verifiche ---

        g_db.azzera_database_verifiche()

    End Sub

#End Region

#Region "Gestione eventi"

    ''' <summary>
    ''' When c_dt is checked all sections are already drawn, so the view is kept. Otherwise the view
    ''' is fitted to the newly selected section.
    ''' </summary>
    Private Sub c_sez_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_sez.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        Call CtrDisegnaCad(Not c_dt.Checked)

    End Sub

    ''' <summary>
    ''' Looks up the element under the click (tolerance 10). A polygon tag such as "|pes=2|" yields
    ''' "2" and selects "Sezione 3", and that selection change redraws through
    ''' c_sez_SelectedIndexChanged. Only outer contours carry a pes tag.
    ''' </summary>
    Private Sub c_cad_ISCadMouseClick(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs) Handles c_cad.ISCadMouseClick

        'Ricerca cosa si trova nel punto cliccato.

        Dim nz As String = String.Empty
        Dim tg As String = String.Empty
        c_cad.CadRicercaInfo(e.PuntoMouse.X, e.PuntoMouse.Y, 10, nz, tg)
        If nz = "Poligono" Then
            Dim ts As String = String.Empty
            If EstraiStringaDaTesto(tg, "pes", ts, "=") Then
                Dim ips As Integer = -1
                If Integer.TryParse(ts, ips) AndAlso ips >= 0 Then c_sez.SelectedIndex = ips
            End If
        End If

    End Sub

    ''' <summary>
    ''' Showing or hiding the other sections changes the drawing's extent, so the view is always
    ''' refitted.
    ''' </summary>
    Private Sub c_dt_CheckedChanged(sender As Object, e As EventArgs) Handles c_dt.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        Call CtrDisegnaCad(True)

    End Sub

    ''' <summary>
    ''' Each named hotspot on the beam picture moves the focus to the matching input.
    ''' </summary>
    Private Sub c_img_trave_ISPanMouseClick(ByVal sender As Object, ByVal e As CtrPanMappaImmagine.ISPanMouseClickEventArgs) Handles c_img_trave.ISPanMouseClick

        'Gestisce i clic del mouse applicati all'immagine.
        If m_DisattivaEvento Then Exit Sub
        Select Case e.Nome
            Case "L"
                c_trlun.Focus()
            Case "Sx"
                c_trvsx.Focus()
            Case "Dx"
                c_trvdx.Focus()
            Case "Q"
                c_cavva.Focus()
            Case "P"
                c_cavpe.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Returns early when the file dialog is cancelled. When the layers cannot be read, the section
    ''' step still runs so the lists and c_sez are emptied. Events are muted during the reload, and
    ''' the canvas is redrawn in every case.
    ''' </summary>
    Private Sub c_bt_apri_Click(sender As Object, e As EventArgs) Handles c_bt_apri.Click

        Dim nf As String = c_nf.Text
        If Not g_dp.ProgApriDXF(c_ofd, nf, False) Then Exit Sub
        m_DisattivaEvento = True
        c_nf.Text = nf
        If Not CtrImpostaLayer(c_nf.Text) Then
            MessageBox.Show("Impossibile aprire il file " & c_nf.Text & ".", QuasaRix.Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CtrImpostaSezioni(c_nf.Text)
        Else
            If Not CtrImpostaSezioni(c_nf.Text) Then
                MessageBox.Show("Non sono state trovate sezioni.", QuasaRix.Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Re-parses the same file with the current options, which also clears the green highlight.
    ''' </summary>
    Private Sub c_bt_leggi_Click(sender As Object, e As EventArgs) Handles c_bt_leggi.Click

        m_DisattivaEvento = True
        If Not CtrImpostaSezioni(c_nf.Text) Then
            MessageBox.Show("Non sono state trovate sezioni.", QuasaRix.Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Resets the stored wizard settings and reloads the form. Here the layer combos are filled
    ''' before LeggiDati, so the stored layer names can be selected directly.
    ''' </summary>
    Private Sub c_bt_de_Click(sender As Object, e As EventArgs) Handles c_bt_de.Click

        m_DisattivaEvento = True
        g_db.wz3_reset_1()
        Call CtrImpostaLayer(g_db.wz2_t02_nf)
        Call LeggiDati()
        Call CtrImpostaSezioni(g_db.wz2_t02_nf)
        Call CtrAttivaPerDipendenze()
        Call CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

    ''' <summary>
    ''' Nothing is written when validation fails. The model is built before the settings are saved,
    ''' and the form closes with OK.
    ''' </summary>
    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click

        If Not ControllaValori() Then Exit Sub
        Call ImpostaDataBase()
        Call ScriviDati()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub c_bt_annulla_Click(sender As Object, e As EventArgs) Handles c_bt_annulla.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Option handlers like this one mark the read button green, showing that the displayed
    ''' sections no longer match the options until Read is pressed.
    ''' </summary>
    Private Sub c_csa_CheckedChanged(sender As Object, e As EventArgs) Handles c_csa.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_csv.Enabled = c_csa.Checked
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_csv_ValueChanged(sender As Object, e As EventArgs) Handles c_csv.ValueChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_ndc_ValueChanged(sender As Object, e As EventArgs) Handles c_ndc.ValueChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_teb_CheckedChanged(sender As Object, e As EventArgs) Handles c_teb.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Switching radio buttons fires this for both the old and the new choice; each call only sets
    ''' the same highlight.
    ''' </summary>
    Private Sub c_isps0_CheckedChanged(sender As Object, e As EventArgs) Handles c_isps0.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub


    Private Sub c_isps1_CheckedChanged(sender As Object, e As EventArgs) Handles c_isps1.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isps2_CheckedChanged(sender As Object, e As EventArgs) Handles c_isps2.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Repeats the enabling rule of CtrAttivaPerDipendenze for this checkbox.
    ''' </summary>
    Private Sub c_isul_CheckedChanged(sender As Object, e As EventArgs) Handles c_isul.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isvl.Enabled = c_isul.Checked
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub


    Private Sub c_isvl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_isvl.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isuc_CheckedChanged(sender As Object, e As EventArgs) Handles c_isuc.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isvc.Enabled = c_isuc.Checked
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub


    Private Sub c_isvc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_isvc.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub


    Private Sub c_isnvf_CheckedChanged(sender As Object, e As EventArgs) Handles c_isnvf.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isnvv.Enabled = c_isnvf.Checked
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isnvv_ValueChanged(sender As Object, e As EventArgs) Handles c_isnvv.ValueChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Keeps the second-level options tied to both their group and their own checkbox, as in
    ''' CtrAttivaPerDipendenze.
    ''' </summary>
    Private Sub c_isici_CheckedChanged(sender As Object, e As EventArgs) Handles c_isici.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isiciuc.Enabled = c_isici.Checked
        c_isicivc.Enabled = (c_isici.Checked AndAlso c_isiciuc.Checked)
        c_isiciunv.Enabled = c_isici.Checked
        c_isicivnv.Enabled = (c_isici.Checked AndAlso c_isiciunv.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isiciuc_CheckedChanged(sender As Object, e As EventArgs) Handles c_isiciuc.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isicivc.Enabled = (c_isici.Checked AndAlso c_isiciuc.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isicivc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_isicivc.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isiciunv_CheckedChanged(sender As Object, e As EventArgs) Handles c_isiciunv.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_isicivnv.Enabled = (c_isici.Checked AndAlso c_isiciunv.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isicivnv_ValueChanged(sender As Object, e As EventArgs) Handles c_isicivnv.ValueChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_isussr_CheckedChanged(sender As Object, e As EventArgs) Handles c_isussr.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Mirrors the c_ic rules of CtrAttivaPerDipendenze for the whole cable group.
    ''' </summary>
    Private Sub c_ic_CheckedChanged(sender As Object, e As EventArgs) Handles c_ic.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        GroupBox1.Enabled = c_ic.Checked
        c_icsc0.Enabled = c_ic.Checked
        c_icsc1.Enabled = c_ic.Checked
        c_icsc2.Enabled = c_ic.Checked
        c_icul.Enabled = c_ic.Checked
        c_icvl.Enabled = (c_ic.Checked AndAlso c_icul.Checked)
        c_icuc.Enabled = c_ic.Checked
        c_icvc.Enabled = (c_ic.Checked AndAlso c_icuc.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icsc0_CheckedChanged(sender As Object, e As EventArgs) Handles c_icsc0.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icsc1_CheckedChanged(sender As Object, e As EventArgs) Handles c_icsc1.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icsc2_CheckedChanged(sender As Object, e As EventArgs) Handles c_icsc2.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icul_CheckedChanged(sender As Object, e As EventArgs) Handles c_icul.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_icvl.Enabled = (c_ic.Checked AndAlso c_icul.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icvl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_icvl.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icuc_CheckedChanged(sender As Object, e As EventArgs) Handles c_icuc.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_icvc.Enabled = (c_ic.Checked AndAlso c_icuc.Checked)
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    Private Sub c_icvc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_icvc.SelectedIndexChanged

        If m_DisattivaEvento Then Exit Sub
        c_bt_leggi.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Beam and load options do not affect parsing, so this handler and the two below only change
    ''' enabling and leave the read button's color alone.
    ''' </summary>
    Private Sub c_rscc_CheckedChanged(sender As Object, e As EventArgs) Handles c_rscc.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_img_trave.Enabled = c_rscc.Checked
        Label3.Enabled = c_rscc.Checked
        c_pgio.Enabled = c_rscc.Checked
        c_trlun.Enabled = c_rscc.Checked
        Label4.Enabled = c_rscc.Checked
        c_trvsx.Enabled = c_rscc.Checked
        Label5.Enabled = c_rscc.Checked
        c_trvdx.Enabled = c_rscc.Checked
        c_caupe.Enabled = c_rscc.Checked
        c_cavpe.Enabled = (c_rscc.Checked AndAlso c_caupe.Checked)
        c_cauva.Enabled = c_rscc.Checked
        c_cavva.Enabled = (c_rscc.Checked AndAlso c_cauva.Checked)

    End Sub

    Private Sub c_caupe_CheckedChanged(sender As Object, e As EventArgs) Handles c_caupe.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_cavpe.Enabled = (c_rscc.Checked AndAlso c_caupe.Checked)

    End Sub

    Private Sub c_cauva_CheckedChanged(sender As Object, e As EventArgs) Handles c_cauva.CheckedChanged

        If m_DisattivaEvento Then Exit Sub
        c_cavva.Enabled = (c_rscc.Checked AndAlso c_cauva.Checked)

    End Sub

#End Region

End Class
