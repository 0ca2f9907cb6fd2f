' Models a strip foundation with an optional subgrade layer beneath it, the named load cases
' acting on it, and the storage for check results. ModFondazione builds the 2D cross-section from
' a centre abscissa, bottom elevation, width, height, base inclination and subgrade data, and from
' that outline derives self-weight and hydraulic uplift. ModSollecitazioni places each load case
' on the foundation and adds that self-weight and uplift. It then resolves the result into normal
' and shear forces on the inclined base, with the moment taken about the subgrade bottom midpoint.
' Both model classes deep-copy themselves and read and write XML elements, which must carry
' "versione" as their first attribute. RisVerifiche only declares result fields.
Imports System.Xml
Imports [IS].Geotecnica

Partial Public NotInheritable Class ModSuperFond
  Inherits ModModello


#Region " ModFondazione "

  ''' <summary>
  ''' The section is measured from the left bottom corner at (X0 - Base/2, Z0). A positive
  ''' inclination pivots the bottom edge about that corner, lowering the right bottom corner, while
  ''' the top edge always stays flat at Z0 + Altezza.
  ''' </summary>
  <Serializable()> _
  Friend Class ModFondazione
    Implements ICloneable
    Implements IXmlConvertibile

    Friend Sub New()

      MyBase.New()

    End Sub

#Region " Dati "

    ''' <summary>
    ''' Horizontal centre of the foundation, so the base spans X0 ± Base/2.
    ''' </summary>
    Private m_x0 As Double = 0
    Friend Property X0() As Double
      Get
        Return m_x0
      End Get
      Set(ByVal value As Double)
        m_x0 = value
      End Set
    End Property

    ''' <summary>
    ''' Elevation of the left bottom corner, which stays fixed when the base is inclined.
    ''' </summary>
    Private m_z0 As Double = 0
    Friend Property Z0() As Double
      Get
        Return m_z0
      End Get
      Set(ByVal value As Double)
        m_z0 = value
      End Set
    End Property

    ''' <summary>
    ''' Angle in degrees, converted with PI/180 wherever it is used. ZminFon, ZminSot and
    ''' PuntoApplicazione lower the right side only when it is strictly positive.
    ''' </summary>
    Private m_i As Double = 0
    Friend Property Inclinazione() As Double
      Get
        Return m_i
      End Get
      Set(ByVal value As Double)
        m_i = value
      End Set
    End Property

    ''' <summary>
    ''' Width of the foundation, halved on each side of X0 by every coordinate function.
    ''' </summary>
    Private m_bx As Double = 250
    Friend Property Base() As Double
      Get
        Return m_bx
      End Get
      Set(ByVal value As Double)
        m_bx = value
      End Set
    End Property

    ''' <summary>
    ''' Out-of-plane length, which multiplies the section area in PesoProprio and the pressure
    ''' resultant in SottoSpintaIdraulica.
    ''' </summary>
    Private m_ly As Double = 1000
    Friend Property Lunghezza() As Double
      Get
        Return m_ly
      End Get
      Set(ByVal value As Double)
        m_ly = value
      End Set
    End Property

    Private m_hz As Double = 50
    Friend Property Altezza() As Double
      Get
        Return m_hz
      End Get
      Set(ByVal value As Double)
        m_hz = value
      End Set
    End Property

    ''' <summary>
    ''' Subgrade thickness. When it is zero or negative, every *Sot function returns the plain
    ''' foundation value, Vertici returns the 4-vertex outline and VerticiSot returns Nothing.
    ''' </summary>
    Private m_sa As Double = 0
    Friend Property SottofondoAltezza() As Double
      Get
        Return m_sa
      End Get
      Set(ByVal value As Double)
        m_sa = value
      End Set
    End Property

    ''' <summary>
    ''' Horizontal overhang of the subgrade on each side. It is ignored whenever SottofondoAltezza
    ''' is not positive, even if nonzero.
    ''' </summary>
    Private m_sf As Double = 0
    Friend Property SottofondoFuoriuscita() As Double
      Get
        Return m_sf
      End Get
      Set(ByVal value As Double)
        m_sf = value
      End Set
    End Property

    ''' <summary>
    ''' Unit weight applied to the whole outline from Vertici, subgrade included, in PesoProprio.
    ''' </summary>
    Private m_g As Double = 0.0025
    Friend Property Gamma() As Double
      Get
        Return m_g
      End Get
      Set(ByVal value As Double)
        m_g = value
      End Set
    End Property

    ''' <summary>
    ''' Read by ModSollecitazioni.SolPianoPosa to decide whether self-weight is added to a load
    ''' case.
    ''' </summary>
    Private m_app As Boolean = True
    Friend Property UsaPesoProprio() As Boolean
      Get
        Return m_app
      End Get
      Set(ByVal value As Boolean)
        m_app = value
      End Set
    End Property

#End Region

#Region " Coordinate "

    Friend Function XMaxFon() As Double
      Return (m_x0 + 0.5 * m_bx)
    End Function

    Friend Function XMinFon() As Double
      Return (m_x0 - 0.5 * m_bx)
    End Function

    ''' <summary>
    ''' Example: X0 = 0, Base = 250, overhang 20 gives 145 with a subgrade and 125 without one,
    ''' because the overhang is then dropped.
    ''' </summary>
    Friend Function XMaxSot() As Double

      If m_sa > 0 Then
        Return (m_x0 + 0.5 * m_bx + m_sf)
      Else
        Return XMaxFon()
      End If

    End Function

    Friend Function XMinSot() As Double

      If m_sa > 0 Then
        Return (m_x0 - 0.5 * m_bx - m_sf)
      Else
        Return XMinFon()
      End If

    End Function

    Friend Function Zmax() As Double
      Return (m_z0 + m_hz)
    End Function

    Friend Function Z0Sot() As Double
      Return (m_z0 - m_sa)
    End Function

    Friend Function BaseSot() As Double
      If m_sa > 0 Then
        Return (m_bx + 2 * m_sf)
      Else
        Return m_bx
      End If
    End Function

    ''' <summary>
    ''' Lowest point of the foundation body, at its right bottom corner. Example: Z0 = 0, Base =
    ''' 250, 10° gives 0 - 250 * 0.1763 = -44.08.
    ''' </summary>
    Friend Function ZminFon() As Double

      If m_i > 0 Then
        Return m_z0 - m_bx * Math.Tan(m_i * Math.PI / 180)
      Else
        Return m_z0
      End If

    End Function

    ''' <summary>
    ''' The slope is applied over the widened base Base + 2 * overhang, starting from Z0 -
    ''' thickness. Example: thickness 10, overhang 20, Base 250, 10° gives -10 - 290 * 0.1763 =
    ''' -61.14.
    ''' </summary>
    Friend Function ZminSot() As Double

      If m_sa > 0 Then
        If m_i > 0 Then
          Return (m_z0 - m_sa - (m_bx + 2 * m_sf) * Math.Tan(m_i * Math.PI / 180))
        Else
          Return (m_z0 - m_sa)
        End If
      Else
        Return ZminFon()
      End If

    End Function

    ''' <summary>
    ''' Both top corners sit at Z0 + Altezza, regardless of inclination.
    ''' </summary>
    Friend Function PuntoSuperioreDestro() As G2dPunto
      Dim p As New G2dPunto(m_x0 + 0.5 * m_bx, m_z0 + m_hz)
      Return p
    End Function

    Friend Function PuntoSuperioreSinistro() As G2dPunto
      Dim p As New G2dPunto(m_x0 - 0.5 * m_bx, m_z0 + m_hz)
      Return p
    End Function

    ''' <summary>
    ''' The right bottom corner takes the inclined elevation from ZminFon, while the left one in
    ''' PuntoInferioreSinistroFon stays at Z0.
    ''' </summary>
    Friend Function PuntoInferioreDestroFon() As G2dPunto
      Dim p As New G2dPunto(m_x0 + 0.5 * m_bx, ZminFon())
      Return p
    End Function

    Friend Function PuntoInferioreSinistroFon() As G2dPunto
      Dim p As New G2dPunto(m_x0 - 0.5 * m_bx, m_z0)
      Return p
    End Function

    ''' <summary>
    ''' With a subgrade, the right corner lies one overhang further out and at the lowest elevation
    ''' from ZminSot.
    ''' </summary>
    Friend Function PuntoInferioreDestroSot() As G2dPunto

      If m_sa > 0 Then
        Dim p As New G2dPunto(m_x0 + 0.5 * m_bx + m_sf, ZminSot())
        Return p
      Else
        Return PuntoInferioreDestroFon()
      End If

    End Function

    ''' <summary>
    ''' The left subgrade corner is not lowered by inclination: it stays at Z0 - thickness,
    ''' mirroring the left foundation corner.
    ''' </summary>
    Friend Function PuntoInferioreSinistroSot() As G2dPunto

      If m_sa > 0 Then
        Dim p As New G2dPunto(m_x0 - 0.5 * m_bx - m_sf, m_z0 - m_sa)
        Return p
      Else
        Return PuntoInferioreSinistroFon()
      End If

    End Function

    Friend Function PuntoMedioBaseSup() As G2dPunto
      Return G2d.PuntoMedio(PuntoSuperioreSinistro(), PuntoSuperioreDestro(), 0.5)
    End Function

    Friend Function PuntoMedioBaseInf() As G2dPunto
      Return G2d.PuntoMedio(PuntoInferioreSinistroFon(), PuntoInferioreDestroFon(), 0.5)
    End Function

    ''' <summary>
    ''' Reference point for the moment in SolPianoPosa. Without a subgrade it coincides with
    ''' PuntoMedioBaseInf.
    ''' </summary>
    Friend Function PuntoMedioSottofondo() As G2dPunto
      Return G2d.PuntoMedio(PuntoInferioreSinistroSot(), PuntoInferioreDestroSot(), 0.5)
    End Function

    ''' <summary>
    ''' Vertices run top right, top left, bottom left, bottom right, so the outline is traversed in
    ''' one direction without crossing.
    ''' </summary>
    Friend Function VerticiFon() As G2dPoligono
      Dim pol As New G2dPoligono(4)
      pol.Vertice(0) = PuntoSuperioreDestro()
      pol.Vertice(1) = PuntoSuperioreSinistro()
      pol.Vertice(2) = PuntoInferioreSinistroFon()
      pol.Vertice(3) = PuntoInferioreDestroFon()
      Return pol
    End Function

    ''' <summary>
    ''' The top corners are the foundation bottom corners shifted horizontally by the overhang,
    ''' keeping their elevations. The bottom corners are the subgrade corners.
    ''' </summary>
    Friend Function VerticiSot() As G2dPoligono

      If Not m_sa > 0 Then
        Return Nothing
      End If

      Dim pol As New G2dPoligono(4)
      pol.Vertice(0) = PuntoInferioreDestroFon().Traslato(m_sf, 0)
      pol.Vertice(1) = PuntoInferioreSinistroFon().Traslato(-m_sf, 0)
      pol.Vertice(2) = PuntoInferioreSinistroSot()
      pol.Vertice(3) = PuntoInferioreDestroSot()
      Return pol

    End Function

    ''' <summary>
    ''' Without a subgrade this is the 4-vertex foundation. Otherwise it is one 8-vertex outline
    ''' going round the foundation and the subgrade together. Baricentro and PesoProprio both use
    ''' it, so the subgrade counts in weight and centroid.
    ''' </summary>
    Friend Function Vertici() As G2dPoligono

      If Not m_sa > 0 Then
        Return VerticiFon()
      End If

      Dim pol As New G2dPoligono(8)
      pol.Vertice(0) = PuntoSuperioreDestro()
      pol.Vertice(1) = PuntoSuperioreSinistro()
      pol.Vertice(2) = PuntoInferioreSinistroFon()
      pol.Vertice(3) = PuntoInferioreSinistroFon().Traslato(-m_sf, 0)
      pol.Vertice(4) = PuntoInferioreSinistroSot()
      pol.Vertice(5) = PuntoInferioreDestroSot()
      pol.Vertice(6) = PuntoInferioreDestroFon().Traslato(m_sf, 0)
      pol.Vertice(7) = PuntoInferioreDestroFon()
      Return pol

    End Function

    Friend Function Baricentro() As G2dPunto
      Dim pol As G2dPoligono = Vertici()
      Return pol.Baricentro()
    End Function

