' Models a retaining wall's cross-section and its foundation soil for the enclosing ModSpintaMuro
' model. ModMuro rebuilds an eight-vertex polygon from its height, base, ledge and face-slope
' parameters. It then cuts the faces and sections into strips of about dz, producing point loads,
' section points and widths scaled by lsp. ModTerrenoFond holds foundation-soil parameters and
' turns a depth z, measured from the wall's lowest level ZMin, into pore pressure and vertical
' stress using the first water table of a GeoStrPiana2d. ModMuro and ModTerrenoFond clone
' themselves and round-trip through an XML element whose first attribute must be versione 1.0, and
' ModMuro recomputes its vertices after reading.
Option Strict On
Option Explicit On

Imports MideVan.Geo
Imports MideVan.Calcolo
Imports MideVan.Risorse
Imports System.Xml

Partial Public NotInheritable Class ModSpintaMuro
  Inherits ModModello

  Partial Friend Class ModMuro
    Implements ICloneable, IXmlConvertibile

    ''' <summary>
    ''' Valley-side face as a polyline: vertices 1-2-3-4 when the valley ledge exists, otherwise
    ''' only the straight edge 1-4, because CalcolaVertici then places vertices 2 and 3 on that
    ''' edge.
    ''' </summary>
    Friend ReadOnly Property ParamentoValle() As G2dPolilinea
      Get
        Dim pl As New G2dPolilinea
        If m_hs > 0 And m_sv > 0 Then
          pl.Aggiungi(m_v.Vertice(1))
          pl.Aggiungi(m_v.Vertice(2))
          pl.Aggiungi(m_v.Vertice(3))
          pl.Aggiungi(m_v.Vertice(4))
        Else
          pl.Aggiungi(m_v.Vertice(1))
          pl.Aggiungi(m_v.Vertice(4))
        End If
        Return pl
      End Get
    End Property

    ''' <summary>
    ''' Appends load vectors for the mountain side to aspa and returns how many were added. With a
    ''' mountain ledge these are face 0-7 turned by betam plus the ledge's vertical face 6-5 at
    ''' angle 0; otherwise they cover the whole edge 0-5 at betam.
    ''' </summary>
    Friend Function PuntiAzioneSpintaAttiva( _
      ByVal aspa As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      Dim npp As Integer
      If m_hs > 0 And m_sm > 0 Then
        npp = PuntiAzioneTratto( _
          m_v.Vertice(0), m_v.Vertice(7), m_betam, aspa, dz, lsp)
        npp += PuntiAzioneTratto( _
          m_v.Vertice(6), m_v.Vertice(5), 0, aspa, dz, lsp)
      Else
        npp = PuntiAzioneTratto( _
          m_v.Vertice(0), m_v.Vertice(5), m_betam, aspa, dz, lsp)
      End If
      Return npp
    End Function

    ''' <summary>
    ''' Valley-side counterpart of the active case: face 1-2 at 180 - betav and ledge face 3-4 at
    ''' 180, or edge 1-4 alone without a valley ledge, so the vectors face the opposite way.
    ''' </summary>
    Friend Function PuntiAzioneSpintaPassiva( _
      ByVal aspp As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      Dim npp As Integer
      If m_hs > 0 And m_sv > 0 Then
        npp = PuntiAzioneTratto( _
          m_v.Vertice(1), m_v.Vertice(2), 180 - m_betav, aspp, dz, lsp)
        npp += PuntiAzioneTratto( _
          m_v.Vertice(3), m_v.Vertice(4), 180, aspp, dz, lsp)
      Else
        npp = PuntiAzioneTratto( _
          m_v.Vertice(1), m_v.Vertice(4), 180 - m_betav, aspp, dz, lsp)
      End If
      Return npp
    End Function

    ''' <summary>
    ''' Vectors along the top of the mountain ledge, from 7 to 6, at 90 degrees; returns 0 and adds
    ''' nothing when hs or sm is not positive.
    ''' </summary>
    Friend Function PuntiAzionePesoMonte( _
      ByVal aspa As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      If m_hs > 0 And m_sm > 0 Then
        Return PuntiAzioneTratto( _
          m_v.Vertice(7), m_v.Vertice(6), 90, aspa, dz, lsp)
      Else
        Return 0
      End If
    End Function

    ''' <summary>
    ''' Same as PuntiAzionePesoMonte for the valley ledge top, walked from vertex 3 to vertex 2.
    ''' </summary>
    Friend Function PuntiAzionePesoValle( _
      ByVal aspv As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      If m_hs > 0 And m_sv > 0 Then
        Return PuntiAzioneTratto( _
          m_v.Vertice(3), m_v.Vertice(2), 90, aspv, dz, lsp)
      Else
        Return 0
      End If
    End Function

    ''' <summary>
    ''' Base edge 4-5 at -90 degrees, the opposite turn to the ledge-top vectors.
    ''' </summary>
    Friend Function PuntiBaseInferiore( _
      ByVal apbm As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      Return PuntiAzioneTratto( _
        m_v.Vertice(4), m_v.Vertice(5), -90, apbm, dz, lsp)
    End Function

    ''' <summary>
    ''' Cuts the stem into horizontal sections from the top edge 0-1 downward. For each section it
    ''' appends the valley-face point to mep0 and the mountain-face point to mep1, and adds their
    ''' width times lsp to meat. It also adds to psno the downward weight, area times lsp times m_g,
    ''' of the stem above the section, applied at that part's centroid. Returns nz + 1, the number
    ''' of entries added to each list.
    ''' </summary>
    Friend Function PuntiMensolaVerticale( _
      ByVal psno As G2dInsVettApp, _
      ByVal mep0 As G2dInsPunti, ByVal mep1 As G2dInsPunti, ByVal meat As SDaVetDouble, _
      ByVal dz As Double, ByVal lsp As Double) As Integer
      Dim ym As Double
      Dim ys As Double
      ' The stem ends where the first ledge starts: at vertex 7 with a mountain ledge, else at
      ' vertex 2 with only a valley ledge, else at the base vertex 5.
      If m_hs > 0 And (m_sm > 0 Or m_sv > 0) Then
        If m_sm > 0 Then
          ym = m_v.Vertice(0).y : ys = m_v.Vertice(7).y
        Else
          ym = m_v.Vertice(0).y : ys = m_v.Vertice(2).y
        End If
      Else
        ym = m_v.Vertice(0).y : ys = m_v.Vertice(5).y
      End If
      ' With a 250 drop and dz = 50, nz = CInt(5) + 1 = 6, so seven sections are produced at steps
      ' of 250/6, about 41.7.
      Dim nz As Integer = CInt((ym - ys) / dz) + 1
      Dim quad As New G2dQuadrilatero( _
        m_v.Vertice(0), m_v.Vertice(1), m_v.Vertice(1), m_v.Vertice(0))
      For i As Integer = 0 To nz
        Dim dp As Double = ((ym - ys) * i) / nz
        ' The valley face shifts by tan(betav) per unit of depth and the mountain face by
        ' tan(betam), matching how CalcolaVertici leans them.
        quad.Vertice(2) = New G2dPunto( _
          m_v.Vertice(1).x - dp * Math.Tan(m_betav * Math.PI / 180D), ym - dp)
        quad.Vertice(3) = New G2dPunto( _
          m_v.Vertice(0).x + dp * Math.Tan(m_betam * Math.PI / 180D), ym - dp)
        mep0.Aggiungi(quad.Vertice(2))
        mep1.Aggiungi(quad.Vertice(3))
        ' Punto(i) is the point just added only if mep0 and mep1 were empty when the method was
        ' called.
        meat.Aggiungi((mep1.Punto(i).x - mep0.Punto(i).x) * lsp)
        Dim pgv As Double
        Dim pgc As G2dPunto
        ' The first section is the top edge itself, so it carries no weight and is placed at the
        ' edge midpoint.
        If i = 0 Then
          pgv = 0
          pgc = G2d.PuntoMedio(m_v.Vertice(0), m_v.Vertice(1))
        Else
          pgv = quad.Area * lsp * m_g
          pgc = quad.Baricentro
        End If
        psno.Aggiungi(New G2dVettApp(pgc, New G2dVettore(0D, -pgv)))
      Next
      Return nz + 1
    End Function

    ''' <summary>
    ''' Cuts the mountain ledge into vertical sections, starting at its outer face 6-5 and moving
    ''' inward by steps of sm/nz. Each section adds its top point to mep0, its bottom point to mep1,
    ''' its height times lsp to meat, and to psno the weight of the ledge strip between the outer
    ''' face and the section. Returns 0 without a ledge, else nz + 1.
    ''' </summary>
    Friend Function PuntiMensolaMonte( _
      ByVal psno As G2dInsVettApp, _
      ByVal mep0 As G2dInsPunti, ByVal mep1 As G2dInsPunti, ByVal meat As SDaVetDouble, _
      ByVal dz As Double, ByVal lsp As Double) As Integer
      If m_hs <= 0 Or m_sm <= 0 Then Return 0
      ' For example sm = 40 and dz = 25 give CInt(1.6) + 1 = 3, so four sections at 0, 13.3, 26.7
      ' and 40.
      Dim nz As Integer = CInt(m_sm / dz) + 1
      Dim quad As New G2dQuadrilatero( _
        m_v.Vertice(6), m_v.Vertice(6), m_v.Vertice(5), m_v.Vertice(5))
      For i As Integer = 0 To nz
        Dim dp As Double = (m_sm * i) / nz
        ' Minus dp because the ledge runs from vertex 6 toward smaller x, back to vertex 7.
        quad.Vertice(1) = New G2dPunto(m_v.Vertice(6).x - dp, m_v.Vertice(6).y)
        quad.Vertice(2) = New G2dPunto(m_v.Vertice(5).x - dp, m_v.Vertice(5).y)
        mep0.Aggiungi(quad.Vertice(1))
        mep1.Aggiungi(quad.Vertice(2))
        ' Section height, which equals hs for every i because both points move only horizontally.
        meat.Aggiungi((mep0.Punto(i).y - mep1.Punto(i).y) * lsp)
        Dim pgv As Double
        Dim pgc As G2dPunto
        If i = 0 Then
          pgv = 0
          pgc = G2d.PuntoMedio(m_v.Vertice(6), m_v.Vertice(5))
        Else
          pgv = quad.Area * lsp * m_g
          pgc = quad.Baricentro
        End If
        psno.Aggiungi(New G2dVettApp(pgc, New G2dVettore(0D, -pgv)))
      Next
      Return nz + 1
    End Function

    ''' <summary>
    ''' Valley-ledge counterpart of PuntiMensolaMonte: it starts from the outer face 3-4 and moves
    ''' toward larger x, with the same list contents and count.
    ''' </summary>
    Friend Function PuntiMensolaValle( _
      ByVal psno As G2dInsVettApp, _
      ByVal mep0 As G2dInsPunti, ByVal mep1 As G2dInsPunti, ByVal meat As SDaVetDouble, _
      ByVal dz As Double, ByVal lsp As Double) As Integer
      If m_hs <= 0 Or m_sv <= 0 Then Return 0
      Dim nz As Integer = CInt(m_sv / dz) + 1
      Dim quad As New G2dQuadrilatero( _
        m_v.Vertice(3), m_v.Vertice(4), m_v.Vertice(4), m_v.Vertice(3))
      For i As Integer = 0 To nz
        Dim dp As Double = (m_sv * i) / nz
        quad.Vertice(2) = New G2dPunto(m_v.Vertice(4).x + dp, m_v.Vertice(4).y)
        quad.Vertice(3) = New G2dPunto(m_v.Vertice(3).x + dp, m_v.Vertice(3).y)
        mep0.Aggiungi(quad.Vertice(3))
        mep1.Aggiungi(quad.Vertice(2))
        meat.Aggiungi((mep0.Punto(i).y - mep1.Punto(i).y) * lsp)
        Dim pgv As Double
        Dim pgc As G2dPunto
        If i = 0 Then
          pgv = 0
          pgc = G2d.PuntoMedio(m_v.Vertice(3), m_v.Vertice(4))
        Else
          pgv = quad.Area * lsp * m_g
          pgc = quad.Baricentro
        End If
        psno.Aggiungi(New G2dVettApp(pgc, New G2dVettore(0D, -pgv)))
      Next
      Return nz + 1
    End Function

    Friend Function ZMax() As Double
      Return m_v.Vertice(0).y
    End Function

    ''' <summary>
    ''' Base level: vertices 4 and 5 share it, and ModTerrenoFond measures m_hv and m_hfv up from
    ''' it.
    ''' </summary>
    Friend Function ZMin() As Double
      Return m_v.Vertice(5).y
    End Function

    Friend Function PuntoMedioBaseInf() As G2dPunto
      Return G2d.PuntoMedio(m_v.Vertice(4), m_v.Vertice(5))
    End Function

    Friend Function PuntoSuperioreMonte() As G2dPunto
      Return m_v.Vertice(0)
    End Function

    Friend Function PuntoSuperioreValle() As G2dPunto
      Return m_v.Vertice(1)
    End Function

    Friend Function PuntoInferioreValle() As G2dPunto
      Return m_v.Vertice(4)
    End Function

    Friend Function PuntoInferioreMonte() As G2dPunto
      Return m_v.Vertice(5)
    End Function

    Friend Function Area() As Double
      Return m_v.Area()
    End Function

    Friend Function Perimetro() As Double
      Return m_v.Perimetro()
    End Function

    Friend Function Peso(ByVal spes As Double) As Double
      Return Gamma * Area() * spes
    End Function

    Friend Function Baricentro() As G2dPunto
      Return m_v.Baricentro
    End Function

    ''' <summary>
    ''' Rebuilds all eight vertices from the parameters, with vertex 0 (top, mountain side) at p0; x
    ''' decreases toward the valley and y decreases downward. The ring runs 0-1 top, 1-4 valley
    ''' side, 4-5 base, 5-0 mountain side. A missing ledge still yields eight vertices, placed on
    ''' the straight edge, so the fixed indices used elsewhere stay valid. For example, h=300,
    ''' b=200, hs=50, sm=40, sv=30, zero slopes and p0=(0,0) give (0,0), (-130,0), (-130,-250),
    ''' (-160,-250), (-160,-300), (40,-300), (40,-250), (0,-250).
    ''' </summary>
    Private Sub CalcolaVertici(ByVal p0 As G2dPunto)
      Dim tbv As Double
      Dim bs As Double
      tbv = Math.Tan(m_betav * Math.PI / 180)
      bs = CalcolaBaseSup( _
        m_h, m_b, m_hs, m_sm, m_sv, m_betam, m_betav)
      m_v.Imposta(0, p0.x, p0.y)
      m_v.Imposta(1, p0.x - bs, p0.y)
      ' Valley ledge: the face drops h - hs along betav, then the ledge steps out by sv and down
      ' by hs.
      If m_hs > 0 And m_sv > 0 Then
        m_v.Imposta(2, _
          m_v.Vertice(1).x - (m_h - m_hs) * tbv, m_v.Vertice(1).y - (m_h - m_hs))
        m_v.Imposta(3, _
          m_v.Vertice(2).x - m_sv, m_v.Vertice(2).y)
        m_v.Imposta(4, _
          m_v.Vertice(3).x, m_v.Vertice(3).y - m_hs)
      Else
        ' No valley ledge: vertex 4 is set first so that 2 and 3 can sit at the half and
        ' three-quarter points of edge 1-4.
        m_v.Imposta(4, _
          m_v.Vertice(1).x - m_h * tbv, m_v.Vertice(1).y - m_h)
        m_v.Imposta(2, _
          0.5 * (m_v.Vertice(1).x + m_v.Vertice(4).x), _
          0.5 * (m_v.Vertice(1).y + m_v.Vertice(4).y))
        m_v.Imposta(3, _
          0.5 * (m_v.Vertice(2).x + m_v.Vertice(4).x), _
          0.5 * (m_v.Vertice(2).y + m_v.Vertice(4).y))
      End If
      ' The base always spans b from vertex 4, so the top width bs must absorb the ledges and
      ' slopes for the mountain face to close back at vertex 0.
      m_v.Imposta(5, _
        m_v.Vertice(4).x + m_b, m_v.Vertice(4).y)
      If m_hs > 0 And m_sm > 0 Then
        m_v.Imposta(6, _
          m_v.Vertice(5).x, m_v.Vertice(5).y + m_hs)
        m_v.Imposta(7, _
          m_v.Vertice(6).x - m_sm, m_v.Vertice(6).y)
      Else
        ' Without a mountain ledge, 7 is the midpoint of 0-5 and 6 the midpoint of 7-5, three
        ' quarters of the way from 0.
        m_v.Imposta(7, _
          0.5 * (m_v.Vertice(0).x + m_v.Vertice(5).x), _
          0.5 * (m_v.Vertice(0).y + m_v.Vertice(5).y))
        m_v.Imposta(6, _
          0.5 * (m_v.Vertice(7).x + m_v.Vertice(5).x), _
          0.5 * (m_v.Vertice(7).y + m_v.Vertice(5).y))
      End If
    End Sub

    ''' <summary>
    ''' Top width that makes the polygon close. It is b minus the ledge widths, minus each face's
    ''' horizontal offset over its height: h - hs above a ledge and h on a side without one. With
    ''' b=200, sm=40, sv=30, hs=50, h=300 and zero slopes it gives 130.
    ''' </summary>
    Private Shared Function CalcolaBaseSup( _
      ByVal h As Double, ByVal b As Double, _
      ByVal hs As Double, ByVal sm As Double, ByVal sv As Double, _
      ByVal betam As Double, ByVal betav As Double) As Double
      Dim tbv As Double
      Dim tbm As Double
      tbv = Math.Tan(betav * Math.PI / 180)
      tbm = Math.Tan(betam * Math.PI / 180)
      If hs > 0 Then
        If sm > 0 And sv > 0 Then
          Return b - sm - sv - (h - hs) * (tbm + tbv)
        ElseIf sm > 0 Then
          Return b - sm - (h - hs) * tbm - h * tbv
        ElseIf sv > 0 Then
          Return b - sv - (h - hs) * tbv - h * tbm
        Else
          ' hs above zero with no ledge width on either side gives the same width as having no
          ' ledge at all.
          Return b - h * (tbm + tbv)
        End If
      Else
        Return b - h * (tbm + tbv)
      End If
    End Function

    ''' <summary>
    ''' Splits segment v0-v1 into npt equal pieces and appends one vector per piece to aspa, applied
    ''' at that piece's midpoint. Each vector is built with components -1, 0 and lsp times the piece
    ''' length, then turned by ang degrees, so ang sets its direction. Returns npt.
    ''' </summary>
    Private Shared Function PuntiAzioneTratto( _
      ByVal v0 As G2dPunto, ByVal v1 As G2dPunto, ByVal ang As Double, _
      ByVal aspa As G2dInsVettApp, ByVal dz As Double, ByVal lsp As Double) As Integer
      Dim dis As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(v0, v1))
      ' CInt rounds halves to even, so a 250 segment with dz = 100 gives CInt(2.5) = 2 and npt = 3
      ' pieces of about 83.3. The +1 keeps npt at least 1 even for a zero-length segment.
      Dim npt As Integer = CInt(dis / dz) + 1
      For i As Integer = 0 To npt - 1
        Dim p0 As G2dPunto = G2d.PuntoMedio(v0, v1, i / npt)
        Dim p1 As G2dPunto = G2d.PuntoMedio(v0, v1, (i + 1) / npt)
        Dim sp As New G2dVettore(-1, 0, lsp * Math.Sqrt(G2d.DistanzaPuntoPunto2(p0, p1)))
        sp.Ruota(ang * Math.PI / 180)
        aspa.Aggiungi(New G2dVettApp(G2d.PuntoMedio(p0, p1, 0.5), sp))
      Next
      Return npt
    End Function

    ''' <summary>
    ''' Value equality over the ten input parameters. Doubles are compared with &lt;&gt;, so they
    ''' must match exactly, and a NaN in any of them makes two instances unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is ModMuro) Then Return False
      Dim _a As ModMuro = DirectCast(obj, ModMuro)
      If m_h <> _a.m_h Then Return False
      If m_b <> _a.m_b Then Return False
      If m_l <> _a.m_l Then Return False
      If m_sm <> _a.m_sm Then Return false
      If m_sv <> _a.m_sv Then Return false
      If m_hs <> _a.m_hs Then Return false
      If m_betam <> _a.m_betam Then Return false
      If m_betav <> _a.m_betav Then Return false
      If m_g <> _a.m_g Then Return false
      If m_lrp <> _a.m_lrp Then Return false
      'NON CONSIDERO m_v
      Return true
    End Function

    '----------------------------------------------------------------------
    '
    '  ICloneable
    '
    '----------------------------------------------------------------------

    Private Function ICloneable_Clone() As Object _
      Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' MemberwiseClone copies the m_v reference, so it is replaced with the result of m_v.Clone.
    ''' Otherwise CalcolaVertici on either instance would write into a polygon the other one also
    ''' uses.
    ''' </summary>
    Friend Shadows Function Clone() As ModMuro
      Dim _a As ModMuro = DirectCast(MemberwiseClone(), ModMuro)
      _a.m_v = m_v.Clone
      Return _a
    End Function

    '----------------------------------------------------------------------
    '
    '  IXmlConvertibile
    '
    '----------------------------------------------------------------------

    Friend Shadows Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiInXml
      ' Only the input parameters are written and the vertices are not, because ConvertiDaXml
      ' recomputes them.
      wrt.WriteStartElement("ModSpintaMuro_ModMuro", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("h", ns_uri, XmlConvert.ToString(m_h))
      wrt.WriteAttributeString("b", ns_uri, XmlConvert.ToString(m_b))
      wrt.WriteAttributeString("l", ns_uri, XmlConvert.ToString(m_l))
      wrt.WriteAttributeString("sm", ns_uri, XmlConvert.ToString(m_sm))
      wrt.WriteAttributeString("sv", ns_uri, XmlConvert.ToString(m_sv))
      wrt.WriteAttributeString("hs", ns_uri, XmlConvert.ToString(m_hs))
      wrt.WriteAttributeString("betam", ns_uri, XmlConvert.ToString(m_betam))
      wrt.WriteAttributeString("betav", ns_uri, XmlConvert.ToString(m_betav))
      wrt.WriteAttributeString("g", ns_uri, XmlConvert.ToString(m_g))
      wrt.WriteAttributeString("lrp", ns_uri, XmlConvert.ToString(m_lrp))
      wrt.WriteEndElement()
    End Sub

    Friend Shadows Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_ModMuro" Then
        Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_ModMuro", rdr.LocalName)
      End If
      ' versione must be the first attribute; it is rejected in any other position even when
      ' present.
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_ModMuro", "versione")
      End If
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModSpintaMuro_ModMuro", rdr.Value)
      ' The loop starts on versione itself, which no Case matches. Unknown attributes are ignored,
      ' and absent ones leave the values already in the fields.
      Do
        Select Case rdr.LocalName
          Case "h" : m_h = XmlConvert.ToDouble(rdr.Value)
          Case "b" : m_b = XmlConvert.ToDouble(rdr.Value)
          Case "l" : m_l = XmlConvert.ToDouble(rdr.Value)
          Case "sm" : m_sm = XmlConvert.ToDouble(rdr.Value)
          Case "sv" : m_sv = XmlConvert.ToDouble(rdr.Value)
          Case "hs" : m_hs = XmlConvert.ToDouble(rdr.Value)
          Case "betam" : m_betam = XmlConvert.ToDouble(rdr.Value)
          Case "betav" : m_betav = XmlConvert.ToDouble(rdr.Value)
          Case "g" : m_g = XmlConvert.ToDouble(rdr.Value)
          Case "lrp" : m_lrp = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop While rdr.MoveToNextAttribute()
      rdr.Skip()
      ' After every read the vertices are rebuilt with vertex 0 at the origin, whatever position
      ' they had before.
      CalcolaVertici(New G2dPunto(0, 0))
    End Sub

    ''' <summary>
    ''' Element name, prefixed with ns_prefix and a colon when a prefix is given.
    ''' </summary>
    Friend Overloads Shared Function NomeElementoXml( _
      ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModSpintaMuro_ModMuro"
      Else
        Return ns_prefix & ":ModSpintaMuro_ModMuro"
      End If
    End Function

  End Class

  ''' <summary>
  ''' Foundation soil under the wall. Heights m_hv and m_hfv are measured up from the wall's ZMin,
  ''' and the stresses use the first water table of the GeoStrPiana2d passed in.
  ''' </summary>
  <Serializable()> _
  Friend Class ModTerrenoFond
    Implements ICloneable, IXmlConvertibile

    'Fondazione terreno di fondazione
    Private m_fi As Double 'Angolo attrito interno
    Private m_gd As Double 'Peso specifico secco
    Private m_gt As Double 'Peso specifico saturo
    Private m_d As Double 'Rapporto attrito
    Private m_hv As Double 'Altezza valle
    Private m_hfv As Double 'Altezza falda valle
    Private m_cvq As Boolean
    Private m_cvp As Boolean 'Spinta passiva coeff riduttivo
    Private m_cvph As Double 'Altezza oltre la quale Spinta passiva ridotta

    ''' <summary>
    ''' Defaults: m_cvq on, m_cvp off, water height and m_cvph zero.
    ''' </summary>
    Friend Sub New()
      m_fi = 33
      m_gd = 1.85E-3
      m_gt = 1.95E-3
      m_d = 0.75
      m_hv = 100
      m_hfv = 0
      m_cvq = True
      m_cvp = False
      m_cvph = 0
    End Sub

    Friend Property Fi() As Double
      Get
        Return m_fi
      End Get
      Set(ByVal fa As Double)
        m_fi = fa
      End Set
    End Property

    Friend Property Gd() As Double
      Get
        Return m_gd
      End Get
      Set(ByVal val As Double)
        m_gd = val
      End Set
    End Property

    Friend Property Gt() As Double
      Get
        Return m_gt
      End Get
      Set(ByVal val As Double)
        m_gt = val
      End Set
    End Property

    Friend Property RappAttrito() As Double
      Get
        Return m_d
      End Get
      Set(ByVal de As Double)
        m_d = de
      End Set
    End Property

    Friend Property AltezzaValle() As Double
      Get
        Return m_hv
      End Get
      Set(ByVal hv As Double)
        m_hv = hv
      End Set
    End Property

    Friend Property AltezzaFaldaValle() As Double
      Get
        Return m_hfv
      End Get
      Set(ByVal hfv As Double)
        m_hfv = hfv
      End Set
    End Property

    Friend Property AttivaQlim() As Boolean
      Get
        Return m_cvq
      End Get
      Set(ByVal val As Boolean)
        m_cvq = val
      End Set
    End Property

    Friend Property AttivaKp() As Boolean
      Get
        Return m_cvp
      End Get
      Set(ByVal val As Boolean)
        m_cvp = val
      End Set
    End Property

    Friend Property AttivaKpHmax() As Double
      Get
        Return m_cvph
      End Get
      Set(ByVal val As Double)
        m_cvph = val
      End Set
    End Property

    ''' <summary>
    ''' True only when the first water table is active and z lies strictly below ZMin + m_hfv, the
    ''' same test under which TensPressNeut returns a nonzero pressure.
    ''' </summary>
    Friend Function FaldaBagna(ByVal z As Double, _
      ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As Boolean
      If str.Falda(0).Attiva And z < mur.ZMin + m_hfv Then Return True
      Return False
    End Function

    Friend Function TensPressNeut(ByVal z As Double, _
      ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As Double
      Dim u As Double
      If Not str.Falda(0).Attiva Then Return 0
      If z >= mur.ZMin + m_hfv Then
        u = 0
      Else
        ' Hydrostatic pressure below the water level: with ZMin = -300, m_hfv = 100 and z = -350,
        ' u is 150 times Gw.
        u = (mur.ZMin + m_hfv - z) * str.Falda(0).Fluido.Gw
      End If
      Return u
    End Function

    ''' <summary>
    ''' Effective vertical stress at z below the ground surface ZMin + m_hv, zero above it. Without
    ''' water the whole depth uses m_gd. Below the water level ZMin + m_hfv it adds a dry part above
    ''' water and a submerged part using m_gt - Gw. For example, ZMin = -300, m_hv = 100, m_hfv = 40
    ''' and z = -330 give 60 times m_gd plus 70 times (m_gt - Gw).
    ''' </summary>
    Friend Function TensSigma1v0(ByVal x As Double, ByVal z As Double, _
      ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As Double
      Dim s10 As Double
      If z >= mur.ZMin + m_hv Then
        s10 = 0
      ElseIf Not str.Falda(0).Attiva Then
        s10 = (mur.ZMin + m_hv - z) * m_gd
      ElseIf z < mur.ZMin + m_hfv Then
        If m_hv - m_hfv > 0 Then
          s10 = (m_hv - m_hfv) * m_gd _
            + (mur.ZMin + m_hfv - z) * (m_gt - str.Falda(0).Fluido.Gw)
        Else
          ' Water at or above the ground surface: the whole depth is treated as submerged.
          s10 = (mur.ZMin + m_hv - z) * (m_gt - str.Falda(0).Fluido.Gw)
        End If
      Else
        s10 = (mur.ZMin + m_hv - z) * m_gd
      End If
      Return s10
    End Function

    Friend Function TensSigmav0(ByVal x As Double, ByVal z As Double, _
      ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As Double
      ' Total vertical stress, the effective stress plus the pore pressure at the same z.
      Return TensSigma1v0(x, z, mur, str) + TensPressNeut(z, mur, str)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is ModTerrenoFond) Then Return False
      Dim _a As ModTerrenoFond = DirectCast(obj, ModTerrenoFond)
      If m_fi <> _a.m_fi Then Return False
      If m_gd <> _a.m_gd Then Return False
      If m_gt <> _a.m_gt Then Return False
      If m_d <> _a.m_d Then Return False
      If m_hv <> _a.m_hv Then Return false
      If m_hfv <> _a.m_hfv Then Return False
      If m_cvq <> _a.m_cvq Then Return false
      If m_cvp <> _a.m_cvp Then Return False
      If m_cvph <> _a.m_cvph Then Return false
      Return True
    End Function

    '----------------------------------------------------------------------
    '
    '  ICloneable
    '
    '----------------------------------------------------------------------

    Private Function ICloneable_Clone() As Object _
      Implements ICloneable.Clone
      Return Clone()
    End Function

    ''' <summary>
    ''' Every field is a Double or a Boolean, so the shallow copy needs no further work.
    ''' </summary>
    Friend Shadows Function Clone() As ModTerrenoFond
      Return DirectCast(MemberwiseClone(), ModTerrenoFond)
    End Function

    '----------------------------------------------------------------------
    '
    '  IXmlConvertibile
    '
    '----------------------------------------------------------------------

    Friend Shadows Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("ModSpintaMuro_ModTerrenoFond", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("fi", ns_uri, XmlConvert.ToString(m_fi))
      wrt.WriteAttributeString("gd", ns_uri, XmlConvert.ToString(m_gd))
      wrt.WriteAttributeString("gt", ns_uri, XmlConvert.ToString(m_gt))
      wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))
      wrt.WriteAttributeString("hv", ns_uri, XmlConvert.ToString(m_hv))
      wrt.WriteAttributeString("hfv", ns_uri, XmlConvert.ToString(m_hfv))
      wrt.WriteAttributeString("cvq", ns_uri, XmlConvert.ToString(m_cvq))
      wrt.WriteAttributeString("cvp", ns_uri, XmlConvert.ToString(m_cvp))
      wrt.WriteAttributeString("cvph", ns_uri, XmlConvert.ToString(m_cvph))
      wrt.WriteEndElement()
    End Sub

    Friend Shadows Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_ModTerrenoFond" Then
        Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_ModTerrenoFond", rdr.LocalName)
      End If
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_ModTerrenoFond", "versione")
      End If
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModSpintaMuro_ModTerrenoFond", rdr.Value)
      ' Same attribute loop as in ModMuro: versione falls through, unknown names are skipped and
      ' absent ones keep their current values.
      Do
        Select Case rdr.LocalName
          Case "fi" : m_fi = XmlConvert.ToDouble(rdr.Value)
          Case "gd" : m_gd = XmlConvert.ToDouble(rdr.Value)
          Case "gt" : m_gt = XmlConvert.ToDouble(rdr.Value)
          Case "d" : m_d = XmlConvert.ToDouble(rdr.Value)
          Case "hv" : m_hv = XmlConvert.ToDouble(rdr.Value)
          Case "hfv" : m_hfv = XmlConvert.ToDouble(rdr.Value)
          Case "cvq" : m_cvq = XmlConvert.ToBoolean(rdr.Value)
          Case "cvp" : m_cvp = XmlConvert.ToBoolean(rdr.Value)
          Case "cvph" : m_cvph = XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop While rdr.MoveToNextAttribute()
      rdr.Skip()
    End Sub

    Friend Overloads Shared Function NomeElementoXml( _
      ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModSpintaMuro_ModTerrenoFond"
      Else
        Return ns_prefix & ":ModSpintaMuro_ModTerrenoFond"
      End If
    End Function

  End Class

  <Serializable()> _
  Partial Friend Class ModCaricoNas
    Implements ICloneable, IXmlConvertibile

    ' Caratteristiche pianale fondazione

    Friend Sub New()
      ' The instance starts with m_a False, so Attivo reads False until it is set.
      m_a = False
      m_dm = 50
      m_la = 200
      m_q0 = 0.2
      m_q1 = 0.2
    End Sub

    Friend Property Attivo As Boolean
      Get
        Return m_a
      End Get
      Set(ByVal Value As Boolean)
        m_a = Value
      End Set
    End Property

    Friend Property Distanza() As Double
      Get
        Return m_dm
      End Get
      Set(ByVal dm As Double)
        m_dm = dm
      End Set
    End Property

    Friend Property Larghezza() As Double
      Get
        Return m_la
      End Get
      Set(ByVal la As Double)
        m_la = la
      End Set
    End Property

  End Class

End Class
