' Supplies the drawing, report, clone, XML and equality behaviour of ModCedoGran, and defines
' three nested data types: a single-layer soil with a water table, a rectangular or circular
' foundation, and a list of load conditions. EseguiDisegno stacks one panel per active calculation
' method, moving the vertical origin zo downward after each panel so later methods sit below
' earlier ones. Clone deep-copies the three held objects and then reconnects the copied results
' object to the copied data and options. XML reading dispatches on the "versione" attribute, while
' writing always uses the version 2 format. ModTerrenoFond pushes its values into a GeoStrPiana2d,
' ModFondazione derives geometry from shape and dimensions, and ModSollecitazioni keeps three
' parallel arrays in step.
Imports MideVan.Norme.Geotecnica

Imports System.Xml

Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello
    '
    '
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        ' Styles are created before any branch, so they exist both for the placeholder message and
        ' for the method panels.
        Me.CreaStiliDisegno(dis, ind)
        ' With no active method, a single centred message at the origin replaces the whole drawing
        ' and the method panels are skipped.
        If (m_d.NumeroMetodiAttivi() <= 0) Then
            dis.Stili.AttivaStileTesto("Predefinito")
            CType(dis, ICadBlocco).AggiungiTesto(G2dPunto.Zero, "Nessun metodo di calcolo selezionato.", 0.0R, G2d.Allineamento.Centrato, String.Empty, System.Drawing.Color.Black)
            Return
        End If
        '
        Dim ced As Double
        ' zo is the vertical origin of the panel being drawn. It starts at 0 and only decreases,
        ' so each active method's panel is placed below the previous one.
        Dim zo As Double
        Dim isol As Integer
        Dim zmx As Double
        ' zmx is the larger of the stratigraphy's ZMax and Zmin + 1.7·Altezza. With the foundation
        ' defaults (Zmin -150, Altezza 60) the second term is -150 + 102 = -48, so a ZMax of -200
        ' gives zmx = -48.
        zmx = m_d.Stratigrafia.ZMax()
        zmx = System.Math.Max(zmx, m_d.Fondazione.Zmin + 1.7R * m_d.Fondazione.Altezza)
        zo = 0.0R
        '
        If (m_d(ModMetodo.BurlandBurbidge)) Then
            If (String.IsNullOrEmpty(m_r.ErroreBur)) Then
                ' isol defaults to -1. It takes a real load index only when the drawing
                ' indications are of the ModCedoGran-specific type.
                isol = -1
                If (TypeOf ind Is ModCedoGranIndicazioniDisegno) Then
                    Dim indc As ModCedoGranIndicazioniDisegno = ind
                    isol = indc.IndiceSollecitazione
                End If
                ' When no load index was supplied, CedimentoImmMax is called with isol and ced for
                ' this method. The drawing calls and the m_r(isol) lookup below use isol as it
                ' stands after this call.
                If (isol < 0) Then
                    m_r.CedimentoImmMax(ModMetodo.BurlandBurbidge, isol, ced)
                End If
                ' Terrain, foundation, test and texts all receive the same method, isol and zo, so
                ' the four layers line up inside one panel. Only the foundation and text calls
                ' also get ind.
                Me.DisegnaTerreno(dis, ModMetodo.BurlandBurbidge, isol, zo)
                Me.DisegnaFond(dis, ind, ModMetodo.BurlandBurbidge, isol, zo)
                Me.DisegnaProva(dis, ModMetodo.BurlandBurbidge, isol, zo)
                Me.DisegnaTesti(dis, ind, ModMetodo.BurlandBurbidge, isol, zo)
                ' zo drops by the foundation height plus zmx - (Zmin - RBurZi). For example, with
                ' Altezza 60, zmx -48, Zmin -150 and RBurZi 200: Zmin - RBurZi = -350, -48 + 350 =
                ' 302, so zo goes from 0 to -362.
                zo -= m_d.Fondazione.Altezza
                zo -= zmx - (m_d.Fondazione.Zmin - m_r(isol).RBurZi)
            Else
                ' When the method reports an error, a message panel takes its place. zo then drops
                ' by twice the foundation height (120 with Altezza 60) so the next method still
                ' gets its own space.
                Me.DisegnaErrore(dis, ModMetodo.BurlandBurbidge, zo)
                zo -= 2.0R * m_d.Fondazione.Altezza
            End If
        End If
        '
        If (m_d(ModMetodo.Schmertmann)) Then
            If (String.IsNullOrEmpty(m_r.ErroreSch)) Then
                isol = -1
                If (TypeOf ind Is ModCedoGranIndicazioniDisegno) Then
                    Dim indc As ModCedoGranIndicazioniDisegno = ind
                    isol = indc.IndiceSollecitazione
                End If
                If (isol < 0) Then
                    m_r.CedimentoImmMax(ModMetodo.Schmertmann, isol, ced)
                End If
                Me.DisegnaTerreno(dis, ModMetodo.Schmertmann, isol, zo)
                Me.DisegnaFond(dis, ind, ModMetodo.Schmertmann, isol, zo)
                Me.DisegnaProva(dis, ModMetodo.Schmertmann, isol, zo)
                Me.DisegnaTesti(dis, ind, ModMetodo.Schmertmann, isol, zo)
                zo -= m_d.Fondazione.Altezza
                ' Same spacing rule as above, but the Schmertmann depth comes from RSchZiNul.
                zo -= zmx - (m_d.Fondazione.Zmin - m_r(isol).RSchZiNul)
            Else
                Me.DisegnaErrore(dis, ModMetodo.Schmertmann, zo)
                zo -= 2.0R * m_d.Fondazione.Altezza
            End If
        End If
        '
        If (m_d(ModMetodo.BerardiLancellotta)) Then
            If (String.IsNullOrEmpty(m_r.ErroreBer)) Then
                isol = -1
                If (TypeOf ind Is ModCedoGranIndicazioniDisegno) Then
                    Dim indc As ModCedoGranIndicazioniDisegno = ind
                    isol = indc.IndiceSollecitazione
                End If
                If (isol < 0) Then
                    m_r.CedimentoImmMax(ModMetodo.BerardiLancellotta, isol, ced)
                End If
                Me.DisegnaTerreno(dis, ModMetodo.BerardiLancellotta, isol, zo)
                Me.DisegnaFond(dis, ind, ModMetodo.BerardiLancellotta, isol, zo)
                Me.DisegnaProva(dis, ModMetodo.BerardiLancellotta, isol, zo)
                Me.DisegnaTesti(dis, ind, ModMetodo.BerardiLancellotta, isol, zo)
                zo -= m_d.Fondazione.Altezza
                ' Same spacing rule, with the Berardi-Lancellotta depth RBerZi.
                zo -= zmx - (m_d.Fondazione.Zmin - m_r(isol).RBerZi)
            Else
                Me.DisegnaErrore(dis, ModMetodo.BerardiLancellotta, zo)
                zo -= 2.0R * m_d.Fondazione.Altezza
            End If
        End If
    End Sub
    '
    Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        Dim par As RelEParagrafo
        Dim tit As RelETitolo
        ' When a description is set, the level-1 title appends it in parentheses.
        If (String.IsNullOrEmpty(MyBase.Descrizione)) Then
            tit = New RelETitolo("Valutazione dei cedimenti di una fondazione superficiale.", 1, rel)
        Else
            tit = New RelETitolo("Valutazione dei cedimenti di una fondazione superficiale (" & MyBase.Descrizione & ").", 1, rel)
        End If
        ' The title is built before this check, so a report with no active methods still has its
        ' heading, followed by a red notice instead of the introduction and results.
        If (m_d.NumeroMetodiAttivi() <= 0) Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Nessun metodo di calcolo selezionato.", New RelStileTes(System.Drawing.Color.Red))
            Return
        End If
        ' The introduction is written before the results, and both receive the same report and
        ' indications.
        Me.RelazioneIntro(rel, ind)
        Me.RelazioneRisultati(rel, ind)
    End Sub
    '
    Public Overrides Function Clone() As ModModello
        ' MemberwiseClone copies only references to m_d, m_o and m_r. The next three lines replace
        ' each of them with its own Clone result.
        Dim cl As ModCedoGran = Me.MemberwiseClone()
        cl.m_d = m_d.Clone()
        cl.m_o = m_o.Clone()
        cl.m_r = m_r.Clone()
        ' The copy's results are pointed at the copy's data and options, rather than at the
        ' objects the cloned m_r carried over from the original.
        cl.m_r.Dati = cl.m_d
        cl.m_r.Opzioni = cl.m_o
        Return cl
    End Function
    '
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Writing always produces the version 2 layout, whatever version was read.
        Me.ConvertiInXmlV2(wrt, ns_uri, c)
    End Sub
    '
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' The reader must be on a ModCedoGran element whose first attribute is "versione".
        ' Otherwise a naming or missing-attribute exception is thrown before any field is read.
        If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGran") Then : Throw New ErrXmlConvNomeElementoException("ModCedoGran", rdr.LocalName)
        ElseIf Not (rdr.MoveToFirstAttribute()) OrElse rdr.LocalName <> "versione" Then : Throw New ErrXmlConvAttributoMancanteException("ModCedoGran", "versione")
        End If
        ' Version 1.0 is read without the fields argument, so c.Reimposta() is called afterwards.
        ' Version 2.0 passes c to its reader. Any other version throws.
        Select Case (rdr.Value)
            Case "1.0"
                Me.ConvertiDaXmlV1(rdr, ns_uri)
                c.Reimposta()
            Case "2.0"
                Me.ConvertiDaXmlV2(rdr, ns_uri, c)
            Case Else
                Throw New ErrXmlConvVersioneException("ModCedoGran", rdr.Value)
        End Select
    End Sub
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base equality is checked first. The held objects are then compared with Object.Equals,
        ' which treats two Nothing values as equal and a single Nothing as unequal.
        If Not (MyBase.Equals(obj)) Then : Return False
        ElseIf (obj Is Nothing) Then : Return False
        ElseIf Not (TypeOf obj Is ModCedoGran) Then : Return False
        End If
        Dim el As ModCedoGran
        el = obj
        '
        If Not (Object.Equals(Me.m_d, el.m_d)) Then : Return False
        End If
        If Not (Object.Equals(Me.m_o, el.m_o)) Then : Return False
        End If
        If Not (Object.Equals(Me.m_r, el.m_r)) Then : Return False
        End If
        '
        Return True
    End Function
    '
    <Serializable()> _
    Friend Class ModTerrenoFond
        Implements ICloneable
        Implements IXmlConvertibile
        '
        Private m_z0 As Double
        ''' <summary>
        ''' The defaults for Gd, Gt and FaldaGw are set in the constructor.
        ''' </summary>
        Private m_gd As Double
        Private m_gt As Double
        Private m_ocr As Double
        '
        Private m_fa As Boolean
        Private m_fz As Double
        Private m_fg As Double
        '
        Friend Sub New()
            ' Defaults: layer top at 0, Gd 0.00185, Gt 0.00195, OCR 1, and the water table off at
            ' level 0 with Gw 0.000981.
            m_z0 = 0.0R
            m_gd = 0.00185R
            m_gt = 0.00195R
            m_ocr = 1.0R
            '
            m_fa = False
            m_fz = 0.0R
            m_fg = 0.000981R
        End Sub
        '
        Friend Property z0() As Double
            Get
                Return m_z0
            End Get
            Set(ByVal Value As Double)
                m_z0 = Value
            End Set
        End Property
        '
        Friend Property Gd() As Double
            Get
                Return m_gd
            End Get
            Set(ByVal Value As Double)
                m_gd = Value
            End Set
        End Property
        '
        Friend Property Gt() As Double
            Get
                Return m_gt
            End Get
            Set(ByVal Value As Double)
                m_gt = Value
            End Set
        End Property
        '
        Friend Property OCR() As Double
            Get
                Return m_ocr
            End Get
            Set(ByVal Value As Double)
                m_ocr = Value
            End Set
        End Property
        '
        Friend Property FaldaAttiva() As Boolean
            Get
                Return m_fa
            End Get
            Set(ByVal Value As Boolean)
                m_fa = Value
            End Set
        End Property
        '
        Friend Property FaldaQuota() As Double
            Get
                Return m_fz
            End Get
            Set(ByVal Value As Double)
                m_fz = Value
            End Set
        End Property
        '
        Friend Property FaldaGw() As Double
            Get
                Return m_fg
            End Get
            Set(ByVal Value As Double)
                m_fg = Value
            End Set
        End Property
        '
        Friend Sub CopiaDatiInStr(ByVal st As GeoStrPiana2d)
            ' Overwrites st with exactly one layer and one water table. The counts are set before
            ' Strato(0) and Falda(0) are accessed, so index 0 exists.
            Dim fa As GeoFalda2d
            '
            st.StrNumero = 1
            st.Strato(0).z0 = m_z0
            ' The single layer is given a thickness of 1000.
            st.HUltimo = 1000.0R
            '
            st.Strato(0).Terra.GdDef = True
            st.Strato(0).Terra.Gd = m_gd
            st.Strato(0).Terra.GtDef = True
            st.Strato(0).Terra.Gt = m_gt
            st.Strato(0).Terra.OCRDef = True
            st.Strato(0).Terra.OCR = m_ocr
            '
            st.FalNumero = 1
            fa = st.Falda(0)
            fa.Attiva = m_fa
            fa.z0 = m_fz
            ' The water table's lower level comes from st.StrZ1(0), which is queried after the
            ' layer's z0 and HUltimo have been written.
            fa.z1 = st.StrZ1(0)
            '
            fa.Fluido.GwDef = True
            fa.Fluido.Gw = m_fg
        End Sub
        '
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' All seven fields are compared with exact equality, so values that differ only by
            ' rounding make the objects unequal.
            If (obj Is Nothing) Then : Return False
            ElseIf Not (TypeOf obj Is ModTerrenoFond) Then : Return False
            End If
            Dim el As ModTerrenoFond
            el = obj
            '
            If (Me.m_z0 <> el.m_z0) Then : Return False
            End If
            If (Me.m_gd <> el.m_gd) Then : Return False
            End If
            If (Me.m_gt <> el.m_gt) Then : Return False
            End If
            If (Me.m_ocr <> el.m_ocr) Then : Return False
            End If
            If (Me.m_fa <> el.m_fa) Then : Return False
            End If
            If (Me.m_fz <> el.m_fz) Then : Return False
            End If
            If (Me.m_fg <> el.m_fg) Then : Return False
            End If
            '
            Return True
        End Function
        '
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone()
        End Function
        Public Function Clone() As ModTerrenoFond
            ' MemberwiseClone gives a full copy here because every field is a Double or a Boolean.
            Return Me.MemberwiseClone()
        End Function
        '
        Friend Shadows Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' Writes one empty element with version 1.0 and seven attributes. XmlConvert formats
            ' the numbers independently of culture.
            wrt.WriteStartElement("ModCedoGran_ModTerrenoFond", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
            wrt.WriteAttributeString("gd", ns_uri, XmlConvert.ToString(m_gd))
            wrt.WriteAttributeString("gt", ns_uri, XmlConvert.ToString(m_gt))
            wrt.WriteAttributeString("ocr", ns_uri, XmlConvert.ToString(m_ocr))
            wrt.WriteAttributeString("fa", ns_uri, XmlConvert.ToString(m_fa))
            wrt.WriteAttributeString("fz", ns_uri, XmlConvert.ToString(m_fz))
            wrt.WriteAttributeString("fg", ns_uri, XmlConvert.ToString(m_fg))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        '
        Friend Shadows Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' After the name and version checks, the remaining attributes may come in any order.
            ' Unknown names are ignored, and a missing attribute leaves its field at its current
            ' value.
            If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGran_ModTerrenoFond") Then : Throw New ErrXmlConvNomeElementoException("ModCedoGran_ModTerrenoFond", rdr.LocalName)
            ElseIf Not (rdr.MoveToFirstAttribute()) OrElse rdr.LocalName <> "versione" Then : Throw New ErrXmlConvAttributoMancanteException("ModCedoGran_ModTerrenoFond", "versione")
            ElseIf (rdr.Value <> "1.0") Then : Throw New ErrXmlConvVersioneException("ModCedoGran_ModTerrenoFond", rdr.Value)
            End If
            While (rdr.MoveToNextAttribute = True)
                Select Case (rdr.LocalName)
                    Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
                    Case "gd" : m_gd = XmlConvert.ToDouble(rdr.Value)
                    Case "gt" : m_gt = XmlConvert.ToDouble(rdr.Value)
                    Case "ocr" : m_ocr = XmlConvert.ToDouble(rdr.Value)
                    Case "fa" : m_fa = XmlConvert.ToBoolean(rdr.Value)
                    Case "fz" : m_fz = XmlConvert.ToDouble(rdr.Value)
                    Case "fg" : m_fg = XmlConvert.ToDouble(rdr.Value)
                End Select
            End While
            ' Skip moves the reader past this element so the caller continues with the next node.
            rdr.Skip()
        End Sub
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub
        '
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With prefix "p" the result is "p:ModCedoGran_ModTerrenoFond". A null or empty prefix
            ' gives the bare name.
            If (String.IsNullOrEmpty(ns_prefix)) Then : Return "ModCedoGran_ModTerrenoFond"
            Else : Return ns_prefix & ":ModCedoGran_ModTerrenoFond"
            End If
        End Function
        '
    End Class
    '
    <Serializable()> _
    Friend Class ModFondazione
        Implements ICloneable
        Implements IXmlConvertibile
        '
        Private m_x0 As Double
        ''' <summary>
        ''' The width and length apply to the rectangle, the diameter to the circle, and m_h to both
        ''' shapes.
        ''' </summary>
        Private m_z0 As Double
        Private m_fo As G2d.Forma
        '
        Private m_bx As Double
        Private m_ly As Double
        Private m_d As Double
        Private m_h As Double
        '
        Friend Sub New()
            ' Defaults: centred at x 0, bottom at -150, a 400 x 400 rectangle, a diameter of 450
            ' kept for the circle shape, and a height of 60.
            m_x0 = 0.0R
            m_z0 = -150.0R
            m_fo = G2d.Forma.Rettangolo
            m_bx = 400.0R
            m_ly = 400.0R
            m_d = 450.0R
            m_h = 60.0R
        End Sub
        '
        Friend Property X0() As Double
            Get
                Return m_x0
            End Get
            Set(ByVal Value As Double)
                m_x0 = Value
            End Set
        End Property
        '
        Friend Property Z0() As Double
            Get
                Return m_z0
            End Get
            Set(ByVal Value As Double)
                m_z0 = Value
            End Set
        End Property
        '
        Friend Property Forma() As G2d.Forma
            Get
                Return m_fo
            End Get
            Set(ByVal Value As G2d.Forma)
                m_fo = Value
            End Set
        End Property
        '
        Friend Property RetBase() As Double
            Get
                Return m_bx
            End Get
            Set(ByVal Value As Double)
                m_bx = Value
            End Set
        End Property
        '
        Friend Property RetLunghezza() As Double
            Get
                Return m_ly
            End Get
            Set(ByVal Value As Double)
                m_ly = Value
            End Set
        End Property
        '
        Friend Property CerDiametro() As Double
            Get
                Return m_d
            End Get
            Set(ByVal Value As Double)
                m_d = Value
            End Set
        End Property
        '
        Friend ReadOnly Property Base() As Double
            Get
                ' Returns the width for a rectangle and the diameter for a circle. Any other shape
                ' gives 0.
                Select Case (m_fo)
                    Case G2d.Forma.Rettangolo : Return m_bx
                    Case G2d.Forma.Cerchio : Return m_d
                    Case Else : Return 0.0R
                End Select
            End Get
        End Property
        Friend Property Altezza() As Double
            Get
                Return m_h
            End Get
            Set(ByVal Value As Double)
                m_h = Value
            End Set
        End Property
        '
        Friend ReadOnly Property XMin() As Double
            Get
                ' The section is centred on m_x0. With x0 0 and width 400, XMin is -200 and XMax
                ' is 200. Other shapes give 0 for both.
                Select Case (m_fo)
                    Case G2d.Forma.Rettangolo : Return (m_x0 - 0.5R * m_bx)
                    Case G2d.Forma.Cerchio : Return (m_x0 - 0.5R * m_d)
                    Case Else : Return (0.0R)
                End Select
            End Get
        End Property
        Friend ReadOnly Property XMax() As Double
            Get
                Select Case (m_fo)
                    Case G2d.Forma.Rettangolo : Return (m_x0 + 0.5R * m_bx)
                    Case G2d.Forma.Cerchio : Return (m_x0 + 0.5R * m_d)
                    Case Else : Return (0.0R)
                End Select
            End Get
        End Property
        ''' <summary>
        ''' z0 is the bottom face and Zmax the top face. With the defaults, Zmax is -150 + 60 = -90.
        ''' </summary>
        Friend ReadOnly Property Zmin() As Double
            Get
                Return m_z0
            End Get
        End Property
        Friend ReadOnly Property Zmax() As Double
            Get
                Return (m_z0 + Me.Altezza)
            End Get
        End Property
        '
        Friend Function PuntoSuperioreDestro() As G2dPunto
            ' The corner points describe the vertical x-z section. Any shape other than rectangle
            ' or circle collapses every corner to the origin.
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (New G2dPunto(m_x0 + 0.5R * m_bx, m_z0 + Me.Altezza))
                Case G2d.Forma.Cerchio : Return (New G2dPunto(m_x0 + 0.5R * m_d, m_z0 + Me.Altezza))
                Case Else : Return (G2dPunto.Zero)
            End Select
        End Function
        Friend Function PuntoSuperioreSinistro() As G2dPunto
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (New G2dPunto(m_x0 - 0.5R * m_bx, m_z0 + Me.Altezza))
                Case G2d.Forma.Cerchio : Return (New G2dPunto(m_x0 - 0.5R * m_d, m_z0 + Me.Altezza))
                Case Else : Return (G2dPunto.Zero)
            End Select
        End Function
        Friend Function PuntoInferioreDestro() As G2dPunto
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (New G2dPunto(m_x0 + 0.5R * m_bx, m_z0))
                Case G2d.Forma.Cerchio : Return (New G2dPunto(m_x0 + 0.5R * m_d, m_z0))
                Case Else : Return (G2dPunto.Zero)
            End Select
        End Function
        Friend Function PuntoInferioreSinistro() As G2dPunto
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (New G2dPunto(m_x0 - 0.5R * m_bx, m_z0))
                Case G2d.Forma.Cerchio : Return (New G2dPunto(m_x0 - 0.5R * m_d, m_z0))
                Case Else : Return (G2dPunto.Zero)
            End Select
        End Function
        '
        Friend Function PuntoMedioBaseSup() As G2dPunto
            ' This is the midpoint of the top edge. With the defaults it is (0, -90).
            Return G2d.PuntoMedio(Me.PuntoSuperioreSinistro, Me.PuntoSuperioreDestro, 0.5R)
        End Function
        Friend Function PuntoMedioBaseInf() As G2dPunto
            ' This is the midpoint of the bottom edge, e.g. (0, -150) with the defaults.
            ' ModSollecitazioni.PuntoApplicazione returns this point.
            Return G2d.PuntoMedio(Me.PuntoInferioreSinistro, Me.PuntoInferioreDestro, 0.5R)
        End Function
        '
        Friend Function BaseEquivalente() As Double
            ' A circle is replaced by the square of equal area. With d 450 the area is 202500·π/4
            ' ≈ 159043, so the side is about 398.8.
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (m_bx)
                Case G2d.Forma.Cerchio : Return (System.Math.Sqrt(m_d * m_d * Math.PI / 4.0R))
                Case Else : Return (0.0R)
            End Select
        End Function
        Friend Function LunghezzaEquivalente() As Double
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (m_ly)
                ' Length and base of a circle are the same equal-area side, so the circle is
                ' treated as a square.
                Case G2d.Forma.Cerchio : Return (System.Math.Sqrt(m_d * m_d * Math.PI / 4.0R))
                Case Else : Return (0.0R)
            End Select
        End Function
        '
        Friend Function Vertici() As G2dPoligono
            ' The vertices run top-right, top-left, bottom-left, bottom-right, which is
            ' counter-clockwise with x to the right and z upward.
            Dim vv As G2dPoligono
            vv = New G2dPoligono(4)
            vv.Vertice(0) = Me.PuntoSuperioreDestro
            vv.Vertice(1) = Me.PuntoSuperioreSinistro
            vv.Vertice(2) = Me.PuntoInferioreSinistro
            vv.Vertice(3) = Me.PuntoInferioreDestro
            '
            Return vv
        End Function
        ''' <summary>
        ''' The centroid is taken from the four-vertex section, so it depends only on the shape's
        ''' width in x and on the height.
        ''' </summary>
        Friend Function Baricentro() As G2dPunto
            Dim vv As G2dPoligono
            vv = Me.Vertici
            Return (vv.Baricentro)
        End Function
        ''' <summary>
        ''' This is the plan area: width times length, or π·d²/4. The default rectangle gives
        ''' 160000.
        ''' </summary>
        Friend Function AreaBase() As Double
            Select Case (m_fo)
                Case G2d.Forma.Rettangolo : Return (m_bx * m_ly)
                Case G2d.Forma.Cerchio : Return (m_d * m_d * Math.PI / 4.0R)
                Case Else : Return (0.0R)
            End Select
        End Function
        '
        Friend Function CaricoUnitario(ByVal N As Double) As Double
            ' Divides the load by the plan area. The default load of 400000 on 160000 gives 2.5.
            ' For a shape with area 0 the Double division gives infinity, or NaN when N is also 0,
            ' instead of throwing.
            Return (N / Me.AreaBase)
        End Function
        '
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Every dimension is compared, including those unused by the current shape. Two
            ' circles that differ only in m_bx are therefore unequal.
            If (obj Is Nothing) Then : Return False
            ElseIf Not (TypeOf obj Is ModFondazione) Then : Return False
            End If
            Dim el As ModFondazione
            el = obj
            '
            If (Me.m_x0 <> el.m_x0) Then : Return False
            End If
            If (Me.m_z0 <> el.m_z0) Then : Return False
            End If
            If (Me.m_fo <> el.m_fo) Then : Return False
            End If
            '
            If (Me.m_bx <> el.m_bx) Then : Return False
            End If
            If (Me.m_ly <> el.m_ly) Then : Return False
            End If
            If (Me.m_d <> el.m_d) Then : Return False
            End If
            If (Me.m_h <> el.m_h) Then : Return False
            End If
            '
            Return True
        End Function
        '
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone()
        End Function
        Public Function Clone() As ModFondazione
            ' A shallow copy is complete here because the fields are Doubles and an enum.
            Return Me.MemberwiseClone()
        End Function
        '
        Friend Shadows Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("ModCedoGran_ModFondazione", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
            wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
            ' The shape is stored as its integer enum value.
            wrt.WriteAttributeString("fo", ns_uri, XmlConvert.ToString(CInt(m_fo)))
            wrt.WriteAttributeString("bx", ns_uri, XmlConvert.ToString(m_bx))
            wrt.WriteAttributeString("ly", ns_uri, XmlConvert.ToString(m_ly))
            wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))
            wrt.WriteAttributeString("h", ns_uri, XmlConvert.ToString(m_h))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        '
        Friend Shadows Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGran_ModFondazione") Then : Throw New ErrXmlConvNomeElementoException("ModCedoGran_ModFondazione", rdr.LocalName)
            ElseIf Not (rdr.MoveToFirstAttribute()) OrElse rdr.LocalName <> "versione" Then : Throw New ErrXmlConvAttributoMancanteException("ModCedoGran_ModFondazione", "versione")
            ElseIf (rdr.Value <> "1.0") Then : Throw New ErrXmlConvVersioneException("ModCedoGran_ModFondazione", rdr.Value)
            End If
            ' Shape and height are reset before the attributes are read, so an element without
            ' "fo" or "h" loads as a rectangle 60 high. Other missing attributes keep their
            ' current values.
            m_fo = G2d.Forma.Rettangolo
            m_h = 60.0
            While (rdr.MoveToNextAttribute() = True)
                Select Case (rdr.LocalName)
                    Case "x0" : m_x0 = XmlConvert.ToDouble(rdr.Value)
                    Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
                    ' Any integer is accepted by the enum cast. An unlisted value makes the
                    ' geometry members fall into their Case Else branches and return zeros.
                    Case "fo" : m_fo = CType(XmlConvert.ToInt32(rdr.Value), G2d.Forma)
                    Case "bx" : m_bx = XmlConvert.ToDouble(rdr.Value)
                    Case "ly" : m_ly = XmlConvert.ToDouble(rdr.Value)
                    Case "d" : m_d = XmlConvert.ToDouble(rdr.Value)
                    Case "h" : m_h = XmlConvert.ToDouble(rdr.Value)
                End Select
            End While
            rdr.Skip()
        End Sub
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub
        '
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If (String.IsNullOrEmpty(ns_prefix)) Then : Return "ModCedoGran_ModFondazione"
            Else : Return ns_prefix & ":ModCedoGran_ModFondazione"
            End If
        End Function
        '
    End Class
    '
    <Serializable()> _
    Partial Friend Class ModSollecitazioni
        Implements ICloneable
        Implements IXmlConvertibile
        '
        Private m_sfd As SdaVetInteri
        ''' <summary>
        ''' The three arrays run in parallel: name, load value and duration (stored as an integer)
        ''' share the same index for each load condition.
        ''' </summary>
        Private m_sfn As SDaVetDouble
        Private m_ncc As SDaVetStringhe
        '
        Friend Sub New()
            ' The name array is created before GeneraNome is called, because that method looks up
            ' the existing names. The result is one condition with a long duration and a load of
            ' 400000.
            m_ncc = New SDaVetStringhe(1)
            m_ncc(0) = Me.GeneraNome()
            '
            m_sfd = New SdaVetInteri(1)
            m_sfd(0) = DurataCarico.Lunga
            '
            m_sfn = New SDaVetDouble(1)
            m_sfn(0) = 400000.0R
        End Sub
        '
        Friend Property Numero() As Integer
            Get
                ' The count is read from the load array. Setting it resizes all three arrays
                ' together so they keep the same length.
                Return m_sfn.Numero
            End Get
            Set(ByVal Value As Integer)
                m_sfd.Numero = Value
                m_sfn.Numero = Value
                m_ncc.Numero = Value
            End Set
        End Property
        Default Friend Property Nome(ByVal i As Integer) As String
            Get
                Return m_ncc(i)
            End Get
            Set(ByVal Value As String)
                m_ncc(i) = Value
            End Set
        End Property
        Friend Property N(ByVal i As Integer) As Double
            Get
                Return m_sfn(i)
            End Get
            Set(ByVal Value As Double)
                m_sfn(i) = Value
            End Set
        End Property
        Friend Property Durata(ByVal i As Integer) As DurataCarico
            Get
                ' The duration is stored as an integer and cast back to the enum on read.
                Return (CType(m_sfd(i), DurataCarico))
            End Get
            Set(ByVal Value As DurataCarico)
                m_sfd(i) = Value
            End Set
        End Property
        '
        Friend Sub Aggiungi(ByVal nor As Double)
            ' The name is generated before it is added, so it is checked against the current list.
            ' New conditions always start with a long duration.
            m_ncc.Aggiungi(Me.GeneraNome)
            m_sfn.Aggiungi(nor)
            m_sfd.Aggiungi(DurataCarico.Lunga)
        End Sub
        Friend Sub Elimina(ByVal ind As Integer)
            ' The same index is removed from all three arrays to keep them aligned.
            m_ncc.Elimina(ind)
            m_sfn.Elimina(ind)
            m_sfd.Elimina(ind)
        End Sub
        '
        Private Function GeneraNome() As String
            ' Tries "Cond. 1", "Cond. 2", and so on until a name is not yet in the list. For
            ' example, with "Cond. 1" and "Cond. 3" present it returns "Cond. 2".
            Dim i As Integer
            Dim s As String
            i = 0
            s = "Cond. " & (i + 1).ToString
            While m_ncc.Contiene(s)
                i = i + 1
                s = "Cond. " & (i + 1).ToString
            End While
            Return s
        End Function
        '
        Friend Function PuntoApplicazione(ByVal fon As ModFondazione) As G2dPunto
            ' The load acts at the centre of the foundation's bottom edge, which is (0, -150) for
            ' the default foundation.
            Return (fon.PuntoMedioBaseInf)
        End Function
        '
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' The arrays are compared with Object.Equals, in the order names, loads, durations.
            If (obj Is Nothing) Then : Return False
            ElseIf Not (TypeOf obj Is ModSollecitazioni) Then : Return False
            End If
            Dim el As ModSollecitazioni
            el = obj
            '
            If Not (Object.Equals(Me.m_ncc, el.m_ncc)) Then : Return False
            End If
            If Not (Object.Equals(Me.m_sfn, el.m_sfn)) Then : Return False
            End If
            If Not (Object.Equals(Me.m_sfd, el.m_sfd)) Then : Return False
            End If
            '
            Return True
        End Function
        '
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.Clone()
        End Function
        Public Function Clone() As ModSollecitazioni
            ' After the shallow copy, each array is replaced by its own Clone result instead of
            ' being shared with the original.
            Dim s As ModSollecitazioni = Me.MemberwiseClone()
            s.m_ncc = Me.m_ncc.Clone
            s.m_sfn = Me.m_sfn.Clone
            s.m_sfd = Me.m_sfd.Clone
            '
            Return s
        End Function
        '
        Friend Shadows Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' The element is written with version 2.0, and its child arrays are written in the
            ' order names, loads, durations.
            wrt.WriteStartElement("ModCedoGran_ModSollecitazioni", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "2.0")
            m_ncc.ConvertiInXml(wrt, ns_uri)
            m_sfn.ConvertiInXml(wrt, ns_uri)
            m_sfd.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        '
    End Class
    '
End Class