#End Region

#Region " Forze "

    ''' <summary>
    ''' Example: Base 250, Altezza 50, no subgrade, flat base gives area 12500, and 12500 * 1000 *
    ''' 0.0025 = 31250, then scaled by coef. The caller passes coef as its partial factor.
    ''' </summary>
    Friend Function PesoProprio(ByVal coef As Double) As Double

      Dim pol As G2dPoligono = Vertici()
      Return (coef * pol.Area() * m_ly * m_g)

    End Function

    ''' <summary>
    ''' Returns the uplift as a vertical applied vector on the subgrade bottom, which is the
    ''' foundation bottom when there is no subgrade. cgf is passed unchanged to the soil model's
    ''' neutral pressure function.
    ''' </summary>
    Friend Function SottoSpintaIdraulica(ByVal tef As ModSuperFond.ModTerrenoFond, ByVal cgf As Double) As G2dVettApp

      ' With no water table, or with uplift disabled, the result is a zero vector. That same zero
      ' is returned when the water level lies below the lowest point of the subgrade bottom.
      If Not tef.FaldaAttiva Or Not tef.FaldaSottoSpinta Then
        Return G2dVettApp.Zero
      ElseIf tef.FaldaQuota < ZminSot() Then
        Return G2dVettApp.Zero
      End If

      ' Punti e pressioni
      Dim pSIS As G2dPunto = PuntoInferioreSinistroSot()
      Dim pDES As G2dPunto = PuntoInferioreDestroSot()
      ' When the water level lies between the two corners, only the submerged part of the base
      ' is used: the left point is moved to where the water level meets the base.
      If tef.FaldaQuota < pSIS.y Then
        pSIS = New G2dPunto(pDES, New G2dVettore(pDES, pSIS), (tef.FaldaQuota - pDES.y) / (pSIS.y - pDES.y))
      End If
      ' Pressures are taken at the ends of the submerged base. On an inclined base the right corner
      ' is the deeper one, so pnDES is the larger value.
      Dim pnSIS As Double = tef.TensPressNeut(pSIS.y, cgf)
      Dim pnDES As Double = tef.TensPressNeut(pDES.y, cgf)
      ' LL is the length of the submerged bottom, taken as the square root of the squared
      ' distance.
      Dim LL As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pSIS, pDES))
      ' Sx is the trapezoid of neutral pressures between the two ends of the submerged base,
      ' times the strip length ly.
      Dim Sx As Double = m_ly * LL * 0.5 * (pnSIS + pnDES)

      ' Punto di applicazione
      Dim d As Double = LL / 3 * (pnDES + 2 * pnSIS) / (pnDES + pnSIS)
      ' The application point lies at fraction d/LL along the bottom, from the right end toward
      ' the left end.
      Dim p As G2dPunto = New G2dPunto(pDES, New G2dVettore(pDES, pSIS), d / LL)
      ' Only the vertical component of the normal thrust is kept and the horizontal one is zero.
      ' Positive y points upward, opposite to the negative self-weight used in SolPianoPosa.
      Dim v As G2dVettore = New G2dVettore(0, Sx * Math.Cos(m_i * Math.PI / 180))

      ' Risultato
      Dim sp As New G2dVettApp(p, v)
      Return sp

    End Function

#End Region

#Region " ICloneable "

    ''' <summary>
    ''' Compares all ten stored fields with exact floating-point equality. Derived geometry needs no
    ''' check because it comes only from these fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then
        Return False
      End If
      If Not TypeOf obj Is ModFondazione Then
        Return False
      End If

      Dim mf As ModFondazione = CType(obj, ModFondazione)

      If Not m_x0 = mf.m_x0 Then Return False
      If Not m_z0 = mf.m_z0 Then Return False
      If Not m_i = mf.m_i Then Return False
      If Not m_bx = mf.m_bx Then Return False
      If Not m_ly = mf.m_ly Then Return False
      If Not m_hz = mf.m_hz Then Return False
      If Not m_sa = mf.m_sa Then Return False
      If Not m_sf = mf.m_sf Then Return False
      If Not m_g = mf.m_g Then Return False
      If Not m_app = mf.m_app Then Return False

      Return True

    End Function

    Private Function ClonaOggetto() As Object Implements System.ICloneable.Clone

      Return Me.Clone()

    End Function

    ''' <summary>
    ''' A shallow MemberwiseClone is a full copy here, since every field is a Double or Boolean.
    ''' </summary>
    Friend Overloads Function Clone() As ModFondazione

      Return CType(Me.MemberwiseClone, ModFondazione)

    End Function

#End Region

#Region " IXmlSerializable "

    Friend Const XML_ELE_NAME As String = "ModSuperFond_ModFondazione"
    Friend Const XML_NUM_VER As String = "1.0"

    ''' <summary>
    ''' Values go out through XmlConvert, so the text does not depend on the current culture.
    ''' "versione" is written first because ConvertiDaXml requires it as the first attribute.
    ''' </summary>
    Friend Overloads Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      ' Elemento Iniziale
      ' -----------------
      wrt.WriteStartElement(XML_ELE_NAME, ns_uri)

      ' Numero di versione
      ' ------------------
      wrt.WriteAttributeString("versione", ns_uri, XML_NUM_VER)

      ' Dati dell'oggetto
      ' -----------------
      wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
      wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
      wrt.WriteAttributeString("i", ns_uri, XmlConvert.ToString(m_i))
      wrt.WriteAttributeString("bx", ns_uri, XmlConvert.ToString(m_bx))
      wrt.WriteAttributeString("ly", ns_uri, XmlConvert.ToString(m_ly))
      wrt.WriteAttributeString("hz", ns_uri, XmlConvert.ToString(m_hz))
      wrt.WriteAttributeString("sa", ns_uri, XmlConvert.ToString(m_sa))
      wrt.WriteAttributeString("sf", ns_uri, XmlConvert.ToString(m_sf))
      wrt.WriteAttributeString("g", ns_uri, XmlConvert.ToString(m_g))
      wrt.WriteAttributeString("app", ns_uri, XmlConvert.ToString(m_app))

      ' Chiusura
      ' --------
      wrt.WriteEndElement()

    End Sub

    Private Sub Converti_In_Xml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      Me.ConvertiInXml(wrt, ns_uri)

    End Sub

    ''' <summary>
    ''' The reader must be positioned on this element's start tag. The version must be the first
    ''' attribute and equal "1.0", otherwise the matching conversion exception is thrown. Later
    ''' attributes are read in any order and unknown names are ignored.
    ''' </summary>
    Friend Overloads Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

      ' Verifica stato/posizione del reader
      ' Verifica numero di versione
      ' Lettura degli attributi
      ' -----------------------------------
      If (Not rdr.NodeType = XmlNodeType.Element) OrElse _
         (Not rdr.LocalName = XML_ELE_NAME) Then
        Throw New ErrXmlConvNomeElementoException(XML_ELE_NAME, rdr.LocalName)
      End If
      If Not rdr.MoveToFirstAttribute OrElse _
             (Not rdr.LocalName = "versione") Then
        Throw New ErrXmlConvAttributoMancanteException(XML_ELE_NAME, "versione")
      End If
      If Not rdr.Value = XML_NUM_VER Then
        Throw New ErrXmlConvVersioneException(XML_ELE_NAME, rdr.Value)
      End If

      ' Valori di default per eventuali dati mancanti
      ' ---------------------------------------------
      m_sa = 0
      ' Only the subgrade fields are reset; any other missing attribute keeps the value already in
      ' the object.
      m_sf = 0

      ' Lettura attributi
      ' -----------------
      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          Case "x0"
            m_x0 = XmlConvert.ToDouble(rdr.Value)
          Case "z0"
            m_z0 = XmlConvert.ToDouble(rdr.Value)
          Case "i"
            m_i = XmlConvert.ToDouble(rdr.Value)
          Case "bx"
            m_bx = XmlConvert.ToDouble(rdr.Value)
          Case "ly"
            m_ly = XmlConvert.ToDouble(rdr.Value)
          Case "hz"
            m_hz = XmlConvert.ToDouble(rdr.Value)
          Case "sa"
            m_sa = XmlConvert.ToDouble(rdr.Value)
          Case "sf"
            m_sf = XmlConvert.ToDouble(rdr.Value)
          Case "g"
            m_g = XmlConvert.ToDouble(rdr.Value)
          Case "app"
            m_app = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop

      ' Lettura elementi interni
      ' ------------------------
      rdr.Skip()

    End Sub

    Private Sub Converti_Da_Xml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      Me.ConvertiDaXml(rdr, ns_uri)

    End Sub

    ''' <summary>
    ''' Example: prefix "p" gives "p:ModSuperFond_ModFondazione"; a null or empty prefix gives the
    ''' bare element name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return (XML_ELE_NAME)
      Else
        Return (ns_prefix & ":" & XML_ELE_NAME)
      End If

    End Function

#End Region

  End Class

#End Region

#Region " ModSollecitazioni "

  ''' <summary>
  ''' Holds a list of load triples and a parallel list of names that must stay the same length.
  ''' Numero, Aggiungi and Elimina always change both, and indexes address the same case in each.
  ''' </summary>
  <Serializable()> _
  Friend Class ModSollecitazioni
    Implements ICloneable
    Implements IXmlConvertibile

    Friend Sub New()

      MyBase.New()

      ' Un vettore di nomi vuoto non va bene;
      ' al minimo ci deve essere un nome (anche se vuoto)
      m_ncc = New SDaVetStringhe(1)
      m_ncc.Elemento(0) = GeneraNome()

      ' Un vettore di terne vuoto non va bene;
      ' al minimo ci deve essere una terna (anche se nulla)
      m_ter = New List(Of SdcTernaSol)(1)
      m_ter.Add(New SdcTernaSol(-140000, -25000, 0))

    End Sub

#Region " Vettore delle Terne "

    ''' <summary>
    ''' Abscissa where the loads act. The elevation is not stored but chosen by PuntoApplicazione
    ''' from the foundation and ApplicaAllaBase.
    ''' </summary>
    Private m_x0 As Double = 0
    Friend Property x0() As Double
      Get
        Return m_x0
      End Get
      Set(ByVal value As Double)
        m_x0 = value
      End Set
    End Property

    Private m_ncc As SDaVetStringhe
    Private m_ter As List(Of SdcTernaSol)
    ''' <summary>
    ''' The getter counts the triples only. The setter trims from the end or appends default triples
    ''' until the count matches; for example 3 → 1 removes indices 1 and 2.
    ''' </summary>
    Friend Property Numero() As Integer
      Get
        Return m_ter.Count
      End Get
      Set(ByVal value As Integer)

        ' Correzione del vettore dei nomi
        m_ncc.Numero = value

        ' Correzione del vettore delle terne
        If m_ter.Count > value Then
          m_ter.RemoveRange(value, m_ter.Count - value)
        Else
          Do Until m_ter.Count = value
            m_ter.Add(New SdcTernaSol)
          Loop
        End If

      End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so an instance indexed by i returns the name of case i.
    ''' </summary>
    Default Friend Property Nome(ByVal i As Integer) As String
      Get
        Return m_ncc.Elemento(i)
      End Get
      Set(ByVal value As String)
        m_ncc.Elemento(i) = value
      End Set
    End Property

    Friend Property Terna(ByVal i As Integer) As SdcTernaSol
      Get
        Return m_ter(i)
      End Get
      Set(ByVal value As SdcTernaSol)
        m_ter(i) = value
      End Set
    End Property

    ''' <summary>
    ''' N, T and M read and write the fields of Terna(i) directly, so out-of-range indexes fail as
    ''' the list indexer does.
    ''' </summary>
    Friend Property N(ByVal i As Integer) As Double
      Get
        Return Terna(i).Nor
      End Get
      Set(ByVal value As Double)
        Terna(i).Nor = value
      End Set
    End Property

    Friend Property T(ByVal i As Integer) As Double
      Get
        Return Terna(i).Tag
      End Get
      Set(ByVal value As Double)
        Terna(i).Tag = value
      End Set
    End Property

    Friend Property M(ByVal i As Integer) As Double
      Get
        Return Terna(i).Mom
      End Get
      Set(ByVal value As Double)
        Terna(i).Mom = value
      End Set
    End Property

    ''' <summary>
    ''' When true, loads act on the foundation bottom at x0; when false, on the top face.
    ''' </summary>
    Private m_aab As Boolean = False
    Friend Property ApplicaAllaBase() As Boolean
      Get
        Return m_aab
      End Get
      Set(ByVal value As Boolean)
        m_aab = value
      End Set
    End Property

    ''' <summary>
    ''' The generated name is added before the triple so both lists grow together.
    ''' </summary>
    Friend Sub Aggiungi(ByVal t As SdcTernaSol)
      m_ncc.Aggiungi(Me.GeneraNome())
      m_ter.Add(t)
    End Sub

    Friend Sub Elimina(ByVal ind As Integer)
      m_ncc.Elimina(ind)
      m_ter.RemoveAt(ind)
    End Sub

    ''' <summary>
    ''' Returns the first free name in the sequence. Example: with "Cond. 1" and "Cond. 2" taken it
    ''' returns "Cond. 3"; with only "Cond. 2" taken it returns "Cond. 1".
    ''' </summary>
    Private Function GeneraNome() As String

      Dim i As Integer = 0
      Dim nome As String = "Cond. " & (i + 1).ToString
      Do While m_ncc.Contiene(nome)
        i = i + 1
        nome = "Cond. " & (i + 1).ToString
      Loop
      Return nome

    End Function

    ''' <summary>
    ''' On an inclined base the point lies on the foundation bottom line through the left corner,
    ''' not on the subgrade. Example: foundation X0 0, Base 250, 10°, x0 0 gives Z0 - 125 * 0.1763 =
    ''' Z0 - 22.04.
    ''' </summary>
    Friend Function PuntoApplicazione(ByVal fon As ModFondazione) As G2dPunto

      If m_aab Then
        If fon.Inclinazione > 0 Then
          Return New G2dPunto(m_x0, fon.Z0 - (m_x0 - fon.XMinFon()) * Math.Tan(fon.Inclinazione * Math.PI / 180))
        Else
          Dim p As G2dPunto
          p.x = m_x0
          p.y = fon.Z0
          Return p
        End If
      Else
        Dim p As G2dPunto
        p.x = m_x0
        p.y = fon.Zmax
        Return p
      End If

    End Function

#End Region

    ''' <summary>
    ''' Builds the resultant for load case i and returns it by reference. The outputs are normal N
    ''' and tangential H on the inclined base, moment M about the subgrade bottom midpoint, and that
    ''' point p. copp scales self-weight, and when vnd is true uplift is left out.
    ''' </summary>
    Friend Sub SolPianoPosa(ByVal fon As ModFondazione, ByVal tef As ModTerrenoFond, ByVal cgf As Double, _
                   ByVal i As Integer, ByVal copp As Double, ByVal vnd As Boolean, _
                   ByRef N As Double, ByRef H As Double, ByRef M As Double, ByRef p As G2dPunto)

      ' Punto e terna di applicazione
      Dim pa As G2dPunto = PuntoApplicazione(fon)
      ' The case's shear T is the horizontal component and its normal N the vertical one.
      Dim app As New G2dVettApp(pa, New G2dVettore(Me.T(i), Me.N(i)))

      If fon.UsaPesoProprio Then
        Dim bar As G2dPunto = fon.Baricentro
        Dim pp As New G2dVettApp(bar, New G2dVettore(0, -fon.PesoProprio(copp)))
        ' Vectors with near-zero squared modulus are not combined, so a zero self-weight leaves
        ' the applied load unchanged.
        If pp.Modulo2 > Double.Epsilon Then
          app = app.Risultante(pp)
        End If
      End If

      If Not vnd Then
        ' This repeats the guard inside SottoSpintaIdraulica, which also returns a zero vector
        ' when the water level is below the lowest bottom point.
        If tef.FaldaAttiva AndAlso tef.FaldaSottoSpinta Then
          Dim ssi As G2dVettApp = fon.SottoSpintaIdraulica(tef, cgf)
          If ssi.Modulo2 > Double.Epsilon Then
            app = app.Risultante(ssi)
          End If
        End If
      End If

      ' Risultato in termini di Normale e Taglio
      ' Momento con riferimento al punto p
      Dim inc As Double = fon.Inclinazione * Math.PI / 180
      p = fon.PuntoMedioSottofondo
      ' Rotates the global components into the base frame. Example: 10°, u = 0, v = -1000 gives N
      ' = -984.8 and H = 173.6; with a flat base N = v and H = u.
      N = app.u * Math.Sin(inc) + app.v * Math.Cos(inc)
      H = app.u * Math.Cos(inc) - app.v * Math.Sin(inc)
      ' The case's own moment is added to the moment of the combined resultant about p.
      M = Me.M(i) + app.Momento(p)

    End Sub

