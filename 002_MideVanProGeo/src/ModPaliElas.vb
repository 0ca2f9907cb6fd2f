' Models a group of piles joined by a rigid foundation beam, solves for the beam's rigid
' displacements under each load condition, and turns the data and results into a drawing, a
' written report and an XML document. ModPaliElas owns one data object, one options object and one
' results object; the results object is built with references to the other two, so it reads the
' same input. EseguiCalcolo must run before drawing or reporting, because both read the
' displacements stored in the results. The nested classes ModPalo, ModTerreno, ModFondazione,
' ModSollecitazioni and RisSpostamenti each hold one part of the data and write or read their own
' XML element. Reading XML dispatches on the "versione" attribute: the 1.0 layout has only piles,
' soil, foundation and loads, and the 2.0 layout holds whole data, options and results blocks.
Option Strict On
Option Explicit On


Imports MideVan.ProGeoLng
Imports ICosmic = MideVan.Cosmic
Imports MideVan.Mat
Imports MideVan.Rel
Imports MideVan.Sdc
Imports MideVan.UMis

''' <summary>
''' Modello di calcolo di un sistema di pali collegati da una trave di fondazione molto rigida e soggetti ad un sistema di
''' sollecitazioni in testa alla fondazione.
''' </summary>
<Serializable()> _
Public NotInheritable Class ModPaliElas
  Inherits ModModello

#Region " Costruttori "

  ''' <summary>
  ''' Costruttore standard senza parametri.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    MyBase.New()
    AsmControl.AsmStatusCheck(Me.GetType(), Me, True)
    m_d = New ModPaliElasDati()
    m_o = New ModPaliElasOpzioni()
    ' The results object keeps references to the data and options created just above, so it works
    ' on the same instances; any code that swaps m_d or m_o must also reassign them on m_r, as
    ' Clone does.
    m_r = New ModPaliElasRisultati(m_d, m_o)
    ' The style indices stay zero until CreaStiliDisegno fills them, so they are valid only during
    ' a drawing pass that starts with that method.
    m_sre_ter = 0
    m_sre_fon = 0
    m_sre_pal = 0
    m_squ_tot = 0
    m_sve_srf = 0
    m_ste_pri = 0
    m_ste_tpl = 0
  End Sub

#End Region

#Region " Variabili "
  ' Variabili deserializzate

  Private m_d As ModPaliElasDati
  Private m_o As ModPaliElasOpzioni
  ''' <summary>
  ''' Holds one RisSpostamenti per load condition, in the same order as the load conditions;
  ''' EseguiCalcolo refills it.
  ''' </summary>
  Private m_r As ModPaliElasRisultati

  ' Variabili non deserializzate

  Private m_sre_ter As Integer  ' indice stile retino terreno
  Private m_sre_fon As Integer  ' indice stile retino fondazione
  Private m_sre_pal As Integer  ' indice stile retino pali
  Private m_squ_tot As Integer  ' indice stile quota totale
  Private m_sve_srf As Integer  ' indice stile vettore sistema riferimento
  Private m_ste_pri As Integer  ' indice stile testo principale
  Private m_ste_tpl As Integer  ' indice stile testo piccolo
#End Region

