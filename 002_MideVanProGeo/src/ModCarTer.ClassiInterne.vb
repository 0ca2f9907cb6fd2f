' Handles the CPT/SPT test model's summary report, deep copy, versioned XML persistence and
' equality, plus nested helper classes for charts and per-test calculations. The chart helpers
' (GraficoSptBarre, GraficoCptLinee) share one callback signature and keep a value range in v_min
' and v_max, which their first method fills and their drawing method reads. So the limits pass has
' to run over all values before any bar or point is placed. Calculation helpers read the model's
' data (m_d) and write into its results (m_r) at a slot chosen by method index and test index.
Imports MideVan.ProGeo.Risorse

Partial Public NotInheritable Class ModCarTer
  Inherits ModModello

#Region " Interfaccia "

#Region " Campi dati "

#End Region

#End Region

#Region " Relazione "

  ''' <summary>
  ''' Builds the summary table from the report indications and appends it to the given report as its
  ''' only content here.
  ''' </summary>
  Protected Overrides Sub EseguiRelazioneRiassunta(rel As RelRelazione, ind As Model.IndicazioniRelazione)

    Dim rel_tbr As RelETabella = Nothing

    ' Tabella riassuntiva
    rel_tbr = Me.CreaTabellaRiassuntiva(ind)
    rel.Aggiungi(rel_tbr)

  End Sub


#End Region

#Region " Clone "

  ''' <summary>
  ''' MemberwiseClone copies only references, so data, options and results are each cloned
  ''' separately. The cloned results are then re-linked to the clone's own data and options, so they
  ''' do not point back into the source model.
  ''' </summary>
  Public Overrides Function Clone() As ModModello
    Dim md_ct_new As ModCarTer

    md_ct_new = CType(Me.MemberwiseClone(), ModCarTer)
    md_ct_new.m_d = CType(Me.m_d.Clone(), ModCarTerDati)
    md_ct_new.m_o = CType(Me.m_o.Clone(), ModCarTerOpzioni)
    md_ct_new.m_r = CType(Me.m_r.Clone(), ModCarTerRisultati)
    md_ct_new.m_r.Dati = md_ct_new.m_d
    md_ct_new.m_r.Opzioni = md_ct_new.m_o

    Return md_ct_new

  End Function

#End Region

#Region " XML "

  ''' <summary>
  ''' Writes a "ModCarTer" element with version "1.0", then the base fields, data, options and
  ''' results in that order. ConvertiDerivataDaXml reads them back in the same order, so the two
  ''' must change together.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)

    wrt.WriteStartElement("ModCarTer", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' Variabili
    c.ConvertiInXml(wrt, ns_uri)
    Me.m_d.ConvertiInXml(wrt, ns_uri)
    Me.m_o.ConvertiInXml(wrt, ns_uri)
    Me.m_r.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Rejects input whose current node is not a "ModCarTer" element, whose first attribute is not
  ''' "versione", or whose version is not exactly "1.0". Each of these throws a specific conversion
  ''' exception.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
    Dim i_d As Integer

    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCarTer" Then Throw New ErrXmlConvNomeElementoException("ModCarTer", rdr.LocalName)
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModCarTer", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModCarTer", rdr.Value)
    rdr.MoveToElement()

    ' Depth of the ModCarTer element itself; once a read lands at this depth or above, the element
    ' has ended.
    i_d = rdr.Depth

    rdr.Read()
    ' An empty ModCarTer element ends here, and every part keeps its current values.
    If rdr.Depth <= i_d Then Exit Sub

    Do

      If rdr.NodeType = Xml.XmlNodeType.Element Then

        ' Variabili
        c.ConvertiDaXml(rdr, ns_uri)
        ' Skips text, whitespace and end tags up to the next child element. If the parent closes
        ' first, the remaining parts are left unread and unchanged.
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= i_d Then Exit Sub
        Loop
        Me.m_d.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= i_d Then Exit Sub
        Loop
        Me.m_o.ConvertiDaXml(rdr, ns_uri)
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= i_d Then Exit Sub
        Loop
        Me.m_r.ConvertiDaXml(rdr, ns_uri)

        ' Hands the reader and the starting depth to the shared helper once all four parts are
        ' read; the loop is not resumed.
        XmlConv.XmlEsciDaElemento(rdr, i_d)
        Exit Sub

      End If

      ' Non-element nodes before the first child are skipped; the loop ends if the element closes
      ' without any child.
      rdr.Read()
    Loop Until rdr.Depth <= i_d

  End Sub

#End Region

#Region " Membri di Object "

  ''' <summary>
  ''' Base fields must match first, then the type, then data, options and results; Object.Equals
  ''' treats two Nothing parts as equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim md_ct As ModCarTer

    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf (obj) Is ModCarTer Then Return False
    md_ct = CType(obj, ModCarTer)

    If Not Object.Equals(Me.m_d, md_ct.m_d) Then Return False
    If Not Object.Equals(Me.m_o, md_ct.m_o) Then Return False
    If Not Object.Equals(Me.m_r, md_ct.m_r) Then Return False

    Return True
  End Function