#Region " ICloneable "

    ''' <summary>
    ''' Names are compared by index only up to the triple count, and triples through Object.Equals.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then
        Return False
      End If
      If Not TypeOf obj Is ModSollecitazioni Then
        Return False
      End If

      Dim sol As ModSollecitazioni = CType(obj, ModSollecitazioni)

      ' Coordinata X0 del punto di applicazione delle sollecitazioni
      ' ------------------------------------------------------------
      If Not m_x0 = sol.m_x0 Then Return False

      ' Terne
      ' -----
      If Not m_ter.Count = sol.m_ter.Count Then Return False
      For i As Integer = 0 To m_ter.Count - 1
        If Not m_ncc.Elemento(i) = sol.m_ncc.Elemento(i) Then Return False
        If Not Object.Equals(m_ter(i), sol.m_ter(i)) Then Return False
      Next i

      ' Flag per l'applicazione alla base della fondazione
      ' ---------------------------------------------------
      If Not m_aab = sol.m_aab Then Return False

      Return True

    End Function

    Private Function ClonaOggetto() As Object Implements System.ICloneable.Clone

      Return Me.Clone()

    End Function

    ''' <summary>
    ''' MemberwiseClone alone would leave both lists shared with the original, so each is rebuilt.
    ''' Triples are copied through their own Clone.
    ''' </summary>
    Friend Overloads Function Clone() As ModSollecitazioni

      ' Clone per i dati semplici
      Dim sol As ModSollecitazioni = CType(Me.MemberwiseClone, ModSollecitazioni)

      ' Clone per il vettore dei nomi
      sol.m_ncc = New SDaVetStringhe(m_ncc.Numero)
      For i As Integer = 0 To m_ncc.Numero - 1
        sol.m_ncc.Elemento(i) = Me.m_ncc.Elemento(i)
      Next i

      ' Clone per il vettore delle terne
      sol.m_ter = New List(Of SdcTernaSol)(m_ter.Count)
      For i As Integer = 0 To m_ter.Count - 1
        sol.m_ter.Add(Me.Terna(i).Clone)
      Next i

      ' Risultato
      Return sol

    End Function