#Region " Metodi di gestione del modello "

  ''' <summary>
  ''' Gestione dati modello
  ''' </summary>
  ''' <remarks></remarks>
  Public ReadOnly Property Dati() As ModPaliElasDati
    Get
      ' Returns the live data object rather than a copy, so changes made through it are also seen
      ' by the results object, which holds the same reference.
      Return m_d
    End Get
  End Property

  ''' <summary>
  ''' Gestione opzioni modello
  ''' </summary>
  ''' <remarks></remarks>
  Public ReadOnly Property Opzioni() As ModPaliElasOpzioni
    Get
      Return m_o
    End Get
  End Property

  ''' <summary>
  ''' Gestione risultati modello
  ''' </summary>
  ''' <remarks></remarks>
  Public ReadOnly Property Risultati() As ModPaliElasRisultati
    Get
      Return m_r
    End Get
  End Property

  ''' <summary>
  ''' Adds every hatch, dimension, vector and text style used by the Disegna methods and records
  ''' each style's index in the m_s* fields. EseguiDisegno calls it first because the later methods
  ''' activate styles only by these indices. Sizes are scaled by df, 2% of the foundation width, so
  ''' text and arrows grow with the model. For example, a 400-wide foundation gives df = 8.
  ''' </summary>
  Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    ' Estremi fondazione
    Dim xmin, xmax As Double
    m_d.EstremiFondazione(xmin, xmax)
    ' Scala altezze testi (correzione per dimensione modello)
    Dim df As Single = 0.02F * Convert.ToSingle(xmax - xmin)
    ' A zero or reversed foundation width would make every size zero or negative, so df falls back
    ' to 1 in that case.
    If (df <= 0) Then df = 1
    Dim rtt As CadStileRetino
    Dim quo As CadStileQuota
    Dim vet As CadStileVettore
    Dim tes As CadStileTesto

    ' stili retino

    rtt = dis.Stili.AggiungiStileRetino(False)
    ' Real-size dimensions make the hatch and gradient sizes model units, consistent with the df
    ' scaling.
    rtt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    rtt.UsaRiempimento = True
    rtt.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
    rtt.Riempimento.GradLinColore0 = m_o.DisTerGrad0
    rtt.Riempimento.GradLinColore1 = m_o.DisTerGrad1
    rtt.Riempimento.GradLinAngolo = 90
    ' The soil hatch is a two-colour linear gradient whose colours come from the options; its
    ' index is used later by DisegnaTerreno.
    m_sre_ter = rtt.Indice

    rtt = dis.Stili.AggiungiStileRetino(False)
    rtt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    rtt.UsaRiempimento = True
    rtt.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    rtt.Riempimento.Piastrella = Risorse.NomeImmagine.MatConcls
    rtt.Riempimento.PiastrellaScala = m_o.DisScaPiaFond
    ' The foundation hatch is a tiled image scaled by DisScaPiaFond; DisegnaPali activates it
    ' before drawing the foundation polygon.
    m_sre_fon = rtt.Indice

    rtt = dis.Stili.AggiungiStileRetino(False)
    rtt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    rtt.UsaRiempimento = True
    rtt.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    rtt.Riempimento.Piastrella = Risorse.NomeImmagine.MatCalcesz
    rtt.Riempimento.PiastrellaScala = m_o.DisScaPiaPali
    ' The pile hatch uses a different tile and its own scale option, so piles and foundation look
    ' distinct.
    m_sre_pal = rtt.Indice

    ' stili vettore e quota

    quo = dis.Stili.AggiungiStileQuota(df * m_o.DisAltTesQuo, "Arial", False)
    quo.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    quo.AdattaTesto = True
    ' The arrow head is a quarter of the dimension text height. With df = 8 and DisAltTesQuo = 1,
    ' the text height is 8, the arrow is 2 and the longest extension line is 40.
    quo.DimensioniPuntaFreccia = df * 0.25F * m_o.DisAltTesQuo
    quo.LunghezzaMaxEstensione = df * 5 * m_o.DisAltTesQuo
    m_squ_tot = quo.Indice

    vet = dis.Stili.AggiungiStileVettore(df * m_o.DisAltTesVet, "Arial", True)
    vet.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    vet.UsaRiempimentoTesto = True
    vet.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    vet.RiempimentoTesto.Colore = m_o.DisColTesVet
    vet.UsaSfondoTesto = True
    vet.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    vet.RiempimentoSfondoTesto.Colore = m_o.DisColSfoTesVet
    vet.UsaBordoTesto = True
    vet.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    vet.RiempimentoBordoTesto.Colore = m_o.DisColBorTesVet
    ' All vector sizes are multiples of df·DisDimFreVet. With df = 8 and DisDimFreVet = 1, the
    ' head is 8, the shaft is clamped between 20 and 80, and the shaft scale per unit modulus is
    ' 60.
    vet.DimensioniPuntaFreccia = df * m_o.DisDimFreVet
    vet.LunghezzaMinAsta = df * 2.5F * m_o.DisDimFreVet
    vet.LunghezzaMaxAsta = df * 10 * m_o.DisDimFreVet
    vet.UsaLunghezzaMinAsta = True
    vet.UsaLunghezzaMaxAsta = True
    ' The scale is computed in Single and widened to Double; DisegnaSisRif draws unit vectors, so
    ' their length is governed by this scale and the min/max shaft limits.
    vet.ScalaAstaDaModulo = CDbl(df * 7.5F * m_o.DisDimFreVet)
    m_sve_srf = vet.Indice

    ' stili testo principale
    tes = dis.Stili.AggiungiStileTesto(df * m_o.DisAltTesRis, "Arial", True)
    tes.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    ' The main text style has no background or border; DisegnaTesti uses it for the results text
    ' box.
    m_ste_pri = tes.Indice

    ' stili testo pali
    tes = dis.Stili.AggiungiStileTesto(df * m_o.DisAltTesPal, "Arial", True)
    tes.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    tes.Testo.Corsivo = True
    tes.UsaSfondo = True
    tes.UsaBordo = True
    tes.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    tes.RiempimentoSfondo.Colore = m_o.DisColSfoTesPal
    tes.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    tes.RiempimentoBordo.Colore = m_o.DisColBorTesPal
    ' The pile label style is italic with a coloured background and border so the labels stay
    ' readable over the pile hatch.
    m_ste_tpl = tes.Indice
  End Sub

  ''' <summary>
  ''' Draws the soil as a rectangle that spans horizontally from the leftmost to the rightmost of
  ''' the foundation ends and the lower pile ends, widened by half the largest diameter, and
  ''' vertically from 0 down to minus the longest pile length.
  ''' </summary>
  Private Sub DisegnaTerreno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
    ' Estremi pali
    Dim xmin, xmax, ymin, ymax As Double
    ' The foundation ends are placed in xmax and ymax, and the lower pile-end extremes in xmin and
    ' ymin; the names are reused below as plain horizontal bounds, not as x/y pairs.
    m_d.EstremiFondazione(xmax, ymax)
    m_d.EstremiPaliInf(xmin, ymin)
    ' Sezione pali
    Dim lmin, lmax, dmin, dmax As Double
    m_d.LunghezzaPali(lmin, lmax)
    m_d.DiametroPali(dmin, dmax)
    ' Estensione poligono terreno
    xmin = Math.Min(xmin, xmax) - 0.5 * dmax
    ymin = Math.Max(ymin, ymax) + 0.5 * dmax
    ' After these copies, xmin and xmax both hold the left bound and ymin and ymax both hold the
    ' right bound, which is what the four vertices below use.
    xmax = xmin
    ymax = ymin
    ' Elabora poligono terreno
    dis.Stili.AttivaStileRetino(m_sre_ter)
    dis.Stili.AttivaStileTratto("Nascosto")
    ' The vertices run from top-right to top-left, then bottom-left to bottom-right, closing the
    ' rectangle from y = 0 to y = −lmax.
    Dim pol As New G2dPoligono(4)
    pol.Vertice(0) = New G2dPunto(ymax, 0)
    pol.Vertice(1) = New G2dPunto(xmax, 0)
    pol.Vertice(2) = New G2dPunto(xmin, -lmax)
    pol.Vertice(3) = New G2dPunto(ymin, -lmax)
    ' The outline colour has alpha 80, so the soil border is drawn semi-transparent over the
    ' gradient.
    dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.FromArgb(80, 89, 49, 25))
  End Sub

  ''' <summary>
  ''' Draws the foundation, then each pile polygon from the data, then a dimension line across the
  ''' foundation width. It relies on the hatch and dimension style indices set by CreaStiliDisegno.
  ''' </summary>
  Private Sub DisegnaPali(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    Dim i As Integer
    Dim pol As G2dPoligono

    ' Fondazione
    dis.Stili.AttivaStileRetino(m_sre_fon)
    ' The pile loop runs zero times when PalNumero is 0, leaving only the foundation and its
    ' dimension.
    pol = m_d.PoligonoFond()
    dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.Black)
    ' Pali
    dis.Stili.AttivaStileRetino(m_sre_pal)
    For i = 0 To m_d.PalNumero - 1
      pol = m_d.PoligonoPalo(i)
      dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.Black)
    Next
    ' Quote
    dis.Stili.AttivaStileQuota(m_squ_tot)
    Dim all As New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
    Dim x1, x2 As Double
    m_d.EstremiFondazione(x1, x2)
    ' The dimension measures from one foundation end to the other at height h, with its line
    ' offset to 2.1·h. For example, h = 100 places the line at y = 210, above the foundation's top
    ' edge.
    dis.AggiungiQuota(New G2dPunto(x1, m_d.AltezzaFondazione()), _
                      New G2dPunto(x2, m_d.AltezzaFondazione()), _
                      New G2dPunto(x1, 2.1 * m_d.AltezzaFondazione()), _
                      Cad.TipoQuota.Allineata, all, String.Empty, Drawing.Color.Black)

  End Sub

  ''' <summary>
  ''' Draws the global reference axes at (FonX0, 0), the local origin at (SolX0, 0), and one unit
  ''' arrow per non-zero load condition, so the figure shows where and in which direction each load
  ''' acts.
  ''' </summary>
  Private Sub DisegnaSisRif(ByVal dis As ICadDisegno)

    Dim pun As G2dPunto
    Dim all As G2d.Allineamento
    Dim vet As G2dVettore
    Dim i As Integer

    ' Sistema di riferimento globale
    dis.Stili.AttivaStileRetino("Predefinito")
    dis.Stili.AttivaStileTratto("Nascosto")
    dis.Stili.AttivaStileVettore(m_sve_srf)
    ' Origine sistema di riferimento globale
    pun = New G2dPunto(m_d.FonX0, 0)
    dis.AggiungiCerchio(pun, 0.1 * m_d.AltezzaFondazione(), String.Empty, m_o.DisColVet0)
    ' vettori sistema globale
    all = New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sopra)
    vet = G2dVettore.VersoreIx
    dis.AggiungiVettore(pun, vet, True, "X", all, String.Empty, m_o.DisColVet0)
    vet = G2dVettore.VersoreJy
    dis.AggiungiVettore(pun, vet, True, "Y", all, String.Empty, m_o.DisColVet0)

    ' Origine sistema di riferimento locale
    pun = New G2dPunto(m_d.SolX0, 0)
    dis.AggiungiCerchio(pun, 0.1 * m_d.AltezzaFondazione(), String.Empty, m_o.DisColVet1)
    ' Vettori sistema locale
    all = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
    ' Each load condition gets its own arrow labelled "Sol. k", with k starting at 1.
    For i = 0 To m_d.SolNumero - 1
      ' Si rappresenta solo se non è nullo
      If Not (m_d.SolN(i) = 0 And m_d.SolT(i) = 0) Then
        pun = New G2dPunto(m_d.SolX0, 0)
        ' With both N and M non-zero, the arrow moves along x by M/N, the eccentricity that gives
        ' the same moment. For example, M = 6,500,000 and N = −140,000 shift it by about −46.43. A
        ' zero N or M skips the shift, which also avoids dividing by zero.
        If Not (m_d.SolM(i) = 0 Or m_d.SolN(i) = 0) Then
          pun.x += m_d.SolM(i) / m_d.SolN(i)
        End If
        ' The vector components are (T, N), so horizontal load maps to x and vertical load to y;
        ' only the direction is drawn, because it is normalised next.
        vet = New G2dVettore(m_d.SolT(i), m_d.SolN(i))
        ' The vector is normalised in place, so every arrow has the same base length regardless of
        ' load size; the vector style then sets the drawn length.
        vet.Versore()
        dis.AggiungiVettore(pun, vet, False, String.Format("Sol. {0}", i + 1), all, String.Empty, m_o.DisColVet1)
      End If
    Next

  End Sub

  ''' <summary>
  ''' Writes the results text box beside the drawing and one rotated label per pile. It reads text
  ''' from the results object, so EseguiCalcolo must have filled it first.
  ''' </summary>
  Private Sub DisegnaTesti(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    Dim all1 As New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra)
    Dim all2 As New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sotto)

    ' Stile testi principali
    dis.Stili.AttivaStileTesto(m_ste_pri)
    dis.Stili.AttivaStileTratto("Nascosto")
    dis.Stili.AttivaStileRetino("Nascosto")

    ' Terreno, pali e fondazione
    Dim xmin, xmax, ymin, ymax As Double
    Dim lmin, lmax, dmin, dmax, h As Double
    Dim pun As G2dPunto
    Dim str() As String
    m_d.EstremiFondazione(xmin, xmax)
    m_d.EstremiPaliInf(ymin, ymax)
    m_d.LunghezzaPali(lmin, lmax)
    m_d.DiametroPali(dmin, dmax)
    h = m_d.AltezzaFondazione()
    ' The results object builds the text lines from the current drawing indications.
    str = m_r.TestiRisultati(ind)
    ' The box is anchored right of the rightmost point, which is either the foundation end or a
    ' lower pile end, plus half the largest diameter and a tenth of the foundation height, at the
    ' depth of the longest pile.
    pun = New G2dPunto(Math.Max(xmax, ymax) + 0.5 * dmax + 0.1 * h, -lmax)
    ' The box is as wide as the foundation and as tall as the longest pile plus the foundation
    ' height; Adatta lets the text fit inside that area.
    dis.AggiungiCasellaTesto(pun, xmax - xmin, lmax + h, Util.StringaDaRighe(str), 0, _
                             all1, Cad.MCAdattamento.Adatta, _
                             G2d.MarginiRett.Zero, String.Empty, Drawing.Color.Black)

    ' Pali
    dis.Stili.AttivaStileTesto(m_ste_tpl)
    For i As Integer = 0 To m_d.PalNumero - 1
      ' Each label starts at the pile head (X0, 0) and is rotated by the inclination minus 90°,
      ' converted to radians. A vertical pile (0°) gives −π/2, so its text runs down along the
      ' pile axis.
      dis.AggiungiTesto(New G2dPunto(m_d(i).X0, 0), m_r.TestoRisultatiPalo(i, ind), _
                        (m_d(i).Inclinazione - 90) * Math.PI / 180, _
                        all2, String.Empty, m_o.DisColTesPal)
    Next

  End Sub

