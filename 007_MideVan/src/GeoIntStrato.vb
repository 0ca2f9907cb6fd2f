' Builds the report text and the CAD charts for one soil layer of a vertical borehole, based on
' SPT and CPT test data. The instance holds the borehole, the SPT and CPT test lists, the
' calculation options and the set of method interpretations. CreaRelazione writes report
' paragraphs into orl.Relazione. CreaDisegnoCad draws probability-density charts into a drawing.
' Both methods take a layer index and one index into each test list, then count each test's
' records between the layer's top and bottom depths with Geo.NumeroDatiQuote. Those counts,
' together with the active flags in IntMetodi, decide which sections are calculated, reported or
' skipped. Sondaggio must be set and the lists filled before either output method can produce
' anything.
Option Explicit On
Option Infer Off

Imports IS_Risorse.Rapporto
Imports IS_Risorse.Grafico
Imports IS_Risorse.Statistica

'''<summary>Interpretazione di uno strato</summary>
<Serializable> _
Public NotInheritable Class GeoIntStrato

    '''<summary>Dati di riferimento dello strato</summary>
    Private m_str As IGeoSondaggioVerticale
    '''<summary>Liste delle prove SPT associate</summary>
    Private m_spt As Generic.List(Of IGeoProvaSPT)
    '''<summary>Liste delle prove CPT associate</summary>
    Private m_cpt As Generic.List(Of IGeoProvaCPT)

    '''<summary>Opzioni di calcolo</summary>
    Private m_opz As GeoInterpretazione.OpzCalcolo

    '''<summary>Interpretazioni dei metodi</summary>
    Private m_int As GeoIntInsMetodi

    '''<summary>Costruttore</summary>
    Public Sub New()
        ' A new instance has no borehole, so until Sondaggio is set CreaRelazione writes only its
        ' error paragraph and CreaDisegnoCad draws nothing. The two lists, the options and the
        ' method set are created here, and no member of this class reassigns them. The read-only
        ' properties therefore hand out these same objects for the life of the instance.
        m_str = Nothing
        m_spt = New Generic.List(Of IGeoProvaSPT)
        m_cpt = New Generic.List(Of IGeoProvaCPT)
        m_opz = New GeoInterpretazione.OpzCalcolo
        m_int = New GeoIntInsMetodi
    End Sub

    ''' <summary>
    ''' Assigning another borehole leaves the test lists, options and method flags untouched. Layer
    ''' indices passed afterwards to CreaRelazione or CreaDisegnoCad are checked against the new
    ''' borehole's NumeroStrati.
    ''' </summary>
    Public Property Sondaggio() As IGeoSondaggioVerticale
        Get
            Return m_str
        End Get
        Set(ByVal value As IGeoSondaggioVerticale)
            m_str = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored list itself, so callers add or remove SPT tests through it. The ispt
    ''' argument of both output methods is a zero-based index into this list; an index outside
    ''' 0..Count-1 turns off every SPT section without raising an error.
    ''' </summary>
    Public ReadOnly Property ProveSpt() As Generic.List(Of IGeoProvaSPT)
        Get
            Return m_spt
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored CPT list itself, indexed by icpt in both output methods. An index outside
    ''' 0..Count-1 turns off every CPT section, including the piezocone correction factors.
    ''' </summary>
    Public ReadOnly Property ProveCpt() As Generic.List(Of IGeoProvaCPT)
        Get
            Return m_cpt
        End Get
    End Property

    '''<summary>Opzioni di calcolo</summary>
    Public ReadOnly Property OpzCalcolo() As GeoInterpretazione.OpzCalcolo
        Get
            ' One options object feeds every calculation and report call below. The full object
            ' goes to the Calcola* and RelazioneMetodi* calls, while the per-record tables receive
            ' only its OpzioniSpt or OpzioniCpt part. Its statistics options also choose which
            ' values CreaDisegnoCad marks on each chart.
            Return m_opz
        End Get
    End Property

    '''<summary>Interpretazioni dei metodi</summary>
    Public ReadOnly Property IntMetodi() As GeoIntInsMetodi
        Get
            ' Each output section is gated by a pair read from this object: an Attivo flag for the
            ' parameter and test type, plus NumeroMetodiAttivi() greater than zero. A parameter
            ' switched on with no methods selected therefore produces nothing in either output.
            Return m_int
        End Get
    End Property

    ''' <summary>
    ''' Writes the report for layer istr (zero-based), using the SPT at ispt and the CPT at icpt.
    ''' opzsta, fatcor, descor and tabcal switch on, respectively, the statistics section, the
    ''' correction-factor sections, the method descriptions and the per-record tables. Sections come
    ''' in a fixed order: statistics, then SPT and CPT correction factors, then Dr, friction angle,
    ''' Su and Vs, each with its SPT block before its CPT block. Layer labels show istr+1, so istr=2
    ''' prints as "Strato 3".
    ''' </summary>
    Public Sub CreaRelazione(ByVal istr As Integer, ByVal ispt As Integer, ByVal icpt As Integer, ByVal opzsta As Boolean, ByVal fatcor As Boolean, _
                             ByVal descor As Boolean, ByVal tabcal As Boolean, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Number of SPT records lying inside the layer's depth range. It stays 0 when ispt is out
        ' of range, and every SPT calculation below requires it to be positive.
        Dim nspt As Integer
        ' CPT counterpart of nspt, computed independently, so one test type may have readings in
        ' the layer while the other has none.
        Dim ncpt As Integer
        ' Default text option shared by every depth value inserted into the layer labels below.
        Dim octa As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        ' Holds only the paragraph currently being written. Each New RelEParagrafo on
        ' orl.Relazione starts the next paragraph, and the previous reference is simply dropped.
        Dim par As RelEParagrafo
        ' OrElse short-circuits, so NumeroStrati() is never called on a missing borehole. Valid
        ' layers run from 0 to NumeroStrati()-1; with 4 layers, both istr=4 and istr=-1 fail. On
        ' failure one error paragraph is written and the method returns before any other section.
        If m_str Is Nothing OrElse m_str.NumeroStrati() <= 0 OrElse istr < 0 OrElse istr > m_str.NumeroStrati() - 1 Then
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Errore: dati non definiti.")
            Return
        End If

        'Numero di dati
        nspt = 0
        ' The layer bounds are read only after the SPT index is known to be valid, then the
        ' records between them are counted. With an out-of-range ispt, nspt stays 0 and the list
        ' indexer is never reached.
        If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 Then
            Dim zt, zb As Double
            ' ZStratoInd fills zt and zb for layer istr. These locals exist only inside this If,
            ' which is why each later block reads the bounds again.
            m_str.ZStratoInd(istr, zt, zb)
            nspt = Geo.NumeroDatiQuote(m_spt(ispt), zt, zb)
        End If
        ncpt = 0
        ' Same counting step for the CPT, guarded by its own index check so that a bad icpt leaves
        ' ncpt at 0.
        If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 Then
            Dim zt, zb As Double
            m_str.ZStratoInd(istr, zt, zb)
            ncpt = Geo.NumeroDatiQuote(m_cpt(icpt), zt, zb)
        End If

        ' The statistics approach is described once for the whole layer, and only if at least one
        ' test has readings in it. With nspt=0 and ncpt=0 it is skipped even when opzsta is True.
        If nspt > 0 OrElse ncpt > 0 Then
            'Indici statistici
            If opzsta Then
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci("Approccio di calcolo", New RelStileTes(False, True))
                ' The statistics options write their own description into the report through orl.
                Me.m_opz.OpzioniStatistica.RelazioneMetodo(orl)
            End If
        End If

        ' SPT correction factors need readings in the layer, the fatcor switch and at least one
        ' active correction coefficient in OpzioniSpt.
        If nspt > 0 Then
            'Fattori di correzione
            If fatcor AndAlso m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso Me.m_opz.OpzioniSpt.NumeroCoefficientiAttivi() > 0 Then
                ' The section is also suppressed unless at least one of the four SPT correlations
                ' (Dr, friction angle, Su, Vs) is on with methods selected. The factors therefore
                ' appear only when an SPT correlation section follows.
                If (m_int.IntSptDrAttivo AndAlso m_int.IntSptDr.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntSptFiAttivo AndAlso m_int.IntSptFi.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntSptSuAttivo AndAlso m_int.IntSptSu.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntSptVsAttivo AndAlso m_int.IntSptVs.NumeroMetodiAttivi() > 0) Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci("Prove SPT, fattori di correzione", New RelStileTes(False, True))
                    ' OpzioniSpt writes the description of its own correction coefficients.
                    Me.m_opz.OpzioniSpt.RelazioneMetodo(orl)
                End If
            End If
        End If

        ' CPT correction factors are written only for a piezocone tip with a qc correction method
        ' other than Nessuno. Any other tip type, or Nessuno, skips the section whatever fatcor
        ' says.
        If ncpt > 0 Then
            'Fattori di correzione
            If fatcor AndAlso m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_cpt(icpt).DatiStrumento.TipoPunta = Geo.CptTipoPunta.Piezocono AndAlso _
               Me.m_opz.OpzioniCpt.MetCorrezioneQc <> Geo.CptuCorrezioneQc.Nessuno Then
                ' Same rule as for SPT: at least one CPT correlation must be on with methods
                ' selected before the correction method is described.
                If (m_int.IntCptDrAttivo AndAlso m_int.IntCptDr.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntCptFiAttivo AndAlso m_int.IntCptFi.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntCptSuAttivo AndAlso m_int.IntCptSu.NumeroMetodiAttivi() > 0) OrElse _
                   (m_int.IntCptVsAttivo AndAlso m_int.IntCptVs.NumeroMetodiAttivi() > 0) Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci("Prove CPT, fattori di correzione", New RelStileTes(False, True))
                    Me.m_opz.OpzioniCpt.RelazioneMetodo(orl)
                End If
            End If
        End If


        'Prova SPT - Correlazioni N - D
        If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptDrAttivo AndAlso m_int.IntSptDr.NumeroMetodiAttivi() > 0 Then
            ' The heading is written whenever SPT Dr is on and ispt is valid, even if the layer
            ' has no readings. nspt then chooses between the full calculation and the "no records"
            ' sentence at the end of the block.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova SPT (Standard Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni N - D", New RelStileTes(False, True))
            ' Subscript R attached to the preceding D forms the D-sub-R symbol in the heading;
            ' each styled piece needs its own RelStileTes.
            par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If nspt > 0 Then
                'Tabella correlazione - D
                Dim zt, zb As Double
                ' The layer bounds are read again here because the earlier zt and zb were scoped
                ' to the counting block.
                m_str.ZStratoInd(istr, zt, zb)
                ' With descor, the method descriptions are written before the table and the
                ' results.
                If descor Then
                    m_int.IntSptDr.RelazioneMetodiDr(m_opz, orl)
                End If
                ' With tabcal, a layer label paragraph comes before the per-record table. For
                ' istr=0, zt=1.5 and zb=4.0 it reads "Strato 1, da z=1.5 a z=4.0", and then " : "
                ' and the layer name if there is one. Inserisci formats the depths in the length
                ' unit of orl.UMConvenzioni.
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    ' The name is added only when it is neither Nothing nor empty; an unnamed
                    ' layer's label ends at the bottom depth.
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' The table receives only the SPT part of the options, unlike CalcolaDr below,
                    ' which takes the whole m_opz.
                    m_int.IntSptDr.TabellaDr(m_str, istr, m_spt(ispt), m_opz.OpzioniSpt, orl)
                End If

                ' The layer label is written again before the results whether or not the table was
                ' printed, so the results paragraph always carries its own depth range.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' Results are computed here and handed straight to RelazioneCalcoloDr. Nothing is
                ' cached: CreaDisegnoCad computes them again on its own.
                Dim ris As GeoIntSptDr.Risultati = m_int.IntSptDr.CalcolaDr(m_str, istr, m_spt(ispt), m_opz)
                m_int.IntSptDr.RelazioneCalcoloDr(m_str, istr, m_spt(ispt), m_opz, ris, orl)
            Else
                ' Reached when the test exists but none of its records falls inside the layer. For
                ' istr=1 the sentence starts with "Nello strato 2"; a layer name, when present, is
                ' put in parentheses with spaces around it.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova CPT - Correlazioni q - D ####################################################################################################
        If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptDrAttivo AndAlso m_int.IntCptDr.NumeroMetodiAttivi() > 0 Then
            ' Same structure as the SPT Dr block, but gated by icpt, IntCptDrAttivo and ncpt. It
            ' runs independently, so a report can contain the SPT block, the CPT block, both or
            ' neither.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova CPT (Cone Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni q", New RelStileTes(False, True))
            par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            par.Inserisci(" - D", New RelStileTes(False, True))
            ' The heading spells q with subscript c, then D with subscript R, built from
            ' separately styled pieces because each subscript needs its own RelStileTes.
            par.Inserisci("R", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If ncpt > 0 Then
                'Tabella correlazione - D
                Dim zt, zb As Double
                ' Bounds are read again for the same scoping reason as in the SPT block.
                m_str.ZStratoInd(istr, zt, zb)
                ' Descriptions come from the CPT Dr method set, which is separate from the SPT
                ' one, so the two blocks may list different methods.
                If descor Then
                    m_int.IntCptDr.RelazioneMetodiDr(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' The CPT table is passed the selected CPT and only OpzioniCpt.
                    m_int.IntCptDr.TabellaDr(m_str, istr, m_cpt(icpt), m_opz.OpzioniCpt, orl)
                End If

                ' The label is repeated before the results, as in the SPT block, so the
                ' calculation output always follows a depth range.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' The CPT result type differs from the SPT one, but the same sequence applies:
                ' calculate, then pass the results to the matching report call.
                Dim ris As GeoIntCptDr.Risultati = m_int.IntCptDr.CalcolaDr(m_str, istr, m_cpt(icpt), m_opz)
                m_int.IntCptDr.RelazioneCalcoloDr(m_str, istr, m_cpt(icpt), m_opz, ris, orl)
            Else
                ' Same "no records" sentence as in the SPT case, triggered here by ncpt = 0.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova SPT - Correlazioni N - Ø ####################################################################################################
        If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptFiAttivo AndAlso m_int.IntSptFi.NumeroMetodiAttivi() > 0 Then
            ' Friction-angle block for the SPT, gated by IntSptFiAttivo. It follows both Dr blocks
            ' whether or not they were written.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova SPT (Standard Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni N - ", New RelStileTes(False, True))
            ' The letter j, set with the Greek character type, renders the angle symbol, so the
            ' heading reads N, a dash, then that symbol.
            par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))
            If nspt > 0 Then
                Dim zt, zb As Double
                ' Bounds are read again, as in every correlation block, for the label paragraphs
                ' that follow.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    ' Descriptions, table and calculation use the Fi variants of the methods,
                    ' called in the same order as in the Dr blocks: descriptions, table, label,
                    ' calculation, report.
                    m_int.IntSptFi.RelazioneMetodiFi(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' The friction-angle table also gets only OpzioniSpt, while CalcolaFi below
                    ' takes the whole options object.
                    m_int.IntSptFi.TabellaFi(m_str, istr, m_spt(ispt), m_opz.OpzioniSpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' CalcolaFi and RelazioneCalcoloFi receive the same borehole, layer index, test
                ' and options, so the reported values are the ones just computed.
                Dim ris As GeoIntSptFi.Risultati = m_int.IntSptFi.CalcolaFi(m_str, istr, m_spt(ispt), m_opz)
                m_int.IntSptFi.RelazioneCalcoloFi(m_str, istr, m_spt(ispt), m_opz, ris, orl)
            Else
                ' Without SPT readings in the layer only the heading and this sentence appear for
                ' the friction angle.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova CPT - Correlazioni q - Ø ####################################################################################################
        If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptFiAttivo AndAlso m_int.IntCptFi.NumeroMetodiAttivi() > 0 Then
            ' CPT friction-angle block, gated by icpt, IntCptFiAttivo and at least one selected
            ' method.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova CPT (Cone Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni q", New RelStileTes(False, True))
            par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            par.Inserisci(" - ", New RelStileTes(False, True))
            ' Same Greek-set j as in the SPT heading, placed after q with subscript c.
            par.Inserisci("j", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Normale, False, True))
            If ncpt > 0 Then
                Dim zt, zb As Double
                ' The bounds are read again for this block's label paragraphs.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    m_int.IntCptFi.RelazioneMetodiFi(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' The table is given the selected CPT and OpzioniCpt only.
                    m_int.IntCptFi.TabellaFi(m_str, istr, m_cpt(icpt), m_opz.OpzioniCpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' Results are computed fresh and reported immediately; no earlier block's results
                ' are reused.
                Dim ris As GeoIntCptFi.Risultati = m_int.IntCptFi.CalcolaFi(m_str, istr, m_cpt(icpt), m_opz)
                m_int.IntCptFi.RelazioneCalcoloFi(m_str, istr, m_cpt(icpt), m_opz, ris, orl)
            Else
                ' With ncpt = 0 this sentence replaces the whole calculation.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova SPT - Correlazioni N - s ####################################################################################################
        If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptSuAttivo AndAlso m_int.IntSptSu.NumeroMetodiAttivi() > 0 Then
            ' SPT Su block, gated by IntSptSuAttivo and at least one selected method; it comes
            ' after both friction-angle blocks.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova SPT (Standard Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni N - s", New RelStileTes(False, True))
            ' Subscript u turns the s written just before into the s-sub-u symbol.
            par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If nspt > 0 Then
                Dim zt, zb As Double
                ' Bounds for the Su label paragraphs.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    ' With descor, the Su method descriptions are written first.
                    m_int.IntSptSu.RelazioneMetodiSu(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' The table uses only the SPT options, as in the other SPT tables.
                    m_int.IntSptSu.TabellaSu(m_str, istr, m_spt(ispt), m_opz.OpzioniSpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' CalcolaSu runs with the full options, and its results go directly into
                ' RelazioneCalcoloSu.
                Dim ris As GeoIntSptSu.Risultati = m_int.IntSptSu.CalcolaSu(m_str, istr, m_spt(ispt), m_opz)
                m_int.IntSptSu.RelazioneCalcoloSu(m_str, istr, m_spt(ispt), m_opz, ris, orl)
            Else
                ' Shown when the SPT has no readings within this layer's depth range.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova CPT - Correlazioni q - s ####################################################################################################
        If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptSuAttivo AndAlso m_int.IntCptSu.NumeroMetodiAttivi() > 0 Then
            ' CPT Su block, independent of the SPT Su block above.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova CPT (Cone Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni q", New RelStileTes(False, True))
            par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            par.Inserisci(" - s", New RelStileTes(False, True))
            ' The heading reads q with subscript c, a dash, then s with subscript u.
            par.Inserisci("u", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If ncpt > 0 Then
                Dim zt, zb As Double
                ' Bounds for this block's labels.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    m_int.IntCptSu.RelazioneMetodiSu(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' CPT table with OpzioniCpt only.
                    m_int.IntCptSu.TabellaSu(m_str, istr, m_cpt(icpt), m_opz.OpzioniCpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' Results are computed and reported in one step, with nothing stored on the
                ' instance.
                Dim ris As GeoIntCptSu.Risultati = m_int.IntCptSu.CalcolaSu(m_str, istr, m_cpt(icpt), m_opz)
                m_int.IntCptSu.RelazioneCalcoloSu(m_str, istr, m_cpt(icpt), m_opz, ris, orl)
            Else
                ' Fallback sentence when ncpt is 0.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova SPT - Correlazioni N - Vs ####################################################################################################
        If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptVsAttivo AndAlso m_int.IntSptVs.NumeroMetodiAttivi() > 0 Then
            ' SPT Vs block, gated by IntSptVsAttivo and at least one selected method.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova SPT (Standard Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni N - v", New RelStileTes(False, True))
            ' Subscript s gives v-sub-s in the heading text.
            par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If nspt > 0 Then
                Dim zt, zb As Double
                ' Bounds for the Vs label paragraphs.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    ' With descor, the Vs method descriptions come first.
                    m_int.IntSptVs.RelazioneMetodiVs(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' SPT Vs table, which receives OpzioniSpt only.
                    m_int.IntSptVs.TabellaVs(m_str, istr, m_spt(ispt), m_opz.OpzioniSpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' CalcolaVs results feed RelazioneCalcoloVs directly.
                Dim ris As GeoIntSptVs.Risultati = m_int.IntSptVs.CalcolaVs(m_str, istr, m_spt(ispt), m_opz)
                m_int.IntSptVs.RelazioneCalcoloVs(m_str, istr, m_spt(ispt), m_opz, ris, orl)
            Else
                ' Fallback sentence when nspt is 0.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If

        'Prova CPT - Correlazioni q - Vs ###################################################################################################
        If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptVsAttivo AndAlso m_int.IntCptVs.NumeroMetodiAttivi() > 0 Then
            ' CPT Vs block, the last section of the report.
            par = New RelEParagrafo(orl.Relazione)
            par.Inserisci("Prova CPT (Cone Penetration Test) - ", New RelStileTes(False, True))
            par.Inserisci("Correlazioni q", New RelStileTes(False, True))
            par.Inserisci("c", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            par.Inserisci(" - v", New RelStileTes(False, True))
            ' The heading reads q with subscript c, a dash, then v with subscript s.
            par.Inserisci("s", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
            If ncpt > 0 Then
                Dim zt, zb As Double
                ' Bounds for the final block's labels.
                m_str.ZStratoInd(istr, zt, zb)
                If descor Then
                    m_int.IntCptVs.RelazioneMetodiVs(m_opz, orl)
                End If
                If tabcal Then
                    par = New RelEParagrafo(orl.Relazione)
                    par.Inserisci(String.Format("Strato {0},", istr + 1))
                    par.Inserisci(" da z=")
                    par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    par.Inserisci(" a z=")
                    par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                    If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                    ' CPT Vs table, which receives OpzioniCpt only.
                    m_int.IntCptVs.TabellaVs(m_str, istr, m_cpt(icpt), m_opz.OpzioniCpt, orl)
                End If

                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Strato {0},", istr + 1))
                par.Inserisci(" da z=")
                par.Inserisci(zt, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                par.Inserisci(" a z=")
                par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orl.UMConvenzioni, octa)
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" : {0}", m_str.StratoInd(istr).Nome))
                ' The last calculation of the report; once it is reported, the method ends with no
                ' further output.
                Dim ris As GeoIntCptVs.Risultati = m_int.IntCptVs.CalcolaVs(m_str, istr, m_cpt(icpt), m_opz)
                m_int.IntCptVs.RelazioneCalcoloVs(m_str, istr, m_cpt(icpt), m_opz, ris, orl)
            Else
                ' Fallback sentence when ncpt is 0.
                par = New RelEParagrafo(orl.Relazione)
                par.Inserisci(String.Format("Nello strato {0}", istr + 1))
                If Not String.IsNullOrEmpty(m_str.StratoInd(istr).Nome) Then par.Inserisci(String.Format(" ({0}) ", m_str.StratoInd(istr).Nome))
                par.Inserisci("non sono presenti registrazioni della prova, pertanto non si può eseguire alcuna elaborazione.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws probability-density charts for layer istr into dis, one per active method, arranged in
    ''' rows. Each chart is 16 wide and 12 high. The next chart in a row moves 1.2*16 = 19.2 to the
    ''' right, and each new row starts at x=0, 1.5*12 = 18 below the previous one. Rows come in a
    ''' fixed order (SPT Dr, CPT Dr, SPT Ø, CPT Ø, SPT Su, CPT Su, SPT Vs, CPT Vs), and the shift
    ''' happens even for an empty row. The last row therefore sits 7*18 = 126 below the first.
    ''' </summary>
    Public Sub CreaDisegnoCad(ByVal istr As Integer, ByVal ispt As Integer, ByVal icpt As Integer, ByVal dis As ICadDisegno, ByVal orl As GeoInterpretazione.OpzRelazione)
        Dim nspt As Integer
        Dim ncpt As Integer
        ' With no borehole, no layers or istr out of range, the method returns without drawing
        ' anything and, unlike CreaRelazione, writes no message.
        If m_str IsNot Nothing Then
            If m_str.NumeroStrati <= 0 Then Return
            If istr < 0 Then Return
            If istr > m_str.NumeroStrati - 1 Then Return

            'Numero di dati
            nspt = 0
            ' Record counts are computed as in CreaRelazione, but here a zero count hides the
            ' whole row instead of printing a notice.
            If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 Then
                Dim zt, zb As Double
                m_str.ZStratoInd(istr, zt, zb)
                nspt = Geo.NumeroDatiQuote(m_spt(ispt), zt, zb)
            End If
            ncpt = 0
            If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 Then
                Dim zt, zb As Double
                m_str.ZStratoInd(istr, zt, zb)
                ncpt = Geo.NumeroDatiQuote(m_cpt(icpt), zt, zb)
            End If

            '_______________________________________________________________________________________________________________________
            'Layer da attivare nel disegno
            dis.Livelli.Attiva("Grafici")

            '_______________________________________________________________________________________________________________________
            'Grafici delle Dr
            Dim popzgr As New StatDisegnoCad.OpzioniGrafico
            ' One options object serves every chart and is changed in place. Origin, coefficients
            ' and titles are overwritten before each chart, so every value a chart needs must be
            ' set before its DisegnaValoriCaratteristici call.
            popzgr.Origine = G2dPunto.Zero
            popzgr.Larghezza = 16
            popzgr.Altezza = 12
            ' Nine classes for every chart; this value is set once and not changed per parameter.
            popzgr.NumeroClassi = 9

            ' For the first row this only resets x to 0; y keeps the starting origin value.
            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y)
            ' Unlike the report, the row also needs nspt > 0, so a test without readings in the
            ' layer leaves an empty band in the layout.
            If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptDrAttivo AndAlso m_int.IntSptDr.NumeroMetodiAttivi() > 0 AndAlso nspt > 0 Then
                ' Dr values are plotted unscaled, matching the [%] in the X title. The Y factor of
                ' 100 matches the percent label on the Y axis.
                popzgr.CoefValoriX = 1.0#
                popzgr.CoefValoriY = 100.0#
                ' Results are recalculated here; they are not shared with CreaRelazione.
                Dim ris As GeoIntSptDr.Risultati = m_int.IntSptDr.CalcolaDr(m_str, istr, m_spt(ispt), m_opz)
                ' One chart per method, in the order ElencoMetodiAttivi returns. With 3 methods
                ' the charts start at x=0, 19.2 and 38.4.
                Dim metodi() As Geo.SptCorrelazioneDr = m_int.IntSptDr.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    ' The title puts the test and parameter on the first line and the method name
                    ' on the second.
                    popzgr.TitoloDiagramma = String.Format("Prova SPT - Dr{0}{1}", Environment.NewLine, GeoInterpretazione.SptDrNome(metodi(i)))
                    popzgr.TitoloAsseX = "Dr [%]"
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    ' Both distributions are built from the same statistical indices, statistics
                    ' options, layer soil class and parameter kind. dmed is used only in the Else
                    ' branch below.
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Dr)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Dr)
                    ' With no situation approach (Indefinito), the chart shows the population
                    ' distribution and the arithmetic mean in the middle value slot. Otherwise it
                    ' adds the mean distribution and places the 5% and 95% characteristic values
                    ' in the outer slots, leaving the middle one empty.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Moves right by 1.2 chart widths (19.2), leaving a gap of 3.2 between
                    ' neighbouring charts.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            ' The next row starts 1.5 heights (18) lower, leaving a gap of 6. This shift happens
            ' even when the previous row drew nothing.
            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' CPT Dr row, with the same rules applied through icpt, IntCptDrAttivo and ncpt.
            If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptDrAttivo AndAlso m_int.IntCptDr.NumeroMetodiAttivi() > 0 AndAlso ncpt > 0 Then
                popzgr.CoefValoriX = 1.0#
                popzgr.CoefValoriY = 100.0#
                ' CPT results are computed independently of the SPT row above.
                Dim ris As GeoIntCptDr.Risultati = m_int.IntCptDr.CalcolaDr(m_str, istr, m_cpt(icpt), m_opz)
                Dim metodi() As Geo.CptCorrelazioneDr = m_int.IntCptDr.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    ' The title names the CPT method on its second line.
                    popzgr.TitoloDiagramma = String.Format("Prova CPT - Dr{0}{1}", Environment.NewLine, GeoInterpretazione.CptDrNome(metodi(i)))
                    popzgr.TitoloAsseX = "Dr [%]"
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Dr)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Dr)
                    ' Same choice between mean-only and characteristic-value charts, driven by the
                    ' shared statistics options.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Same 19.2 step to the right as in the SPT row.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            '_______________________________________________________________________________________________________________________
            'Grafici degli Ø
            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' SPT friction-angle row, placed 36 below the first row.
            If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptFiAttivo AndAlso m_int.IntSptFi.NumeroMetodiAttivi() > 0 AndAlso nspt > 0 Then
                ' Angles are converted from degrees to the plane-angle unit of orl.UMSistema, the
                ' same system whose symbol fills the X title. The Su rows further down use
                ' orl.UMConvenzioni instead.
                popzgr.CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, orl.UMSistema.UMAngoloPiano)
                popzgr.CoefValoriY = 100.0#
                Dim ris As GeoIntSptFi.Risultati = m_int.IntSptFi.CalcolaFi(m_str, istr, m_spt(ispt), m_opz)
                Dim metodi() As Geo.SptCorrelazioneFi = m_int.IntSptFi.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    popzgr.TitoloDiagramma = String.Format("Prova SPT - Ø{0}{1}", Environment.NewLine, GeoInterpretazione.SptFiNome(metodi(i)))
                    ' The unit symbol comes from UMSistema, so the label matches the conversion
                    ' factor set above.
                    popzgr.TitoloAsseX = String.Format("Ø [{0}]", orl.UMSistema.Simbolo(UMisGrandezza.AngoloPiano))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    ' The Fi parameter kind is passed so the distributions are built for the
                    ' friction angle.
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Fi)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Fi)
                    ' Mean-only chart for Indefinito; otherwise the 5% and 95% characteristic
                    ' values are marked.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Step right to the next method's chart.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' CPT friction-angle row, 54 below the first row.
            If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptFiAttivo AndAlso m_int.IntCptFi.NumeroMetodiAttivi() > 0 AndAlso ncpt > 0 Then
                ' Same degree-to-system-unit factor as in the SPT row.
                popzgr.CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, orl.UMSistema.UMAngoloPiano)
                popzgr.CoefValoriY = 100.0#
                Dim ris As GeoIntCptFi.Risultati = m_int.IntCptFi.CalcolaFi(m_str, istr, m_cpt(icpt), m_opz)
                Dim metodi() As Geo.CptCorrelazioneFi = m_int.IntCptFi.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    ' The title carries the CPT method name.
                    popzgr.TitoloDiagramma = String.Format("Prova CPT - Ø{0}{1}", Environment.NewLine, GeoInterpretazione.CptFiNome(metodi(i)))
                    popzgr.TitoloAsseX = String.Format("Ø [{0}]", orl.UMSistema.Simbolo(UMisGrandezza.AngoloPiano))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Fi)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Fi)
                    ' Same chart-type choice as in the other rows.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Step right by 19.2.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            '_______________________________________________________________________________________________________________________
            'Grafici degli Su
            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' SPT Su row, 72 below the first row; it requires IntSptSuAttivo, selected methods and
            ' nspt > 0.
            If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptSuAttivo AndAlso m_int.IntSptSu.NumeroMetodiAttivi() > 0 AndAlso nspt > 0 Then
                ' Su values are taken as daN/cm² and converted to the stress unit of the report
                ' conventions. The title symbol comes from the same conventions.
                popzgr.CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, orl.UMConvenzioni.UMTensioni)
                popzgr.CoefValoriY = 100.0#
                ' Su results are computed for the selected SPT and layer.
                Dim ris As GeoIntSptSu.Risultati = m_int.IntSptSu.CalcolaSu(m_str, istr, m_spt(ispt), m_opz)
                Dim metodi() As Geo.SptCorrelazioneSu = m_int.IntSptSu.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    popzgr.TitoloDiagramma = String.Format("Prova SPT - Su{0}{1}", Environment.NewLine, GeoInterpretazione.SptSuNome(metodi(i)))
                    ' The symbol comes from the report conventions, consistent with the factor set
                    ' just above.
                    popzgr.TitoloAsseX = String.Format("Su [{0}]", orl.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    ' Su parameter kind for both distributions.
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Su)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Su)
                    ' Mean-only chart for Indefinito; otherwise the characteristic 5% and 95%
                    ' values are marked.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Step right to the next Su method.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' CPT Su row, 90 below the first row.
            If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptSuAttivo AndAlso m_int.IntCptSu.NumeroMetodiAttivi() > 0 AndAlso ncpt > 0 Then
                ' Same daN/cm² conversion as in the SPT Su row, so both Su rows share one axis
                ' unit.
                popzgr.CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, orl.UMConvenzioni.UMTensioni)
                popzgr.CoefValoriY = 100.0#
                Dim ris As GeoIntCptSu.Risultati = m_int.IntCptSu.CalcolaSu(m_str, istr, m_cpt(icpt), m_opz)
                Dim metodi() As Geo.CptCorrelazioneSu = m_int.IntCptSu.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    ' The title carries the CPT Su method name.
                    popzgr.TitoloDiagramma = String.Format("Prova CPT - Su{0}{1}", Environment.NewLine, GeoInterpretazione.CptSuNome(metodi(i)))
                    popzgr.TitoloAsseX = String.Format("Su [{0}]", orl.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Su)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Su)
                    ' Same chart-type choice as in the other rows.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Step right by 19.2.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            '_______________________________________________________________________________________________________________________
            'Grafici degli Vs
            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' SPT Vs row, 108 below the first row; it requires IntSptVsAttivo, selected methods
            ' and nspt > 0.
            If m_spt.Count > 0 AndAlso ispt >= 0 AndAlso ispt <= m_spt.Count - 1 AndAlso m_int.IntSptVsAttivo AndAlso m_int.IntSptVs.NumeroMetodiAttivi() > 0 AndAlso nspt > 0 Then
                ' Vs values are taken as cm/s and converted to the report's velocity unit,
                ' matching the symbol in the axis title.
                popzgr.CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, orl.UMSistema.UMVelocita)
                popzgr.CoefValoriY = 100.0#
                ' Vs results are computed for the selected SPT and layer.
                Dim ris As GeoIntSptVs.Risultati = m_int.IntSptVs.CalcolaVs(m_str, istr, m_spt(ispt), m_opz)
                Dim metodi() As Geo.SptCorrelazioneVs = m_int.IntSptVs.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    popzgr.TitoloDiagramma = String.Format("Prova SPT - Vs{0}{1}", Environment.NewLine, GeoInterpretazione.SptVsNome(metodi(i)))
                    ' The velocity symbol comes from UMSistema, the same system used for the
                    ' conversion above.
                    popzgr.TitoloAsseX = String.Format("Vs [{0}]", orl.UMSistema.Simbolo(UMisGrandezza.Velocita))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    ' Vs parameter kind for both distributions.
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Vs)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Vs)
                    ' Mean-only chart for Indefinito; otherwise the characteristic values are
                    ' marked.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' Step right to the next Vs method.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

            popzgr.Origine = New G2dPunto(0, popzgr.Origine.y - 1.5 * popzgr.Altezza)
            ' CPT Vs row, the last one, 126 below the first row.
            If m_cpt.Count > 0 AndAlso icpt >= 0 AndAlso icpt <= m_cpt.Count - 1 AndAlso m_int.IntCptVsAttivo AndAlso m_int.IntCptVs.NumeroMetodiAttivi() > 0 AndAlso ncpt > 0 Then
                ' Same cm/s conversion as in the SPT Vs row.
                popzgr.CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, orl.UMSistema.UMVelocita)
                popzgr.CoefValoriY = 100.0#
                Dim ris As GeoIntCptVs.Risultati = m_int.IntCptVs.CalcolaVs(m_str, istr, m_cpt(icpt), m_opz)
                Dim metodi() As Geo.CptCorrelazioneVs = m_int.IntCptVs.ElencoMetodiAttivi()
                For i As Integer = 0 To metodi.Length - 1
                    ' The title carries the CPT Vs method name.
                    popzgr.TitoloDiagramma = String.Format("Prova CPT - Vs{0}{1}", Environment.NewLine, GeoInterpretazione.CptVsNome(metodi(i)))
                    popzgr.TitoloAsseX = String.Format("Vs [{0}]", orl.UMSistema.Simbolo(UMisGrandezza.Velocita))
                    popzgr.TitoloAsseY = "Densità di probabilità [%]"
                    Dim dmed As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Vs)
                    Dim dpop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(ris.IndiciStatistici(metodi(i)), m_opz.OpzioniStatistica, m_str.StratoInd(istr).ClasseTerreno, Geo.Parametro.Vs)
                    ' Same chart-type choice as in the other rows.
                    If m_opz.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                        Dim Xm As Double = ris.IndiciStatistici(metodi(i)).IndiciPosizione.MediaAritmetica
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), Nothing, dpop, Nothing, Xm, Nothing, dis, popzgr)
                    Else
                        Dim Xr05 As Double = ris.Caratteristico05(metodi(i))
                        Dim Xr95 As Double = ris.Caratteristico95(metodi(i))
                        StatDisegnoCad.DisegnaValoriCaratteristici(ris.IndiciStatistici(metodi(i)), dmed, dpop, Xr05, Nothing, Xr95, dis, popzgr)
                    End If
                    ' The final step leaves the origin to the right of the last chart. popzgr is
                    ' local, so this position is not used after the method returns.
                    popzgr.Origine = popzgr.Origine.Traslato(1.2 * popzgr.Larghezza, CDbl(0))
                Next
            End If

        End If
    End Sub
End Class