#End Region

#Region " IXmlSerializable "

    Friend Const XML_ELE_NAME As String = "ModSuperFond_ModSollecitazioni"
    ''' <summary>
    ''' Version 1.0 data has no x0 attribute and no name elements, and ConvertiDaXml still accepts
    ''' it.
    ''' </summary>
    Friend Const XML_NUM_VER As String = "2.0"   ' << 1.0 senza x0 >>

    ''' <summary>
    ''' "versione" and "nt" must be the first two attributes. All triple elements come before all
    ''' name elements, which is the order ConvertiDaXml reads them back in.
    ''' </summary>
    Friend Overloads Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

      ' Elemento Iniziale
      ' -----------------
      wrt.WriteStartElement(XML_ELE_NAME, ns_uri)

      ' Numero di versione
      ' ------------------
      wrt.WriteAttributeString("versione", ns_uri, XML_NUM_VER)

      ' Numero di terne
      ' ---------------
      wrt.WriteAttributeString("nt", ns_uri, XmlConvert.ToString(m_ter.Count))

      ' Dati dell'oggetto
      ' -----------------
      wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
      wrt.WriteAttributeString("aab", ns_uri, XmlConvert.ToString(m_aab))

      ' Vettore delle terne
      ' -------------------
      For i As Integer = 0 To m_ter.Count - 1
        Call Me.Terna(i).ConvertiInXml(wrt, ns_uri)
      Next i

      ' Vettore dei nomi
      For i As Integer = 0 To m_ter.Count - 1
        Call XmlConv.XmlEleStringSalva(wrt, ns_uri, m_ncc.Elemento(i))
      Next i

      ' Chiusura
      ' --------
      wrt.WriteEndElement()

    End Sub

    Private Sub Converti_In_Xml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

      Me.ConvertiInXml(wrt, ns_uri)

    End Sub

    Friend Overloads Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

      ' Verifica stato/posizione del reader
      ' Verifica numero di versione
      ' Lettura degli attributi
      ' ---------------------------
      If (Not rdr.NodeType = XmlNodeType.Element) OrElse _
         (Not rdr.LocalName = XML_ELE_NAME) Then
        Throw New ErrXmlConvNomeElementoException(XML_ELE_NAME, rdr.LocalName)
      End If
      If Not rdr.MoveToFirstAttribute OrElse _
             (Not rdr.LocalName = "versione") Then
        Throw New ErrXmlConvAttributoMancanteException(XML_ELE_NAME, "versione")
      End If
      ' Only "1.0" and the current "2.0" are accepted; the value is kept to decide later whether
      ' names are read.
      If Not (rdr.Value = "1.0") And Not (rdr.Value = XML_NUM_VER) Then
        Throw New ErrXmlConvVersioneException(XML_ELE_NAME, rdr.Value)
      End If
      Dim num_ver As String = rdr.Value

      ' The triple count must be the second attribute; it sizes both lists after reading.
      If Not rdr.MoveToNextAttribute() OrElse _
         (Not rdr.LocalName = "nt") Then
        Throw New ErrXmlConvAttributoMancanteException(XML_ELE_NAME, "nt")
      End If
      Dim nt As Integer = XmlConvert.ToInt32(rdr.Value)

      ' Lettura attributi
      ' -----------------
      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          Case "x0"
            m_x0 = XmlConvert.ToDouble(rdr.Value)
          Case "aab"
            m_aab = XmlConvert.ToBoolean(rdr.Value)
        End Select
      Loop
      ' Returning to the element makes Depth below refer to this element, which marks where its
      ' children end.
      rdr.MoveToElement()

      ' Lettura elementi interni: vettore delle terne
      ' ---------------------------------------------
      Dim depth_collafig As Integer = rdr.Depth

      ' An empty element, or one with no children, leaves the triples and names as they were
      ' before the call.
      rdr.Read()
      If rdr.Depth <= depth_collafig Then Exit Sub

      ' The list is cleared only once child content exists. If the children end before nt triples
      ' are read, the early exit leaves fewer triples and names that are not resized.
      m_ter.Clear()
      m_ter.Capacity = nt
      For i As Integer = 0 To nt - 1

        ' Whitespace, comments and end tags between children are skipped until the next element
        ' start.
        Do While Not rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth_collafig Then Exit Sub
        Loop

        Dim t As New SdcTernaSol
        t.ConvertiDaXml(rdr, ns_uri)
        m_ter.Add(t)
      Next i

      ' Lettura elementi interni: vettore dei nomi
      ' ------------------------------------------
      ' Resize the names to match the triples read.
      m_ncc.Numero = nt

      ' For version 1.0 the name slots after resizing are not filled from XML.
      If num_ver = "2.0" Then

        For i As Integer = 0 To nt - 1

          Do While Not rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth_collafig Then Exit Sub
          Loop

          m_ncc.Elemento(i) = XmlConv.XmlEleStringLeggi(rdr, ns_uri)
        Next i

      End If

      ' Chiusura
      ' --------
      Call XmlConv.XmlEsciDaElemento(rdr, depth_collafig)

    End Sub

    Private Sub Converti_Da_Xml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

      Me.ConvertiDaXml(rdr, ns_uri)

    End Sub

    ''' <summary>
    ''' Same naming rule as ModFondazione.NomeElementoXml, with this class's element name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return (XML_ELE_NAME)
      Else
        Return (ns_prefix & ":" & XML_ELE_NAME)
      End If

    End Function