#Region " Routines di conversione "

  ''' <summary>
  ''' Writes the 1.0 layout: an "np" attribute with the pile count, then one element per pile, then
  ''' soil, foundation and loads. This is the same child order that ConvertiDaXmlV1 expects.
  ''' </summary>
  Private Sub ConvertiInXmlV1(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

    wrt.WriteStartElement("ModPaliElas", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' Numero di pali
    wrt.WriteAttributeString("np", ns_uri, Xml.XmlConvert.ToString(m_d.PalNumero))
    ' Each pile writes its own element, so the order of piles in the file matches their index
    ' order.
    For i As Integer = 0 To m_d.PalNumero - 1
      m_d(i).ConvertiInXml(wrt, ns_uri)
    Next
    ' The load element writes itself with version 2.0 even inside this 1.0 wrapper; its reader
    ' accepts both versions.
    m_d.Terreno.ConvertiInXml(wrt, ns_uri)
    m_d.Fondazione.ConvertiInXml(wrt, ns_uri)
    m_d.Sollecitazioni.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Writes the 2.0 layout: the base-class fields, then the whole data, options and results blocks,
  ''' in the order ConvertiDaXmlV2 reads them back.
  ''' </summary>
  Private Sub ConvertiInXmlV2(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, _
                              ByVal c As ModModello.Campi)

    wrt.WriteStartElement("ModPaliElas", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "2.0")

    ' The base-class fields go first, because ConvertiDaXmlV2 reads the first child element into
    ' c.
    c.ConvertiInXml(wrt, ns_uri)
    m_d.ConvertiInXml(wrt, ns_uri)
    m_o.ConvertiInXml(wrt, ns_uri)
    m_r.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Reads the 1.0 layout. The reader must be on the "versione" attribute of the ModPaliElas
  ''' element, so the next attribute must be "np". Children are read in fixed order: np piles, soil,
  ''' foundation, loads. New objects are assigned to the data only after all of them have been read,
  ''' so an element that ends early leaves the current data unchanged.
  ''' </summary>
  Private Sub ConvertiDaXmlV1(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

    ' Numero di pali
    If (Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "np") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas", "np")
    ' Parsing np with XmlConvert throws on non-integer text, so a malformed count aborts the read
    ' before anything is changed.
    Dim n As Integer = Xml.XmlConvert.ToInt32(rdr.Value())

    Dim pal As ModPalo
    Dim ter As ModTerreno
    Dim fon As ModFondazione
    Dim sol As ModSollecitazioni
    Dim i, d As Integer

    ' The depth is taken from the element itself, not from the attribute, so the child checks
    ' below compare against the element's own depth.
    rdr.MoveToElement()
    d = rdr.Depth()
    rdr.Read()
    ' If the first read does not go deeper, the element has no children, and the method returns
    ' with the data left as it was.
    If (rdr.Depth() <= d) Then Exit Sub

    ' The list is pre-sized to np. If fewer pile elements exist, the loop exits the method before
    ' the list is used.
    Dim pol As New Generic.List(Of ModPalo)(n)
    For i = 0 To n - 1
      ' Text, whitespace and comment nodes are skipped until the next element; reaching the parent
      ' depth means the element closed early.
      While (rdr.NodeType <> Xml.XmlNodeType.Element)
        rdr.Read()
        If (rdr.Depth() <= d) Then Exit Sub
      End While
      pal = New ModPalo()
      pal.ConvertiDaXml(rdr, ns_uri)
      pol.Add(pal)
    Next
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    ter = New ModTerreno()
    ter.ConvertiDaXml(rdr, ns_uri)
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    fon = New ModFondazione()
    fon.ConvertiDaXml(rdr, ns_uri)
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    sol = New ModSollecitazioni()
    sol.ConvertiDaXml(rdr, ns_uri)

    ' The four parts replace the data's contents together, only after every child has been read
    ' successfully.
    m_d.Pali = pol
    m_d.Terreno = ter
    m_d.Fondazione = fon
    m_d.Sollecitazioni = sol

    ' The helper receives the element's starting depth d so that reading can continue after this
    ' element.
    XmlConv.XmlEsciDaElemento(rdr, d)

  End Sub

  ''' <summary>
  ''' Reads the 2.0 layout into the existing base-class fields, data, options and results, in the
  ''' same order ConvertiInXmlV2 writes them. Unlike the 1.0 reader, each part is filled in place,
  ''' so an early end leaves the earlier parts already updated.
  ''' </summary>
  Private Sub ConvertiDaXmlV2(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, _
                              ByVal c As ModModello.Campi)

    rdr.MoveToElement()
    Dim d As Integer = rdr.Depth()
    rdr.Read()
    ' An element with no children leaves all four parts as they were.
    If (rdr.Depth() <= d) Then Exit Sub

    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    ' The base-class fields come first; a file missing them would pass the data element to this
    ' reader and fail there.
    c.ConvertiDaXml(rdr, ns_uri)
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    m_d.ConvertiDaXml(rdr, ns_uri)
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    m_o.ConvertiDaXml(rdr, ns_uri)
    While (rdr.NodeType <> Xml.XmlNodeType.Element)
      rdr.Read()
      If (rdr.Depth() <= d) Then Exit Sub
    End While
    m_r.ConvertiDaXml(rdr, ns_uri)

    XmlConv.XmlEsciDaElemento(rdr, d)

  End Sub

  ''' <summary>
  ''' Builds the element name, optionally qualified. For example, prefix "p" gives "p:ModPaliElas",
  ''' while Nothing or an empty prefix gives the bare name.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModPaliElas"
    Else
      Return ns_prefix & ":ModPaliElas"
    End If

  End Function

#End Region

#End Region

#Region " Gestione risorse del modello "

  ''' <summary>
  ''' The base class reaches the same data, options and results objects through these overrides, not
  ''' through copies.
  ''' </summary>
  Protected Overrides ReadOnly Property DatiCalcolo() As ModDati
    Get
      Return m_d
    End Get
  End Property

  Protected Overrides ReadOnly Property OpzioniCalcolo() As ModOpzioni
    Get
      Return m_o
    End Get
  End Property

  Protected Overrides ReadOnly Property RisultatiCalcolo() As ModRisultati
    Get
      Return m_r
    End Get
  End Property

#End Region

#Region " Routines generali "

  ''' <summary>
  ''' Builds the 3×3 global stiffness matrix, factorises it once into LU form, and then solves once
  ''' per load condition. The factorisation does not depend on the load, so it is reused for every
  ''' condition. The results are resized to SolNumero first, so each index can be assigned. It
  ''' always returns True.
  ''' </summary>
  Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

    Dim mat As MatMatrice = m_d.MatGlobale()
    Dim fat As New MatFattLU(mat)
    fat.Fattorizza()
    ' One three-element vector is reused for every condition; after Risolvi its elements are read
    ' back as the solution, so it is refilled at the start of each pass.
    Dim sol As New MatVettore(3)
    m_r.Imposta(m_d.SolNumero)
    For i As Integer = 0 To m_d.SolNumero - 1
      sol.Ele(0) = m_d.SolN(i)
      sol.Ele(1) = m_d.SolT(i)
      ' The moment is moved to x = 0 by adding N·SolX0. For example, N = −140,000 applied at SolX0
      ' = 100 adds −14,000,000 to M.
      sol.Ele(2) = m_d.SolM(i) + m_d.SolN(i) * m_d.SolX0
      fat.Risolvi(sol)
      ' The solution order (v, u, rotation) follows the load order (N, T, M), so the vertical
      ' displacement comes first, matching RisSpostamenti's constructor.
      m_r(i) = New RisSpostamenti(sol.Ele(0), sol.Ele(1), sol.Ele(2))
    Next
    Return True

  End Function

  ''' <summary>
  ''' Draws in layers: styles first, then soil, piles and reference axes, with the results text last
  ''' and only when the indications ask for texts.
  ''' </summary>
  Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    ' The style indices must be set before any Disegna call, because each one activates styles by
    ' those indices.
    CreaStiliDisegno(dis, ind)
    DisegnaTerreno(dis, ind)
    DisegnaPali(dis, ind)
    DisegnaSisRif(dis)

    ' Elementi is a flag set; masking and comparing tests only the Testi bit, so other flags
    ' present do not affect the decision.
    If (ind.Elementi And Model.IndicazioniDisegno.ElementiDisegno.Testi) = Model.IndicazioniDisegno.ElementiDisegno.Testi Then
      DisegnaTesti(dis, ind)
    End If

  End Sub

  ''' <summary>
  ''' Builds the full report: title, optional picture, method description, foundation, pile table,
  ''' soil, load table, per-pile stiffness lengths, the global stiffness matrix, displacements,
  ''' per-pile actions for every load condition, and the extreme actions. It reads the displacements
  ''' stored by EseguiCalcolo and recomputes the stiffness matrix for display.
  ''' </summary>
  Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)

    ' Opzioni generali
    Dim ef As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ' Numbers are rounded to significant figures with base order −2; the displacement rows change
    ' the base order temporarily and restore it.
    ef.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
    ef.OpzioniNumero.OrdineBase = -2

    ' Titoli
    Dim tit As RelETitolo
    ' The title includes the model description in parentheses only when there is one.
    If (String.IsNullOrEmpty(Me.Descrizione)) Then
      tit = New RelETitolo("Distribuzione delle sollecitazioni in un gruppo di pali su suolo elastico.", 1, rel)
    Else
      tit = New RelETitolo("Distribuzione delle sollecitazioni in un gruppo di pali su suolo elastico " & _
                           "(" & Me.Descrizione & ").", 1, rel)
    End If

    ' Immagini
    If (ind.InserisciImmagini) Then
      ' The model picture is rendered with every drawing element into a temporary JPEG file, which
      ' the image element then references.
      Dim fileimm As String = IO.Path.GetTempFileName()
      Me.ImmagineModello(fileimm, Drawing.Imaging.ImageFormat.Jpeg, _
                         New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Tutti), _
                         ind.PixelImmagini)
      Dim imm As New RelEImmagine(fileimm, RelImmagine.RelImgFormato.Jpg, _
                                  RelStileImm.RelDimImmagine.Massime, _
                                  Convert.ToSingle(ind.MaxLarghezzaImmagini), Convert.ToSingle(ind.MaxLarghezzaImmagini), rel)
      imm.DidInserisci("Rappresentazione della palificata con il calcolo delle azioni sui pali.")
    End If

    ' Modello di calcolo
    tit = New RelETitolo("Descrizione del metodo di calcolo.", 2, rel)
    Dim par As New RelEParagrafo(rel)
    Dim tes As RelTesto = New RelTesto("Vengono valutate le azioni in testa a ciascun palo di un gruppo collegato da una " & _
                                       "fondazione infinitamente rigida. Il calcolo viene eseguito risolvendo il " & _
                                       "sistema lineare i cui termini noti sono costituiti dalle azioni imposte alla " & _
                                       "fondazione e le cui incognite sono i tre spostamenti rigidi concessi alla " & _
                                       "stessa: traslazione orizzontale, traslazione verticale e rotazione antioraria. " & _
                                       "Il sistema è definito dalla matrice rigidezza globale della struttura, i cui " & _
                                       "termini derivano dalla somma del contributo di ciascun palo. La rigidezza dei " & _
                                       "pali è valutata secondo la teoria di Randolph (1981), Fleming (1985) e " & _
                                       "Timoshenko (1970), in funzione del modulo elastico dei pali e del modulo di " & _
                                       "taglio del terreno (quest'ultimo assunto costante o linearmente variabile " & _
                                       "con la quota).")
    par.Inserisci(tes)

    ' Palificata
    tit = New RelETitolo("Descrizione della palificata.", 2, rel)

    ' Fondazione
    tit = New RelETitolo("Fondazione.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("La fondazione collegante le teste dei pali, considerata infinitamente rigida, ha una " & _
                  "larghezza di ")
    ' Foundation width and centre are written with the length unit convention chosen in the
    ' indications.
    par.Inserisci(Me.m_d.FonLar, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef)
    par.Inserisci(", ed ha il punto medio alla coordinata x = ")
    par.Inserisci(Me.m_d.FonX0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef)
    par.Inserisci(".")

    ' Pali
    tit = New RelETitolo("Pali.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("La seguente tabella riassume le caratteristiche dei ")
    par.Inserisci(Me.m_d.PalNumero.ToString())
    par.Inserisci(" pali collegati dalla fondazione.")

    Dim tab As RelETabella = New RelETabella(rel)
    Dim rig As RelTabRiga = New RelTabRiga(tab)
    Dim cel As RelTabCella = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Nome")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Coordinata x ")
    ' Header cells add the unit symbol after the label, so each column shows its unit once instead
    ' of in every row.
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Diametro ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Lunghezza ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Inclinazione ")
    cel.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("E ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Vincolo")
    ' One row per pile, numbered from 1; the last column prints "incastro" for a fixed head and
    ' "cerniera" for a pinned one.
    For i As Integer = 0 To Me.m_d.PalNumero - 1
      rig = New RelTabRiga(tab)
      cel = New RelTabCella(rig)
      cel.Inserisci("Palo " & (i + 1).ToString())
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d(i).X0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d(i).Diametro, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d(i).Lunghezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d(i).Inclinazione, UMisGrandezza.AngoloPiano, ind.UMSistema, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d(i).ModEl, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      If Not (Me.m_d(i).Incernierato) Then
        cel.Inserisci("incastro")
      Else
        cel.Inserisci("cerniera")
      End If
    Next

    ' Terreno
    tit = New RelETitolo("Terreno.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("Il terreno è considerato un mezzo elastico, caratterizzato da un modulo di taglio")
    ' A zero gradient is reported as a constant G; otherwise the linear law G = G0 + ΔG·z is
    ' spelled out.
    If Me.m_d.TerDeltaModG = 0 Then
      par.Inserisci(" costante G = ")
      par.Inserisci(Me.m_d.TerModG, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ef)
    Else
      par.Inserisci(" variabile con l'approfondimento secondo la relazione G = ")
      par.Inserisci(Me.m_d.TerModG, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, ef)
      par.Inserisci(" + ")
      par.Inserisci(Me.m_d.TerDeltaModG, UMisConvenzioni.Tipologia.CoefficientiDiWinkler, ind.UMConvenzioni, ef)
      par.Inserisci(" z")
    End If
    par.Inserisci(", e da un coefficiente di Poisson ")
    par.Inserisci("n", New RelStileTes(RelStileTes.RelCarTipo.Greco))
    par.Inserisci(" = ")
    ' Poisson's ratio is formatted with two decimals, independent of the unit options.
    par.Inserisci(String.Format("{0:N2}", Me.m_d.TerCoeffPoisson))
    par.Inserisci(".")

    ' Risultati
    tit = New RelETitolo("Risultati.", 2, rel)
    tit = New RelETitolo("Parametri del calcolo.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("Il calcolo è stato eseguito considerando le seguenti condizioni di carico applicate " & _
                  "alla fondazione, nel punto di coordinata x = ")
    par.Inserisci(Me.m_d.SolX0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef)
    par.Inserisci(": ")

    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Numero")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Nome")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("N ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("T ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("M ")
    cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniSimbolo)
    ' One row per load condition, numbered from 1, with its name and its N, T and M values.
    For i As Integer = 0 To Me.m_d.SolNumero - 1
      rig = New RelTabRiga(tab)
      cel = New RelTabCella(rig)
      cel.Inserisci((i + 1).ToString())
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d.SolNome(i))
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d.SolN(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d.SolT(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(Me.m_d.SolM(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    Next
    par = New RelEParagrafo(rel)
    par.Inserisci(" Lo sforzo normale N è considerato positivo se agente verso l'alto, " & _
                  "lo sforzo trasversale T se agente verso destra ed il momento M se antiorario.")
    par = New RelEParagrafo(rel)
    par.Inserisci("La seguente tabella riassume le grandezze caratteristiche della rigidezza di ciascun palo " & _
                  "secondo le teorie utilizzate.")
    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Nome")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Lunghezza critica ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Lunghezza attiva ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    For i As Integer = 0 To Me.m_d.PalNumero - 1
      rig = New RelTabRiga(tab)
      cel = New RelTabCella(rig)
      cel.Inserisci("Palo " & (i + 1).ToString())
      ' The critical length and active length are recomputed per pile from diameter, pile modulus
      ' and soil parameters; they are shown only in the report.
      Dim lc As Double = Geo.PaloRandolphLc(Me.m_d(i).Diametro, Me.m_d(i).ModEl, Me.m_d.TerModG, Me.m_d.TerDeltaModG, Me.m_d.TerCoeffPoisson)
      cel = New RelTabCella(rig)
      cel.Inserisci(lc, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      Dim la As Double = Geo.PaloFlemingLa(Me.m_d(i).Diametro, Me.m_d(i).ModEl, Me.m_d.TerModG, Me.m_d.TerDeltaModG)
      cel = New RelTabCella(rig)
      cel.Inserisci(la, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
    Next
    par = New RelEParagrafo(rel)
    par.Inserisci("La seguente tabella rappresenta la matrice di rigidezza globale della palificata.")
    ' The matrix is rebuilt here rather than taken from EseguiCalcolo, so it reflects the current
    ' data; rows are Ny, Tx, Mz and columns vy, ux, θz.
    Dim mat As MatMatrice = Me.m_d.MatGlobale()
    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.RigaSup = False
    cel.Stile.RigaSin = False
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("v")
    cel.Inserisci("y", RelStileTes.RelPosTesto.Pedice)
    cel.Inserisci(" [cm]")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("u")
    cel.Inserisci("x", RelStileTes.RelPosTesto.Pedice)
    cel.Inserisci(" [cm]")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("q", RelStileTes.RelCarTipo.Greco)
    cel.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
    cel.Inserisci(" [rad]")
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Ny [daN]")
    cel = New RelTabCella(rig)
    ' Diagonal cells are given a separate text style so the main stiffness terms stand out from
    ' the coupling terms.
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(0, 0)), New RelStileTes(False, True))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(0, 1)))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(0, 2)))
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Tx [daN]")
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(1, 0)))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(1, 1)), New RelStileTes(False, True))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(1, 2)))
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Mz [daNcm]")
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(2, 0)))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(2, 1)))
    cel = New RelTabCella(rig)
    cel.Inserisci(String.Format("{0:N2}", mat.Ele(2, 2)), New RelStileTes(False, True))

    ' Spostamenti
    tit = New RelETitolo("Spostamenti.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("Lo spostamento rigido della fondazione, con riferimento al punto di coordinata x = ")
    par.Inserisci(Me.m_d.FonX0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef)
    par.Inserisci(", è definito dalle seguenti componenti: ")
    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Cond.")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("u ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("v ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
    cel.Inserisci(" ")
    cel.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, ef.OpzioniSimbolo)
    Dim ris As RisSpostamenti
    For i As Integer = 0 To Me.m_d.SolNumero - 1
      ' Reads the displacements stored by EseguiCalcolo, one set per load condition.
      ris = Me.m_r(i)
      rig = New RelTabRiga(tab)
      cel = New RelTabCella(rig)
      cel.Inserisci((i + 1).ToString())
      cel = New RelTabCella(rig)
      ' Displacements use base order −2.
      ef.OpzioniNumero.OrdineBase = -2
      cel.Inserisci(ris.U, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      cel.Inserisci(ris.V, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, ef.OpzioniNumero)
      cel = New RelTabCella(rig)
      ' The rotation is small in degrees, so base order −5 is used for that cell.
      ef.OpzioniNumero.OrdineBase = -5
      ' The rotation is stored in radians and converted to degrees. For example, 0.001 rad becomes
      ' about 0.0573°.
      cel.Inserisci(ris.Rot * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, ef.OpzioniNumero)
      ' The base order is restored so later cells keep the −2 setting.
      ef.OpzioniNumero.OrdineBase = -2
    Next

    ' Sollecitazioni
    tit = New RelETitolo("Sollecitazioni.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("La seguente tabella riassume le sollecitazioni agenti in testa a ciascun palo, espresse " & _
                  "nel sistema di riferimento locale, che vede N agente lungo l'asse e positivo se uscente " & _
                  "dalla testa del palo, T ortogonale ad N con rotazione oraria e M positivo se antiorario.")
    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Palo")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Cond.")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("N ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("T ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("M ")
    cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniSimbolo)
    Dim nor As Double
    Dim tag As Double
    Dim mom As Double
    ' For each pile and each load condition, the head actions are derived from that condition's
    ' displacements; rows are grouped by pile.
    For i As Integer = 0 To Me.m_d.PalNumero - 1
      For j As Integer = 0 To Me.m_d.SolNumero - 1
        rig = New RelTabRiga(tab)
        ris = Me.m_r(j)
        cel = New RelTabCella(rig)
        cel.Inserisci((i + 1).ToString())
        cel = New RelTabCella(rig)
        cel.Inserisci((j + 1).ToString())
        ' The displacements are passed as V, U, Rot, which is the order SollPalo takes them; nor,
        ' tag and mom come back by reference in the pile's local axes.
        Me.m_r.SollPalo(i, ris.V, ris.U, ris.Rot, nor, tag, mom)
        cel = New RelTabCella(rig)
        cel.Inserisci(nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
        cel = New RelTabCella(rig)
        cel.Inserisci(tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
        cel = New RelTabCella(rig)
        cel.Inserisci(mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
      Next
    Next
    tit = New RelETitolo("Sollecitazioni massime in testa ai pali.", 3, rel)
    par = New RelEParagrafo(rel)
    par.Inserisci("La seguente tabella elenca le terne corrispondenti al massimo valore di ciascuna " & _
                  "sollecitazione in testa ad un palo. La ricerca è effettutata fra tutti i pali e le condizioni " & _
                  "di carico, le sollecitazioni sono espresse nel sistema di riferimento locale.")
    tab = New RelETabella(rel)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Max-Min")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Nx ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Ty ")
    cel.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Mz ")
    cel.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniSimbolo)
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Palo")
    cel = New RelTabCella(rig)
    cel.StileCrea()
    cel.Stile.SfoColore = Drawing.Color.LightGray
    cel.Inserisci("Cond.")

    ' The same variables are reused for the six extreme rows; each TernaMax call overwrites the
    ' triple, the pile index and the condition index.
    Dim ter As SdcTernaSol = Nothing
    Dim ipal, icnd As Integer

    ' With False, the row is labelled "+"; with True (below), it is labelled "−". Each row prints
    ' the whole triple along with its pile and condition, numbered from 1.
    Me.m_r.TernaMax(Sdc.CarSol2d.Normale, False, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Nx +")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())
    ' The same search on normal force with the flag set fills the "Nx −" row.
    Me.m_r.TernaMax(Sdc.CarSol2d.Normale, True, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Nx -")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())

    Me.m_r.TernaMax(Sdc.CarSol2d.Taglio, False, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Ty +")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())
    Me.m_r.TernaMax(Sdc.CarSol2d.Taglio, True, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Ty -")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())

    Me.m_r.TernaMax(Sdc.CarSol2d.Momento, False, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Mz +")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())
    Me.m_r.TernaMax(Sdc.CarSol2d.Momento, True, ter, ipal, icnd)
    rig = New RelTabRiga(tab)
    cel = New RelTabCella(rig)
    cel.Inserisci("Mz -")
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Nor, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Tag, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci(ter.Mom, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, ef.OpzioniNumero)
    cel = New RelTabCella(rig)
    cel.Inserisci((ipal + 1).ToString())
    cel = New RelTabCella(rig)
    cel.Inserisci((icnd + 1).ToString())

  End Sub

  ''' <summary>
  ''' MemberwiseClone copies the style indices and base fields; then data, options and results are
  ''' cloned separately so the copy shares none of them with the original.
  ''' </summary>
  Public Overrides Function Clone() As ModModello

    ' The shallow copy still points at the original's data, options and results, so each is
    ' replaced below.
    Dim m As ModPaliElas = DirectCast(MyBase.MemberwiseClone(), ModPaliElas)
    m.m_d = DirectCast(m_d.Clone(), ModPaliElasDati)
    m.m_o = DirectCast(m_o.Clone(), ModPaliElasOpzioni)
    m.m_r = DirectCast(m_r.Clone(), ModPaliElasRisultati)

    ' The cloned results would otherwise still reference the original's data and options; these
    ' two lines link them to the clone's own copies.
    m.m_r.Dati = m.m_d
    m.m_r.Opzioni = m.m_o

    Return m

  End Function

  ''' <summary>
  ''' Serialisation always writes the 2.0 layout.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)

    ConvertiInXmlV2(wrt, ns_uri, c)

  End Sub

  ''' <summary>
  ''' The reader must be positioned on the ModPaliElas element, and its first attribute must be
  ''' "versione"; otherwise a conversion exception is thrown. Layouts 1.0 and 2.0 are dispatched,
  ''' and any other version throws.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)

    ' Controllo nome elemento
    If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas", rdr.LocalName())

    ' Lettura attributi
    If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas", "versione")

    ' The reader stays on the "versione" attribute here, which ConvertiDaXmlV1 needs in order to
    ' step to "np".
    Dim ver As String = rdr.Value()
    ' Gestione versione 1.0
    If (ver = "1.0") Then
      ConvertiDaXmlV1(rdr, ns_uri)
      ' The 1.0 layout has no base-class fields, so they are reset instead of being left from
      ' earlier state.
      c.Reimposta()
      ' Gestione versione 2.0
    ElseIf (ver = "2.0") Then
      ConvertiDaXmlV2(rdr, ns_uri, c)
    Else
      ' An unknown version throws before anything has been read.
      Throw New ErrXmlConvVersioneException("ModPaliElas", rdr.Value())
    End If

  End Sub

  ''' <summary>
  ''' Two models are equal when the base class agrees and the data, options and results are each
  ''' equal; style indices are not compared.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

    ' The base-class check runs first; the null and type checks below apply only if it passes.
    If Not MyBase.Equals(obj) Then Return False
    If (obj Is Nothing) Then Return False
    If Not (TypeOf obj Is ModPaliElas) Then Return False

    Dim o As ModPaliElas = DirectCast(obj, ModPaliElas)

    ' Object.Equals treats two Nothing values as equal and one Nothing as unequal before calling
    ' Equals on the data.
    If Not Object.Equals(Me.m_d, o.m_d) Then Return False
    If Not Object.Equals(Me.m_o, o.m_o) Then Return False
    If Not Object.Equals(Me.m_r, o.m_r) Then Return False

    Return True

  End Function

#End Region

#Region " Classi interne "

  ''' <summary>
  ''' One pile: elastic modulus, diameter, length, inclination from vertical in degrees, head x
  ''' coordinate, and whether its head is pinned. It can compute its axis end points and reads or
  ''' writes itself as a 1.0 XML element.
  ''' </summary>
  <Serializable()> _
  Friend Class ModPalo
    Implements ICloneable
    Implements IXmlConvertibile

#Region " Costruttori "

    ''' <summary>
    ''' Defaults are a 60-diameter, 800-long vertical pile at x = 0 with a fixed head.
    ''' </summary>
    Friend Sub New()
      ' deserializzati
      m_modEl = 250000
      m_d = 60
      m_l = 800
      m_i = 0
      m_x0 = 0
      m_cer = False
    End Sub

#End Region

#Region " Variabili "
    ' deserializzati
    Private m_modEl As Double ' modulo elastico del materiale
    Private m_d As Double     ' diametro
    ''' <summary>
    ''' Lunghezza is the axis length used by PuntoInferioreAsse, not a vertical depth; an inclined
    ''' pile reaches less deep than this.
    ''' </summary>
    Private m_l As Double     ' lunghezza libera
    ''' <summary>
    ''' Degrees from vertical; positive values move the lower end towards +x.
    ''' </summary>
    Private m_i As Double     ' inclinazione
    Private m_x0 As Double    ' coordinata asse
    Private m_cer As Boolean  ' cerniera
#End Region

#Region " Proprietà "

    Friend Property ModEl() As Double
      Get
        Return m_modEl
      End Get
      Set(ByVal Value As Double)
        m_modEl = Value
      End Set
    End Property

    Friend Property Diametro() As Double
      Get
        Return m_d
      End Get
      Set(ByVal Value As Double)
        m_d = Value
      End Set
    End Property

    Friend Property Lunghezza() As Double
      Get
        Return m_l
      End Get
      Set(ByVal Value As Double)
        m_l = Value
      End Set
    End Property

    Friend Property Inclinazione() As Double
      Get
        Return m_i
      End Get
      Set(ByVal Value As Double)
        m_i = Value
      End Set
    End Property

    Friend Property X0() As Double
      Get
        Return m_x0
      End Get
      Set(ByVal Value As Double)
        m_x0 = Value
      End Set
    End Property

    Friend Property Incernierato() As Boolean
      Get
        Return m_cer
      End Get
      Set(ByVal Value As Boolean)
        m_cer = Value
      End Set
    End Property

#End Region

#Region " Funzioni "

    ' Restituisce il punto dell'asse piu' lontano dalla fondazione
    Friend Function PuntoInferioreAsse(ByVal y0 As Double) As G2dPunto

      ' The lower end is found from the head by going along the axis. For example, l = 800 and i =
      ' 10° give x0 + 138.9 and y0 − 787.8.
      Dim pun As New G2dPunto(m_x0 + m_l * Math.Sin(m_i * Math.PI / 180), _
                              y0 - m_l * Math.Cos(m_i * Math.PI / 180))

      Return pun

    End Function

    ' Restituisce il punto dell'asse piu' vicino alla fondazione
    Friend Function PuntoSuperioreAsse(ByVal y0 As Double) As G2dPunto

      ' The head sits at the given foundation level y0 directly at the pile's x coordinate,
      ' whatever the inclination.
      Dim pun As New G2dPunto(m_x0, y0)

      Return pun

    End Function

    ''' <summary>
    ''' Equal when all six fields match exactly; the doubles are compared with &lt;&gt;, so values
    ''' that differ only by rounding count as different.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

      If (obj Is Nothing) Then Return False
      If Not (TypeOf obj Is ModPalo) Then Return False

      Dim o As ModPalo = DirectCast(obj, ModPalo)

      If (m_modEl <> o.m_modEl) Then Return False
      If (m_d <> o.m_d) Then Return False
      If (m_l <> o.m_l) Then Return False
      If (m_i <> o.m_i) Then Return False
      If (m_x0 <> o.m_x0) Then Return False
      If (m_cer <> o.m_cer) Then Return False

      Return True

    End Function

#End Region

#Region " Implementazione ICloneable "

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' Every field is a value type, so a memberwise copy is already independent of the original.
    ''' </summary>
    Public Function Clone() As ModPalo
      Return DirectCast(MyBase.MemberwiseClone(), ModPalo)
    End Function

#End Region

#Region " Implementazione IXmlConvertibile "

    ''' <summary>
    ''' Writes every field as an attribute of one empty element, with version 1.0.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModPaliElas_ModPalo", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("modEl", ns_uri, Xml.XmlConvert.ToString(m_modEl))
      wrt.WriteAttributeString("d", ns_uri, Xml.XmlConvert.ToString(m_d))
      wrt.WriteAttributeString("l", ns_uri, Xml.XmlConvert.ToString(m_l))
      wrt.WriteAttributeString("i", ns_uri, Xml.XmlConvert.ToString(m_i))
      wrt.WriteAttributeString("x0", ns_uri, Xml.XmlConvert.ToString(m_x0))
      wrt.WriteAttributeString("cer", ns_uri, Xml.XmlConvert.ToString(m_cer))

      wrt.WriteEndElement()

    End Sub

    Private Sub IConvXml_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' Requires the reader on a ModPaliElas_ModPalo element whose first attribute is "versione"
    ''' with value 1.0; anything else throws. Attributes may come in any order, and missing ones
    ''' keep the current values, except "cer", which is reset to False.
    ''' </summary>
    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

      ' Controllo nome elemento
      If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas_ModPalo") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas_ModPalo", rdr.LocalName())

      ' Lettura attributi
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_ModPalo", "versione")

      ' Gestione versione 1.0
      If (rdr.Value = "1.0") Then

        ' Inizializzazine dati opzionali
        m_cer = False

        ' Ciclo lettura attributi
        Do
          ' The loop starts on "versione", which matches no case and is ignored; unknown attribute
          ' names are ignored too.
          Select Case rdr.LocalName()
            Case "modEl" : m_modEl = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "d" : m_d = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "l" : m_l = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "i" : m_i = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "x0" : m_x0 = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "cer" : m_cer = Xml.XmlConvert.ToBoolean(rdr.Value())
          End Select
        Loop While (rdr.MoveToNextAttribute())

      Else
        Throw New ErrXmlConvVersioneException("ModPaliElas_ModPalo", rdr.Value())
      End If

      ' Skip moves past the whole element even from an attribute, so the caller's loop resumes at
      ' the next sibling node.
      rdr.Skip()

    End Sub

    Private Sub IConvXml_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ConvertiDaXml(rdr, ns_uri)

    End Sub

    ''' <summary>
    ''' Same prefixing rule as the outer class's NomeElementoXml, for this element name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModPaliElas_ModPalo"
      Else
        Return ns_prefix & ":ModPaliElas_ModPalo"
      End If

    End Function

#End Region

  End Class

  ''' <summary>
  ''' Soil shear modulus at zero depth, its gradient with depth, and Poisson's ratio; the report
  ''' prints G as modG + delG·z. It reads and writes itself as a 1.0 XML element.
  ''' </summary>
  <Serializable()> _
  Friend Class ModTerreno
    Implements ICloneable
    Implements IXmlConvertibile

#Region " Costruttori "

    ''' <summary>
    ''' The default gradient of zero makes the modulus constant with depth, and the report then
    ''' prints "costante".
    ''' </summary>
    Friend Sub New()
      ' deserializzati
      m_modG = 200
      m_delG = 0
      m_nu = 0.25
    End Sub

#End Region

#Region " Variabili "
    ' deserializzati
    Private m_modG As Double ' modulo di taglio a quota zero
    ''' <summary>
    ''' Units come from the report's Winkler-coefficient convention, because it multiplies a depth
    ''' to give a modulus.
    ''' </summary>
    Private m_delG As Double ' derivata del modulo di taglio rispetto alla profondita'
    Private m_nu As Double   ' coefficiente di Poisson
#End Region

#Region " Proprietà "

    Friend Property ModG() As Double
      Get
        Return m_modG
      End Get
      Set(ByVal Value As Double)
        m_modG = Value
      End Set
    End Property

    Friend Property DeltaModG() As Double
      Get
        Return m_delG
      End Get
      Set(ByVal Value As Double)
        m_delG = Value
      End Set
    End Property

    Friend Property CoeffPoisson() As Double
      Get
        Return m_nu
      End Get
      Set(ByVal Value As Double)
        m_nu = Value
      End Set
    End Property

#End Region

#Region " Funzioni "

    ''' <summary>
    ''' Exact equality on all three doubles.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

      If (obj Is Nothing) Then Return False
      If Not (TypeOf obj Is ModTerreno) Then Return False

      Dim o As ModTerreno = DirectCast(obj, ModTerreno)

      If (m_modG <> o.m_modG) Then Return False
      If (m_delG <> o.m_delG) Then Return False
      If (m_nu <> o.m_nu) Then Return False

      Return True

    End Function

#End Region

#Region " Implementazione ICloneable "

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' The fields are plain doubles, so the memberwise copy is independent.
    ''' </summary>
    Public Function Clone() As ModTerreno
      Return DirectCast(MyBase.MemberwiseClone(), ModTerreno)
    End Function

#End Region

#Region " Implementazione IXmlConvertibile "

    ''' <summary>
    ''' Writes the three values as attributes, version 1.0.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModPaliElas_ModTerreno", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("modG", ns_uri, Xml.XmlConvert.ToString(m_modG))
      wrt.WriteAttributeString("delG", ns_uri, Xml.XmlConvert.ToString(m_delG))
      wrt.WriteAttributeString("nu", ns_uri, Xml.XmlConvert.ToString(m_nu))

      wrt.WriteEndElement()

    End Sub

    Private Sub IConvXml_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' Same element and version checks as the pile reader; missing attributes keep their current
    ''' values, and the reader ends past the element.
    ''' </summary>
    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

      ' Controllo nome elemento
      If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas_ModTerreno") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas_ModTerreno", rdr.LocalName())

      ' Lettura attributi
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_ModTerreno", "versione")

      ' Gestione versione 1.0
      If (rdr.Value = "1.0") Then

        ' Ciclo lettura attributi
        Do
          ' "versione" and unknown names fall through the Select and are ignored.
          Select Case rdr.LocalName()
            Case "modG" : m_modG = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "delG" : m_delG = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "nu" : m_nu = Xml.XmlConvert.ToDouble(rdr.Value())
          End Select
        Loop While (rdr.MoveToNextAttribute())

      Else
        Throw New ErrXmlConvVersioneException("ModPaliElas_ModTerreno", rdr.Value())
      End If

      ' Leaves the reader after the element, ready for the caller's next child search.
      rdr.Skip()

    End Sub

    Private Sub IConvXml_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ConvertiDaXml(rdr, ns_uri)

    End Sub

    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModPaliElas_ModTerreno"
      Else
        Return ns_prefix & ":ModPaliElas_ModTerreno"
      End If

    End Function

#End Region

  End Class

  ''' <summary>
  ''' The list of load conditions: one name and one N/T/M triple per condition, kept index-aligned,
  ''' plus the x coordinate where the loads act. Names are generated as "Cond. k" when none is
  ''' supplied. XML version 2.0 stores the names after the triples; for 1.0, names are generated.
  ''' </summary>
  <Serializable()> _
  Friend Class ModSollecitazioni
    Implements ICloneable
    Implements IXmlConvertibile

#Region " Costruttori "

    ''' <summary>
    ''' Starts with one condition so the model can be computed right after construction.
    ''' </summary>
    Friend Sub New()

      ' Inizializzazioni
      m_x0 = 0
      m_ncc = New SDaVetStringhe(1)
      m_ncc.Elemento(0) = GeneraNome()
      m_ter = New Generic.List(Of SdcTernaSol)(1)
      ' Default triple: N = −140,000, T = −25,000, M = 6,500,000.
      m_ter.Add(New SdcTernaSol(-140000, -25000, 6500000))

    End Sub

#End Region

#Region " Variabili "

    ' Deserializzate
    Private m_ncc As SDaVetStringhe
    ''' <summary>
    ''' Must stay the same length as m_ncc; Numero, Aggiungi and Elimina change both together.
    ''' </summary>
    Private m_ter As Generic.List(Of SdcTernaSol)

    ' Non Deserializzate
    Private m_x0 As Double
#End Region

#Region " Proprietà "

    ''' <summary>
    ''' The count comes from the triples list; the setter resizes names and triples to the same
    ''' length.
    ''' </summary>
    Friend Property Numero() As Integer
      Get
        Return m_ter.Count
      End Get
      Set(ByVal Value As Integer)
        m_ncc.Numero = Value
        ' Shrinking drops the conditions at the end; growing appends default triples. For example,
        ' going from 3 to 1 removes indices 1 and 2.
        If (m_ter.Count > Value) Then
          m_ter.RemoveRange(Value, m_ter.Count - Value)
        Else
          While (m_ter.Count <> Value)
            m_ter.Add(New SdcTernaSol())
          End While
        End If
      End Set
    End Property

    ''' <summary>
    ''' The point where the loads act; EseguiCalcolo uses it to move the moment to x = 0.
    ''' </summary>
    Friend Property x0() As Double
      Get
        Return m_x0
      End Get
      Set(ByVal Value As Double)
        m_x0 = Value
      End Set
    End Property

    ''' <summary>
    ''' Default indexer: indexing the object directly gets or sets a condition name.
    ''' </summary>
    Default Friend Property Nome(ByVal i As Integer) As String
      Get
        Return m_ncc.Elemento(i)
      End Get
      Set(ByVal Value As String)
        m_ncc.Elemento(i) = Value
      End Set
    End Property

    ''' <summary>
    ''' Returns the stored triple itself, so changes to it change this condition.
    ''' </summary>
    Friend Property Terna(ByVal i As Integer) As SdcTernaSol
      Get
        Return m_ter(i)
      End Get
      Set(ByVal Value As SdcTernaSol)
        m_ter(i) = Value
      End Set
    End Property

    Friend Property N(ByVal i As Integer) As Double
      Get
        Return Terna(i).Nor
      End Get
      Set(ByVal Value As Double)
        ' The setter changes the stored triple in place instead of replacing it in the list.
        Terna(i).Nor = Value
      End Set
    End Property

    Friend Property T(ByVal i As Integer) As Double
      Get
        Return Terna(i).Tag
      End Get
      Set(ByVal Value As Double)
        Terna(i).Tag = Value
      End Set
    End Property

    Friend Property M(ByVal i As Integer) As Double
      Get
        Return Terna(i).Mom
      End Get
      Set(ByVal Value As Double)
        Terna(i).Mom = Value
      End Set
    End Property

#End Region

#Region " Funzioni "

    ''' <summary>
    ''' Appends a triple with a fresh unique name, keeping both lists aligned.
    ''' </summary>
    Friend Sub Aggiungi(ByVal t As SdcTernaSol)
      m_ncc.Aggiungi(GeneraNome())
      m_ter.Add(t)
    End Sub

    ''' <summary>
    ''' Removes the name and the triple at the same index; an out-of-range index fails on the
    ''' triples list.
    ''' </summary>
    Friend Sub Elimina(ByVal ind As Integer)
      m_ncc.Elimina(ind)
      m_ter.RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Returns the first "Cond. k", counting k from 1, that is not already a name. For example,
    ''' with "Cond. 1" and "Cond. 3" present it returns "Cond. 2".
    ''' </summary>
    Private Function GeneraNome() As String

      Dim i As Integer = 0
      Dim s As String = "Cond. " & (i + 1).ToString()
      Do While (m_ncc.Contiene(s))
        i += 1
        s = "Cond. " & (i + 1).ToString()
      Loop
      Return s

    End Function

    ''' <summary>
    ''' Equal when x0, the count, every name and every triple match pairwise in order.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

      If (obj Is Nothing) Then Return False
      If Not (TypeOf obj Is ModSollecitazioni) Then Return False

      Dim o As ModSollecitazioni = DirectCast(obj, ModSollecitazioni)

      If (m_x0 <> o.m_x0) Then Return False
      ' The count check comes before the loop, so the index access on the other list cannot go out
      ' of range.
      If (m_ter.Count <> o.m_ter.Count) Then Return False
      For i As Integer = 0 To m_ter.Count - 1
        If (m_ncc.Elemento(i) <> o.m_ncc.Elemento(i)) Then Return False
        If Not Object.Equals(m_ter.Item(i), o.m_ter.Item(i)) Then Return False
      Next

      Return True

    End Function

#End Region

#Region " Implementazione ICloneable "

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' Names and triples are copied into new containers, and each triple is cloned, so changing the
    ''' clone's loads leaves the original unchanged.
    ''' </summary>
    Public Function Clone() As ModSollecitazioni
      Dim ms As ModSollecitazioni = DirectCast(MyBase.MemberwiseClone(), ModSollecitazioni)
      ms.m_ncc = New SDaVetStringhe(m_ncc.Numero)
      For i As Integer = 0 To m_ncc.Numero - 1
        ms.m_ncc.Elemento(i) = m_ncc.Elemento(i)
      Next
      ms.m_ter = New Generic.List(Of SdcTernaSol)(m_ter.Count)
      For i As Integer = 0 To m_ter.Count - 1
        ms.m_ter.Add(Terna(i).Clone())
      Next
      Return ms
    End Function

#End Region

#Region " Implementazione IXmlConvertibile "

    ''' <summary>
    ''' Writes version 2.0: "nt" and "x0" attributes, then nt triple elements, then nt name
    ''' elements, in that order, which the reader relies on.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModPaliElas_ModSollecitazioni", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "2.0")

      ' "nt" must be the attribute right after "versione", because the reader requires it in that
      ' position.
      wrt.WriteAttributeString("nt", ns_uri, Xml.XmlConvert.ToString(m_ter.Count))
      wrt.WriteAttributeString("x0", ns_uri, Xml.XmlConvert.ToString(m_x0))
      For i As Integer = 0 To m_ter.Count - 1
        Terna(i).ConvertiInXml(wrt, ns_uri)
      Next
      ' Names follow all the triples rather than being interleaved, so the reader can read the
      ' triples in one pass and the names in another.
      For i As Integer = 0 To m_ter.Count - 1
        XmlConv.XmlEleStringSalva(wrt, ns_uri, m_ncc.Elemento(i))
      Next

      wrt.WriteEndElement()

    End Sub

    Private Sub IConvXml_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' Reads version 1.0 or 2.0. "nt" must follow "versione", and other attributes are searched
    ''' only for "x0". Then nt triples are read, followed by nt names for 2.0; for 1.0, names are
    ''' generated.
    ''' </summary>
    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

      ' Controllo nome elemento
      If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas_ModSollecitazioni") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas_ModSollecitazioni", rdr.LocalName())

      ' Lettura attributi
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_ModSollecitazioni", "versione")

      ' Gestione versione da 1.0
      If (rdr.Value <> "1.0" And rdr.Value <> "2.0") Then Throw New ErrXmlConvVersioneException("ModPaliElas_ModSollecitazioni", rdr.Value())

      ' The version is saved here because the reader moves on to other attributes, and later steps
      ' branch on it.
      Dim vers As String = rdr.Value
      Dim n As Integer
      ' Ciclo lettura attributi
      If Not (rdr.MoveToNextAttribute() AndAlso rdr.LocalName() = "nt") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_ModSollecitazioni", "nt")
      ' A non-integer "nt" value makes XmlConvert throw before the existing loads are cleared.
      n = Xml.XmlConvert.ToInt32(rdr.Value())
      Do While (rdr.MoveToNextAttribute())
        Select Case rdr.LocalName()
          Case "x0" : m_x0 = Xml.XmlConvert.ToDouble(rdr.Value())
        End Select
      Loop

      ' The depth is taken from the element, not from an attribute, so the child checks compare
      ' against the element's level.
      rdr.MoveToElement()
      Dim d As Integer = rdr.Depth()
      rdr.Read()
      ' An element with no children returns before Clear, so the current loads survive.
      If (rdr.Depth() <= d) Then Exit Sub
      ' From here, the previous triples are discarded and replaced by the ones read from the file.
      m_ter.Clear()
      m_ter.Capacity = n
      For i As Integer = 0 To n - 1
        ' Leggo il nodo che mi interessa (saltando ad es. eventuali nodi di commento)
        While (rdr.NodeType <> Xml.XmlNodeType.Element)
          rdr.Read()
          If (rdr.Depth() <= d) Then Exit Sub
        End While
        Dim t As New SdcTernaSol()
        t.ConvertiDaXml(rdr, ns_uri)
        m_ter.Add(t)
      Next
      ' Names exist only in the 2.0 layout; with 1.0 default names are generated instead.
      m_ncc.Numero = n
      If (vers <> "2.0") Then
        ' All names are emptied first so that GeneraNome does not skip numbers held by stale
        ' names; the next loop then produces "Cond. 1" to "Cond. n" in order.
        For i As Integer = 0 To n - 1
          m_ncc.Elemento(i) = String.Empty
        Next
        For i As Integer = 0 To n - 1
          m_ncc.Elemento(i) = GeneraNome()
        Next
      End If
      ' Name elements are expected after all the triple elements, matching the writer's order.
      If (vers = "2.0") Then
        For i As Integer = 0 To n - 1
          ' Leggo il nodo che mi interessa (saltando ad es. eventuali nodi di commento)
          While (rdr.NodeType <> Xml.XmlNodeType.Element)
            rdr.Read()
            If (rdr.Depth() <= d) Then Exit Sub
          End While
          m_ncc.Elemento(i) = XmlConv.XmlEleStringLeggi(rdr, ns_uri)
        Next
      End If

      ' The starting depth d is passed so that reading resumes after this element.
      XmlConv.XmlEsciDaElemento(rdr, d)

    End Sub

    Private Sub IConvXml_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ConvertiDaXml(rdr, ns_uri)

    End Sub

    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModPaliElas_ModSollecitazioni"
      Else
        Return ns_prefix & ":ModPaliElas_ModSollecitazioni"
      End If

    End Function

#End Region

  End Class

  ''' <summary>
  ''' The rigid foundation beam, given by its centre x and width; its thickness is derived from the
  ''' width rather than stored.
  ''' </summary>
  <Serializable()> _
  Friend Class ModFondazione
    Implements ICloneable
    Implements IXmlConvertibile

#Region " Costruttori "

    ''' <summary>
    ''' The default is a 400-wide beam centred on x = 0, which gives ends at ±200 and a thickness of
    ''' 100.
    ''' </summary>
    Friend Sub New()
      ' deserializzati
      m_x0 = 0
      m_lar = 400
    End Sub

#End Region

#Region " Variabili "

    Private m_x0 As Double
    Private m_lar As Double

#End Region

#Region " Proprietà "

    ' Coordinata asse
    Friend Property x0() As Double
      Get
        Return m_x0
      End Get
      Set(ByVal Value As Double)
        m_x0 = Value
      End Set
    End Property

    ' Larghezza
    Friend Property Larghezza() As Double
      Get
        Return m_lar
      End Get
      Set(ByVal Value As Double)
        m_lar = Value
      End Set
    End Property

#End Region

#Region " Metodi "

    ' Restituisce gli estremi della fondazione
    Friend Sub Estremi(ByRef xmin As Double, ByRef xmax As Double)

      ' The ends lie half a width on each side of the centre. For example, x0 = 50 and width 400
      ' give −150 and 250.
      xmin = m_x0 - 0.5 * m_lar
      xmax = m_x0 + 0.5 * m_lar

    End Sub

    ' Restituisce lo spessore della fondazione
    Friend Function Altezza() As Double

      ' The thickness is a quarter of the width, capped at 100. For example, width 200 gives 50,
      ' and width 600 gives 100.
      Return Math.Min(0.25 * m_lar, 100)

    End Function

    ''' <summary>
    ''' Exact equality on centre and width.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

      If (obj Is Nothing) Then Return False
      If Not (TypeOf obj Is ModFondazione) Then Return False

      Dim o As ModFondazione = DirectCast(obj, ModFondazione)

      If (m_x0 <> o.m_x0) Then Return False
      If (m_lar <> o.m_lar) Then Return False

      Return True

    End Function

#End Region

#Region " Implementazione ICloneable "

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' Both fields are doubles, so the memberwise copy is independent.
    ''' </summary>
    Public Function Clone() As ModFondazione
      Return DirectCast(MyBase.MemberwiseClone(), ModFondazione)
    End Function

#End Region

#Region " Implementazione IXmlConvertibile "

    ''' <summary>
    ''' Writes centre and width as attributes, version 1.0.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModPaliElas_ModFondazione", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("x0", ns_uri, Xml.XmlConvert.ToString(m_x0))
      wrt.WriteAttributeString("lar", ns_uri, Xml.XmlConvert.ToString(m_lar))

      wrt.WriteEndElement()

    End Sub

    Private Sub IConvXml_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' Same checks as the other part readers; missing attributes keep their current values, and
    ''' only version 1.0 is accepted.
    ''' </summary>
    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

      ' Controllo nome elemento
      If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas_ModFondazione") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas_ModFondazione", rdr.LocalName())

      ' Lettura attributi
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_ModFondazione", "versione")

      ' Gestione versione 1.0
      If (rdr.Value = "1.0") Then

        ' Ciclo lettura attributi
        Do
          Select Case rdr.LocalName()
            Case "x0" : m_x0 = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "lar" : m_lar = Xml.XmlConvert.ToDouble(rdr.Value())
          End Select
        Loop While (rdr.MoveToNextAttribute())

      Else
        Throw New ErrXmlConvVersioneException("ModPaliElas_ModFondazione", rdr.Value())
      End If

      ' Moves past the element so the caller can look for the next child.
      rdr.Skip()

    End Sub

    Private Sub IConvXml_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ConvertiDaXml(rdr, ns_uri)

    End Sub

    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModPaliElas_ModFondazione"
      Else
        Return ns_prefix & ":ModPaliElas_ModFondazione"
      End If

    End Function

#End Region

  End Class

  ''' <summary>
  ''' The rigid displacement of the foundation for one load condition: vertical v, horizontal u and
  ''' rotation in radians. The report converts the rotation to degrees.
  ''' </summary>
  <Serializable()> _
  Friend Class RisSpostamenti
    Implements ICloneable
    Implements IXmlConvertibile

#Region " Costruttori "

    Friend Sub New()
      m_v = 0
      m_u = 0
      m_r = 0
    End Sub

    ''' <summary>
    ''' The parameter order v, u, r matches the solution order produced by EseguiCalcolo.
    ''' </summary>
    Friend Sub New(ByVal v As Double, ByVal u As Double, ByVal r As Double)
      m_v = v
      m_u = u
      m_r = r
    End Sub

#End Region

#Region " Variabili "

    Private m_v As Double
    Private m_u As Double
    Private m_r As Double

#End Region

#Region " Properties "

    Friend Property V() As Double
      Get
        Return m_v
      End Get
      Set(ByVal Value As Double)
        m_v = Value
      End Set
    End Property

    Friend Property U() As Double
      Get
        Return m_u
      End Get
      Set(ByVal Value As Double)
        m_u = Value
      End Set
    End Property

    ''' <summary>
    ''' Stored in radians; the report multiplies by 180/π before printing.
    ''' </summary>
    Friend Property Rot() As Double
      Get
        Return m_r
      End Get
      Set(ByVal Value As Double)
        m_r = Value
      End Set
    End Property

#End Region

#Region " Funzioni "

    ''' <summary>
    ''' Exact equality on the three components.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

      If (obj Is Nothing) Then Return False
      If Not (TypeOf obj Is RisSpostamenti) Then Return False

      Dim o As RisSpostamenti = DirectCast(obj, RisSpostamenti)

      If (m_v <> o.m_v) Then Return False
      If (m_u <> o.m_u) Then Return False
      If (m_r <> o.m_r) Then Return False

      Return True

    End Function

#End Region

#Region " Implementazione ICloneable "

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' All fields are doubles, so the memberwise copy is independent.
    ''' </summary>
    Public Function Clone() As RisSpostamenti
      Return DirectCast(MyBase.MemberwiseClone(), RisSpostamenti)
    End Function

#End Region

#Region " Implementazione IXmlConvertibile "

    ''' <summary>
    ''' Writes v, u and r as attributes, version 1.0.
    ''' </summary>
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      wrt.WriteStartElement("ModPaliElas_RisSpostamenti", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      wrt.WriteAttributeString("v", ns_uri, Xml.XmlConvert.ToString(m_v))
      wrt.WriteAttributeString("u", ns_uri, Xml.XmlConvert.ToString(m_u))
      wrt.WriteAttributeString("r", ns_uri, Xml.XmlConvert.ToString(m_r))

      wrt.WriteEndElement()

    End Sub

    Private Sub IConvXml_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' Same element and version checks as the other part readers; missing components keep their
    ''' current values.
    ''' </summary>
    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

      ' Controllo nome elemento
      If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElas_RisSpostamenti") Then Throw New ErrXmlConvNomeElementoException("ModPaliElas_RisSpostamenti", rdr.LocalName())

      ' Lettura attributi
      If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModPaliElas_RisSpostamenti", "versione")

      ' Gestione versione 1.0
      If (rdr.Value = "1.0") Then

        ' Ciclo lettura attributi
        Do
          Select Case rdr.LocalName()
            Case "v" : m_v = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "u" : m_u = Xml.XmlConvert.ToDouble(rdr.Value())
            Case "r" : m_r = Xml.XmlConvert.ToDouble(rdr.Value())
          End Select
        Loop While (rdr.MoveToNextAttribute())

      Else
        Throw New ErrXmlConvVersioneException("ModPaliElas_RisSpostamenti", rdr.Value())
      End If

      ' Skip leaves the reader after this element, so the caller's loop continues with the next
      ' sibling.
      rdr.Skip()

    End Sub

    Private Sub IConvXml_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      ConvertiDaXml(rdr, ns_uri)

    End Sub

    ''' <summary>
    ''' Same prefixing rule as the other NomeElementoXml functions, for this element name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModPaliElas_RisSpostamenti"
      Else
        Return ns_prefix & ":ModPaliElas_RisSpostamenti"
      End If

    End Function

#End Region

  End Class

#End Region


End Class