#End Region

#Region " Classi Interne "

  ''' <summary>
  ''' Holds the state for drawing the SPT bar chart of test i_spt; the caller sets the fields before
  ''' the callbacks run.
  ''' </summary>
  Friend Class GraficoSptBarre
    Public dis As ICadDisegno
    Public ddi As Model.IndicazioniDisegno
    Public i_spt As Integer
    Public opz_tes As UMis.OpzTesto
    Public p_ori As G2dPunto
    Public par As Geo.Parametro
    Public pol As G2dPoligono
    Public scala As Double
    Public v_max As Double
    Public v_min As Double
    Public md_ct As ModCarTer

    ''' <summary>
    ''' With ac_ini False the range restarts at the value; with True it widens. For values 12, 5, 20
    ''' passed as False, True, True, the range is v_min 5 and v_max 20. The other arguments are not
    ''' used.
    ''' </summary>
    Public Sub CalcolaLimiti(ByVal ac_v As Double, ByVal ac_idspt As Integer, ByVal ac_idspt0 As Integer, ByVal ac_idspt1 As Integer, ByVal ac_mc As Array, ByVal ac_mci As Integer, ByVal ac_istr As Integer, ByVal ac_ini As Boolean)

      If ac_ini Then
        Me.v_min = Math.Min(Me.v_min, ac_v)
        Me.v_max = Math.Max(Me.v_max, ac_v)
      Else
        Me.v_min = ac_v
        Me.v_max = ac_v
      End If

    End Sub

    Public Sub DisegnaBarra(ByVal ac_v As Double, ByVal ac_idspt As Integer, ByVal ac_idspt0 As Integer, ByVal ac_idspt1 As Integer, ByVal ac_mc As Array, ByVal ac_mci As Integer, ByVal ac_istr As Integer, ByVal ac_ini As Boolean)

      Dim fraz_ini, fraz_fin, passo As Double
      Dim dz_sup As Double = 0.0
      Dim dz_inf As Double = 0.0
      Dim z_inf As Double
      Dim z_sup As Double
      Dim testo As String

      ' Each bar covers the full gap to the neighbouring readings, capped at 10 below. For Z
      ' values -1, -2.5, -4 and the middle reading, dz_sup and dz_inf are both 1.5, so z_sup is -1
      ' and z_inf is -4. The first and last readings get no extension on their outer side.
      If ac_idspt > ac_idspt0 Then
        dz_sup = Me.md_ct.m_d(Me.i_spt).Z(ac_idspt - 1) - Me.md_ct.m_d(Me.i_spt).Z(ac_idspt)
      End If
      If ac_idspt < ac_idspt1 Then
        dz_inf = Me.md_ct.m_d(Me.i_spt).Z(ac_idspt) - Me.md_ct.m_d(Me.i_spt).Z(ac_idspt + 1)
      End If

      z_sup = Me.md_ct.m_d(Me.i_spt).Z(ac_idspt) + Math.Min(dz_sup, 10.0)
      z_inf = Me.md_ct.m_d(Me.i_spt).Z(ac_idspt) - Math.Min(dz_inf, 10.0)

      ' The band is split into one slot per correlation in ac_mc, with slot 0 on top and a tenth
      ' of a slot trimmed at each end. With 4 correlations and ac_mci 0: passo 0.25, fraz_ini
      ' 0.775, fraz_fin 0.975.
      passo = 1.0 / ac_mc.Length
      fraz_ini = 1.0 - passo * (ac_mci + 1) + passo / 10.0
      fraz_fin = 1.0 - passo * ac_mci - passo / 10.0

      ' x runs from value 0 to ac_v, shifted by v_min and scaled. y measures the drop below
      ' m_ddi_zmax, scaled by m_ddi_scve, downward from p_ori.
      Me.pol = New G2dPoligono(4)
      Me.pol.Vertice(0) = New G2dPunto(Me.p_ori.x + (0.0 - Me.v_min) * Me.scala, Me.p_ori.y - Me.md_ct.m_ddi_scve * (Me.md_ct.m_ddi_zmax - (z_inf + fraz_ini * (z_sup - z_inf))))
      Me.pol.Vertice(1) = New G2dPunto(Me.p_ori.x + (ac_v - Me.v_min) * Me.scala, Me.p_ori.y - Me.md_ct.m_ddi_scve * (Me.md_ct.m_ddi_zmax - (z_inf + fraz_ini * (z_sup - z_inf))))
      Me.pol.Vertice(2) = New G2dPunto(Me.p_ori.x + (ac_v - Me.v_min) * Me.scala, Me.p_ori.y - Me.md_ct.m_ddi_scve * (Me.md_ct.m_ddi_zmax - (z_inf + fraz_fin * (z_sup - z_inf))))
      Me.pol.Vertice(3) = New G2dPunto(Me.p_ori.x + (0.0 - Me.v_min) * Me.scala, Me.p_ori.y - Me.md_ct.m_ddi_scve * (Me.md_ct.m_ddi_zmax - (z_inf + fraz_fin * (z_sup - z_inf))))

      ' Fill colour is picked by correlation index, so each correlation keeps the same colour at
      ' every depth.
      Call Me.dis.AggiungiPoligono(Me.pol, String.Empty, Col.Serie5(ac_mci, False), 1, 0)

      If Me.md_ct.m_o.DisDiaTesVal Then

        ' Valore
        testo = String.Empty
        ' Dr is shown rounded to an integer; the other parameters go through the unit system or
        ' conventions. A parameter not listed leaves the label empty.
        Select Case Me.par
          Case Geo.Parametro.Dr
            testo = String.Format("{0}", Math.Round(ac_v, 0))
          Case Geo.Parametro.Fi
            testo = Me.ddi.UMSistema.TestoNumero(ac_v, UMisGrandezza.AngoloPiano, Me.opz_tes.OpzioniNumero)
          Case Geo.Parametro.Su
            testo = Me.ddi.UMConvenzioni.TestoNumero(ac_v, UMisConvenzioni.Tipologia.Tensioni, Me.opz_tes.OpzioniNumero)
          Case Geo.Parametro.Vs
            testo = Me.ddi.UMSistema.TestoNumero(ac_v, UMisGrandezza.Velocita, Me.opz_tes.OpzioniNumero)
        End Select

        ' Values above 85% of the range switch the label to centred alignment at the bar end. With
        ' a range of 0 to 40, the threshold is 34.
        If ac_v > Me.v_min + 0.85 * (Me.v_max - Me.v_min) Then
          Call Me.dis.AggiungiTesto(G2d.PuntoMedio(Me.pol.Vertice(1), Me.pol.Vertice(2), 0.5), testo, 0.0, G2d.Allineamento.Centrato, String.Empty, System.Drawing.Color.Black, Me.md_ct.m_ste_tmp)
        Else
          Call Me.dis.AggiungiTesto(G2d.PuntoMedio(Me.pol.Vertice(1), Me.pol.Vertice(2), 0.5), testo, 0.0, G2d.Allineamento.CentroDestra, String.Empty, System.Drawing.Color.Black, Me.md_ct.m_ste_tmp)
        End If

        ' Simbolo della correlazione
        testo = String.Empty
        ' The correlation symbol is placed at the middle of the bar's zero-value edge; ac_mc is
        ' cast to the enum of the current parameter.
        Select Case Me.par
          Case Geo.Parametro.Dr
            testo = GeoInterpretazione.SptDrSimbolo(CType(ac_mc.GetValue(ac_mci), Geo.SptCorrelazioneDr))
          Case Geo.Parametro.Fi
            testo = GeoInterpretazione.SptFiSimbolo(CType(ac_mc.GetValue(ac_mci), Geo.SptCorrelazioneFi))
          Case Geo.Parametro.Su
            testo = GeoInterpretazione.SptSuSimbolo(CType(ac_mc.GetValue(ac_mci), Geo.SptCorrelazioneSu))
          Case Geo.Parametro.Vs
            testo = GeoInterpretazione.SptVsSimbolo(CType(ac_mc.GetValue(ac_mci), Geo.SptCorrelazioneVs))
        End Select

        Call Me.dis.AggiungiTesto(G2d.PuntoMedio(Me.pol.Vertice(0), Me.pol.Vertice(3), 0.5), testo, 0.0, G2d.Allineamento.CentroDestra, String.Empty, System.Drawing.Color.Black, Me.md_ct.m_ste_tmp)

      End If

    End Sub

  End Class

  ''' <summary>
  ''' Collects CPT chart points into one polyline per correlation, grouped by the ac_istr key.
  ''' </summary>
  Friend Class GraficoCptLinee
    Public i_cpt As Integer
    Public p_ori As G2dPunto
    Public par As Geo.Parametro
    Public linee As Generic.Dictionary(Of Integer, Tuple(Of G2dPolilinea, String)())
    Public scala As Double
    Public v_max As Double
    Public v_min As Double
    Public md_ct As ModCarTer

    Public Sub CalcolaLimiti(ByVal ac_v As Double, ByVal ac_idcpt As Integer, ByVal ac_idcpt0 As Integer, ByVal ac_idcpt1 As Integer, ByVal ac_mc As Array, ByVal ac_mci As Integer, ByVal ac_istr As Integer, ByVal ac_ini As Boolean)

      If ac_ini Then
        Me.v_min = Math.Min(Me.v_min, ac_v)
        Me.v_max = Math.Max(Me.v_max, ac_v)
      Else
        Me.v_min = ac_v
        Me.v_max = ac_v
      End If

    End Sub

    Public Sub AggiungiPunto(ByVal ac_v As Double, ByVal ac_idcpt As Integer, ByVal ac_idcpt0 As Integer, ByVal ac_idcpt1 As Integer, ByVal ac_mc As Array, ByVal ac_mci As Integer, ByVal ac_istr As Integer, ByVal ac_ini As Boolean)

      ' On the first point for a key, an array is built with an empty polyline and its symbol for
      ' each correlation. Later calls reuse it, so ac_mci must stay within the size set on that
      ' first call.
      If Not Me.linee.ContainsKey(ac_istr) Then

        Dim lin(ac_mc.Length - 1) As Tuple(Of G2dPolilinea, String)
        Dim sim As String

        For i_mc As Integer = 0 To ac_mc.Length - 1

          sim = String.Empty
          Select Case Me.par
            Case Geo.Parametro.Dr
              sim = GeoInterpretazione.CptDrSimbolo(CType(ac_mc.GetValue(i_mc), Geo.CptCorrelazioneDr))
            Case Geo.Parametro.Fi
              sim = GeoInterpretazione.CptFiSimbolo(CType(ac_mc.GetValue(i_mc), Geo.CptCorrelazioneFi))
            Case Geo.Parametro.Su
              sim = GeoInterpretazione.CptSuSimbolo(CType(ac_mc.GetValue(i_mc), Geo.CptCorrelazioneSu))
            Case Geo.Parametro.Vs
              sim = GeoInterpretazione.CptVsSimbolo(CType(ac_mc.GetValue(i_mc), Geo.CptCorrelazioneVs))
          End Select

          lin(i_mc) = Tuple.Create(New G2dPolilinea(), sim)

        Next

        Me.linee.Add(ac_istr, lin)

      End If

      ' x comes from the value as in the SPT bars; y comes from the depth Z of reading ac_idcpt of
      ' CPT test i_cpt.
      Me.linee(ac_istr)(ac_mci).Item1.Aggiungi(Me.p_ori.x + (ac_v - Me.v_min) * Me.scala, Me.p_ori.y - Me.md_ct.m_ddi_scve * (Me.md_ct.m_ddi_zmax - Me.md_ct.m_d.ProvaCpt(Me.i_cpt).Z(ac_idcpt)))

    End Sub

  End Class

  ''' <summary>
  ''' Shared context for the calculation work items: the borehole and the model whose data is read
  ''' and whose results are written.
  ''' </summary>
  Friend Class CalcoloInterpretazione
    Public sondaggio As IGeoSondaggioVerticale
    Public md_ct As ModCarTer

    Friend Class CalcoloSpt
      Public i_spt As Integer
      Public i_met As Integer
      Public calc As CalcoloInterpretazione

      ''' <summary>
      ''' Copies only the method and test indices, and with Nothing both stay 0. The calc link is
      ''' not copied and must be set before Calcola.
      ''' </summary>
      Public Sub New(ByVal other As CalcoloSpt)
        If other IsNot Nothing Then
          Me.i_met = other.i_met
          Me.i_spt = other.i_spt
        End If
      End Sub

      ''' <summary>
      ''' Runs the four SPT correlations of method i_met on test i_spt and stores them together in
      ''' the results at (i_met, i_spt). Each pair of indices writes its own slot.
      ''' </summary>
      Public Sub Calcola()
        Dim RisSpt As GeoIntInsMetodi.RisultatiSpt

        RisSpt = New GeoIntInsMetodi.RisultatiSpt
        RisSpt.Dr = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntSptDr.CalcolaDr(calc.sondaggio, i_met, calc.md_ct.m_d(i_spt), calc.md_ct.m_d.IntOpzCalcolo)
        RisSpt.Fi = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntSptFi.CalcolaFi(calc.sondaggio, i_met, calc.md_ct.m_d(i_spt), calc.md_ct.m_d.IntOpzCalcolo)
        RisSpt.Su = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntSptSu.CalcolaSu(calc.sondaggio, i_met, calc.md_ct.m_d(i_spt), calc.md_ct.m_d.IntOpzCalcolo)
        RisSpt.Vs = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntSptVs.CalcolaVs(calc.sondaggio, i_met, calc.md_ct.m_d(i_spt), calc.md_ct.m_d.IntOpzCalcolo)

        calc.md_ct.m_r(Me.i_met, i_spt) = RisSpt

      End Sub

    End Class

    Friend Class CalcoloCpt
      Public i_cpt As Integer
      Public i_met As Integer
      Public calc As CalcoloInterpretazione

      Public Sub New(ByVal other As CalcoloCpt)
        If other IsNot Nothing Then
          Me.i_met = other.i_met
          Me.i_cpt = other.i_cpt
        End If
      End Sub

      ''' <summary>
      ''' Same as the SPT case, reading CPT test i_cpt and storing through IntCpt at (i_met, i_cpt).
      ''' </summary>
      Public Sub Calcola()
        Dim RisCpt As GeoIntInsMetodi.RisultatiCpt

        RisCpt = New GeoIntInsMetodi.RisultatiCpt
        RisCpt.Dr = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntCptDr.CalcolaDr(calc.sondaggio, i_met, calc.md_ct.m_d.ProvaCpt(i_cpt), calc.md_ct.m_d.IntOpzCalcolo)
        RisCpt.Fi = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntCptFi.CalcolaFi(calc.sondaggio, i_met, calc.md_ct.m_d.ProvaCpt(i_cpt), calc.md_ct.m_d.IntOpzCalcolo)
        RisCpt.Su = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntCptSu.CalcolaSu(calc.sondaggio, i_met, calc.md_ct.m_d.ProvaCpt(i_cpt), calc.md_ct.m_d.IntOpzCalcolo)
        RisCpt.Vs = calc.md_ct.m_d.MetodiInterpretazione(Me.i_met).IntCptVs.CalcolaVs(calc.sondaggio, i_met, calc.md_ct.m_d.ProvaCpt(i_cpt), calc.md_ct.m_d.IntOpzCalcolo)

        calc.md_ct.m_r.IntCpt(Me.i_met, i_cpt) = RisCpt

      End Sub

    End Class

  End Class

#End Region

End Class