#End Region

  End Class

#End Region

#Region " RisVerifiche "

  <Serializable()> _
  Partial Friend Class RisVerifiche
    Implements ICloneable
    Implements IXmlConvertibile

    Private m_rq_B As Double                ' dimensione del CILINDRO equivalente
    Private m_rq_L As Double                ' lunghezza della fondazione
    Private m_rq_D As Double                ' profondità equivalente del piano di posa

    Private m_rd_M As Double                ' sollecitazioni verifica SLU [daNm]
    Private m_rd_N As Double                ' sollecitazioni verifica SLU [daN]
    Private m_rd_H As Double                ' sollecitazioni verifica SLU [daN]

    Private m_rdq_pa As G2dPunto            ' punto di applicazione del carico limite SLU
    Private m_rdq_s0 As Double              ' superficie del terreno sopra la fondazione (dopo uno scavo sopra la fondazione)
    Private m_rdq_s0p As G2dPunto           ' polare di s0 per i punti della fondazione
    Private m_rdq_s1 As Double              ' superficie del terreno sotto la fondazione (dopo uno scavo sotto la fondazione)
    Private m_rdq_s1p As G2dPunto           ' polare di s1 per i punti della fondazione

    Private m_rdq_e As Double               ' eccentricità
    Private m_rdq_Brid As Double            ' base ridotta
    Private m_rdq_BrP0 As G2dPunto          ' estremo 0 grezzo per la base ridotta
    Private m_rdq_BrP1 As G2dPunto          ' estremo 1 grezzo per la base ridotta

    Private m_rnd_M As Double               ' sollecitazioni verifica SLE-RARA [daNm]
    Private m_rnd_N As Double               ' sollecitazioni verifica SLE-RARA [daN]
    Private m_rnd_H As Double               ' sollecitazioni verifica SLE-RARA [daN]

    ''' <summary>
    ''' Same quantities as the m_rdq_ fields above, for the SLE-RARA forces.
    ''' </summary>
    Private m_rndq_pa As G2dPunto
    Private m_rndq_s0 As Double
    Private m_rndq_s0p As G2dPunto
    Private m_rndq_s1 As Double
    Private m_rndq_s1p As G2dPunto

    Private m_rndq_e As Double
    Private m_rndq_Brid As Double
    Private m_rndq_BrP0 As G2dPunto
    Private m_rndq_BrP1 As G2dPunto

    Private m_rd_ese As Boolean
    Private m_rnd_ese As Boolean

    ' >>>>> Dati opzionali

    ' Capacità portante unitaria SLU
    Private m_rdq_z1H As Double
    Private m_rdq_z1P As G2dPunto
    Private m_rdq_qapp As Double
    Private m_rdq_qlimg As Double
    Private m_rdq_qlimc As Double
    Private m_rdq_qlimq As Double
    Private m_rdq_qamm As Double

    Private m_rdq_Ir As Double
    Private m_rdq_Irc As Double
    Private m_rdq_Irs1v0 As Double
    Private m_rdq_fi As Double
    Private m_rdq_coe As Double
    Private m_rdq_g1 As Double
    Private m_rdq_q1 As Double

    ''' <summary>
    ''' The q, c and g groups use matching suffixes, but the g group has no d member.
    ''' </summary>
    Private m_rdq_Nq As Double
    Private m_rdq_sq As Double
    Private m_rdq_dq As Double
    Private m_rdq_iq As Double
    Private m_rdq_bq As Double
    Private m_rdq_gq As Double
    Private m_rdq_pq As Double
    Private m_rdq_hq As Double

    Private m_rdq_Nc As Double
    Private m_rdq_sc As Double
    Private m_rdq_dc As Double
    Private m_rdq_ic As Double
    Private m_rdq_bc As Double
    Private m_rdq_gc As Double
    Private m_rdq_pc As Double
    Private m_rdq_hc As Double

    Private m_rdq_Ng As Double
    Private m_rdq_sg As Double
    Private m_rdq_ig As Double
    Private m_rdq_bg As Double
    Private m_rdq_gg As Double
    Private m_rdq_pg As Double
    Private m_rdq_hg As Double

    Private m_rdq_ok As Boolean

    ' Capacità portante unitaria SLE-RARA
    Private m_rndq_z1H As Double
    Private m_rndq_z1P As G2dPunto
    Private m_rndq_qapp As Double
    Private m_rndq_qlimc As Double
    Private m_rndq_qlimq As Double
    Private m_rndq_qamm As Double

    Private m_rndq_su As Double
    Private m_rndq_gt As Double
    Private m_rndq_qt As Double

    Private m_rndq_Nc As Double
    Private m_rndq_sc As Double
    Private m_rndq_dc As Double
    Private m_rndq_ic As Double
    Private m_rndq_bc As Double
    Private m_rndq_gc As Double
    Private m_rndq_qg As Double

    Private m_rndq_ok As Boolean

    ' Scorrimento SLU
    Private m_rv_xl As Double
    Private m_rv_zl0 As Double
    Private m_rv_zl1 As Double

    Private m_rdv_a As Double
    Private m_rdv_d As Double
    Private m_rdv_cph As Double
    Private m_rdv_kph As Double

    Private m_rdv_vbamm As Double
    Private m_rdv_vlamm As Double
    Private m_rdv_ok As Boolean

    ' Scorrimento SLE-RARA
    Private m_rndv_a As Double

    Private m_rndv_vbamm As Double
    Private m_rndv_vlamm As Double
    Private m_rndv_ok As Boolean

  End Class

#End Region

End Class
