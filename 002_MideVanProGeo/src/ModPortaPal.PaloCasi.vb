' Provides the ModPortaPal model's share of the ModModello contract: it hands the base class its
' data, options and results objects, routes plain calculation and both report kinds through
' CalcoloRelazione, and drives drawing in a fixed order. It writes itself to XML as a ModPortaPal
' element with a version attribute, followed by the base fields and then the data, options and
' results children, and reads them back in that same order. Nested ModPalo keeps a geometry and
' answers Geo.IGeoPalo queries from it. ModCaso keeps a name, four factor sets each with a use
' flag, and two parallel lists. RisPortate groups three result objects.
Imports System.Xml
Imports MideVan.Constants
Imports Ris = MideVan.Risorse.RisIdMsg

Partial NotInheritable Class ModPortaPal
    Inherits ModModello

    ''' <summary>
    ''' Builds the element name with an optional prefix: "geo" gives "geo:ModPortaPal", while
    ''' Nothing or "" gives just "ModPortaPal". The local name matches the one ConvertiDerivataInXml
    ''' writes.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModPortaPal"
        Else
            Return ns_prefix & ":" & "ModPortaPal"
        End If
    End Function

    ''' <summary>
    ''' The three overrides give the base class this instance's current m_d, m_o and m_r. Clone and
    ''' XML reading replace those fields, so anything the base reads always reflects the latest
    ''' objects.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property DatiCalcolo As ModDati
        Get
            Return m_d
        End Get
    End Property
    Protected Overloads Overrides ReadOnly Property OpzioniCalcolo As ModOpzioni
        Get
            Return m_o
        End Get
    End Property
    Protected Overloads Overrides ReadOnly Property RisultatiCalcolo As ModRisultati
        Get
            Return m_r
        End Get
    End Property

#Region "Interfaccia IModello"

#Region "Calcolo"

    ''' <summary>
    ''' Plain calculation reuses the report routine. It passes Nothing for both the indications and
    ''' the report, and False for the summary flag, then returns the routine's success flag.
    ''' </summary>
    Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Return CalcoloRelazione(eer, Nothing, Nothing, False)
    End Function

#End Region

#Region "Disegno"

    ''' <summary>
    ''' The order matters: the drawing data and the styles are created before any Disegna call runs.
    ''' The stress diagrams are drawn only when option DisDiaTensioni is set, while the capacity
    ''' diagrams are always drawn.
    ''' </summary>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        ' crea i dati da disegnare
        CreaDatiPerDisegno(ind)
        ' crea gli stili da disegno
        CreaStiliDisegno(dis, ind)

        ' disegna terreno
        DisegnaTerreno(dis, ind)
        ' disegna il palo con prova
        DisegnaPalo(dis, ind)
        ' disegna terreni / testi
        DisegnaTerrenoTesti(dis, ind)

        ' disegna diagrammi tensioni
        If m_o.DisDiaTensioni Then DisegnaDiagrammiValori(dis, ind)
        ' disegna diagrammi portate
        DisegnaDiagrammiPortate(dis, ind)

    End Sub

#End Region

#Region "Relazione"

    ''' <summary>
    ''' Full and summarized reports run the same CalcoloRelazione with the report and its
    ''' indications, and differ only in the last argument (False here, True below). Errors go to
    ''' Err.PattumieraErroriEsteso rather than to a caller's listener, and the Boolean result is
    ''' discarded.
    ''' </summary>
    Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        CalcoloRelazione(Err.PattumieraErroriEsteso, ind, rel, False)
    End Sub

    Protected Overrides Sub EseguiRelazioneRiassunta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
        CalcoloRelazione(Err.PattumieraErroriEsteso, ind, rel, True)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' MemberwiseClone leaves the copy pointing at the original's data, options and results, so
    ''' each one is replaced with its own Clone. The cloned results' Dati and Opzioni are then
    ''' pointed at the clone's own objects; otherwise the copy's results would still refer to the
    ''' original model.
    ''' </summary>
    Public Overrides Function Clone() As ModModello
        Dim mdl As ModPortaPal = MyBase.MemberwiseClone
        mdl.m_d = m_d.Clone
        mdl.m_o = m_o.Clone
        mdl.m_r = m_r.Clone
        mdl.m_r.Dati = mdl.m_d
        mdl.m_r.Opzioni = mdl.m_o
        Return mdl
    End Function

    ''' <summary>
    ''' The child order written here is base fields (via c), then data, options, results.
    ''' ConvertiDerivataDaXml reads them in exactly this order, so changing one means changing the
    ''' other. "1.0" is the only version the reader accepts.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Write XML for derived type
        wrt.WriteStartElement("ModPortaPal", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' versione 
        c.ConvertiInXml(wrt, ns_uri)

        ' dati
        m_d.ConvertiInXml(wrt, ns_uri)
        ' opzioni
        m_o.ConvertiInXml(wrt, ns_uri)
        ' risultati
        m_r.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Read XML for derived type
        If Not (rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "ModPortaPal") Then Throw New ErrXmlConvNomeElementoException("ModPortaPal", rdr.LocalName)
        ' The reader must be on the ModPortaPal element, and "versione" must be its first
        ' attribute. The writer always puts it first, and any other first attribute throws the
        ' missing-attribute exception.
        If Not rdr.MoveToFirstAttribute OrElse Not rdr.LocalName = "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPortaPal", "versione")
        Select Case rdr.Value
            Case "1.0"
            Case Else
                Throw New ErrXmlConvVersioneException("ModPortaPal", rdr.Value)
        End Select

        ' mi posiziono sul primo figlio
        rdr.MoveToElement()
        ' The element's depth is saved so that later Reads can tell when they have left it. A
        ' depth not greater than this one means the closing tag or a following sibling has been
        ' reached, as in an empty element.
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' se l'elemento e` vuoto non ho nulla da leggere...
        If rdr.Depth <= depth Then Exit Sub

        ' The body runs only once, since Exit Do ends it. Continue Do is there only to skip
        ' leading non-element nodes, such as comments or whitespace, before the first child.
        Do
            ' salto eventuali commenti
            If rdr.NodeType <> XmlNodeType.Element Then
                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                Continue Do
            End If

            ' versione
            c.ConvertiDaXml(rdr, ns_uri)

            ' dati
            Do While rdr.NodeType <> XmlNodeType.Element
                ' Before each child, non-element nodes are skipped. If the element closes early,
                ' the method returns, leaving the unread parts as they were and skipping the final
                ' XmlEsciDaElemento call.
                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
            m_d.ConvertiDaXml(rdr, ns_uri)

            ' opzioni
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
            m_o.ConvertiDaXml(rdr, ns_uri)

            ' risultati
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
            m_r.ConvertiDaXml(rdr, ns_uri)

            Exit Do
        Loop

        ' Runs with the saved depth only after all four children have been read; the early exits
        ' above never reach it.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    ''' <summary>
    ''' The base comparison runs first, so a difference in base fields returns False before the type
    ''' test. Data, options and results are then compared with Object.Equals, which also counts two
    ''' Nothing fields as equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is ModPortaPal) Then Return False

        ' eseguo il controllo sui dati propri
        Dim ppm As ModPortaPal = DirectCast(obj, ModPortaPal)
        If Not Object.Equals(m_d, ppm.m_d) Then Return False
        If Not Object.Equals(m_o, ppm.m_o) Then Return False
        If Not Object.Equals(m_r, ppm.m_r) Then Return False

        ' eseguito eventuale controllo sulla classe base e nessuna differenza trovata in quella derivata
        Return True
    End Function

#Region "Classi"

    ''' <summary>
    ''' ModPalo keeps an execution type, diameter, length, inclination in degrees, top point and
    ''' unit weight. From these it derives the bottom point, volume and weight. Through Geo.IGeoPalo
    ''' it answers every diameter query with the same m_d and reports its Qn, Qaac and Qaat lists as
    ''' empty.
    ''' </summary>
    <Serializable()> _
    Friend Class ModPalo
        Implements ICloneable
        Implements IXmlConvertibile
        Implements Geo.IGeoPalo

        Private m_t As Geo.ModEsecPalo
        ''' <summary>
        ''' m_d and m_l enter Volume, Peso and P1 exactly as stored; no unit conversion is applied
        ''' anywhere in this class.
        ''' </summary>
        Private m_d As Double, m_l As Double
        ''' <summary>
        ''' m_i holds the inclination in degrees, and InclinazioneRad converts it on both read and
        ''' write. m_p0 is the top point that P1 is measured from.
        ''' </summary>
        Private m_i As Double, m_p0 As G2dPunto
        ''' <summary>
        ''' m_g multiplies Volume in Peso. With the defaults, 0.0024 × 720000π gives about 5428.7.
        ''' </summary>
        Private m_g As Double

        ''' <summary>
        ''' The defaults describe an Infisso type with diameter 60 and length 800, at 0 degrees
        ''' inclination, starting at the origin.
        ''' </summary>
        Friend Sub New()
            m_t = Geo.ModEsecPalo.Infisso
            m_d = 60
            m_l = 800
            m_i = 0 : m_p0 = G2dPunto.Zero
            m_g = 0.0024
        End Sub

        Friend Property Tipologia As Geo.ModEsecPalo
            Get
                Return m_t
            End Get
            Set(ByVal value As Geo.ModEsecPalo)
                m_t = value
            End Set
        End Property
        Friend Property Diametro As Double
            Get
                Return m_d
            End Get
            Set(ByVal value As Double)
                m_d = value
            End Set
        End Property
        Friend Property Lunghezza As Double
            Get
                Return m_l
            End Get
            Set(ByVal value As Double)
                m_l = value
            End Set
        End Property
        Friend Property Inclinazione As Double
            Get
                Return m_i
            End Get
            Set(ByVal value As Double)
                m_i = value
            End Set
        End Property
        ''' <summary>
        ''' A radian view of the same degree field: 30 degrees reads back as about 0.5236, and
        ''' setting Math.PI/6 stores 30. No separate radian value exists, so the two properties
        ''' cannot drift apart.
        ''' </summary>
        Friend Property InclinazioneRad As Double
            Get
                Return m_i * Math.PI / 180
            End Get
            Set(ByVal value As Double)
                m_i = value * 180 / Math.PI
            End Set
        End Property
        Friend Property P0 As G2dPunto
            Get
                Return m_p0
            End Get
            Set(ByVal value As G2dPunto)
                m_p0 = value
            End Set
        End Property
        Friend Property PesoDiVolume As Double
            Get
                Return m_g
            End Get
            Set(ByVal value As Double)
                m_g = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a vector of length m_l along negative y, rotates it by the inclination converted
        ''' to radians, and adds it to P0. With P0 = (0,0), i = 0 and l = 800, the result is
        ''' (0,-800).
        ''' </summary>
        Friend Function P1() As G2dPunto
            Dim v As New G2dVettore(0, -m_l)
            v.Ruota(m_i * Math.PI / 180)
            Return m_p0 + v
        End Function

        ''' <summary>
        ''' Multiplies the circular section area, πd²/4, by the length. The defaults give
        ''' π·60·60·0.25·800 = 720000π, about 2261947.
        ''' </summary>
        Friend Function Volume() As Double
            Return Math.PI * m_d * m_d * 0.25 * m_l
        End Function
        Friend Function Peso() As Double
            Dim V As Double = Volume()
            Return V * m_g
        End Function

        ''' <summary>
        ''' The plane point (x, y) becomes the 3D point (x, 0, y): the plane's y becomes the third
        ''' coordinate and the middle one is zero. P1_3d uses the same mapping on P1.
        ''' </summary>
        Private ReadOnly Property P0_3d As G3dPunto Implements Geo.IGeoPalo.P0
            Get
                Return New G3dPunto(m_p0.x, 0, m_p0.y)
            End Get
        End Property
        Private ReadOnly Property P1_3d As G3dPunto Implements Geo.IGeoPalo.P1
            Get
                Dim P1 As G2dPunto = Me.P1()
                Return New G3dPunto(P1.x, 0, P1.y)
            End Get
        End Property
        ''' <summary>
        ''' Reports zero entries, and Qn below returns 0 for any index.
        ''' </summary>
        Private ReadOnly Property QnNum As Integer Implements Geo.IGeoPalo.QnNum
            Get
                Return 0
            End Get
        End Property
        Private ReadOnly Property Qn(ByVal i As Integer) As Double Implements Geo.IGeoPalo.Qn
            Get
                Return 0
            End Get
        End Property
        Private ReadOnly Property Lunghezza_long() As Double Implements Geo.IGeoPalo.Lunghezza
            Get
                Return m_l
            End Get
        End Property
        Private ReadOnly Property Tipologia_long() As Geo.ModEsecPalo Implements Geo.IGeoPalo.Tipo
            Get
                Return m_t
            End Get
        End Property
        ''' <summary>
        ''' This and every other diameter accessor of the interface return the single m_d. The
        ''' per-section ones ignore their MatCoordLim argument.
        ''' </summary>
        Private Function Diametro_long() As Double Implements Geo.IGeoPalo.Diametro
            Return m_d
        End Function
        Private Function DiametroQb() As Double Implements Geo.IGeoPalo.QbDiametro
            Return m_d
        End Function

        ''' <summary>
        ''' The friction material depends only on the execution type; the section argument is
        ''' not used. Any type not listed falls back to ClsInOpera.
        ''' </summary>
        Private Function QsMatAttrito(ByVal s As MatCoordLim) As Geo.TipoMatAttrito Implements Geo.IGeoPalo.QsMatAttrito
            Select Case m_t
                Case Geo.ModEsecPalo.Infisso : Return Geo.TipoMatAttrito.ClsPrefabbricato
                Case Geo.ModEsecPalo.Avvitato : Return Geo.TipoMatAttrito.SpiraViteAcciaio
                Case Geo.ModEsecPalo.Trivellato : Return Geo.TipoMatAttrito.ClsInOpera
                Case Else : Return Geo.TipoMatAttrito.ClsInOpera
            End Select
        End Function
        Private Function DiametroQsc(ByVal s As MatCoordLim) As Double Implements Geo.IGeoPalo.QscDiametro
            Return m_d
        End Function
        Private Function DiametroQst(ByVal s As MatCoordLim) As Double Implements Geo.IGeoPalo.QstDiametro
            Return m_d
        End Function
        Private Function DiametroPl(ByVal s As MatCoordLim) As Double Implements Geo.IGeoPalo.PlDiametro
            Return m_d
        End Function
        ''' <summary>
        ''' The Qaac and Qaat groups both report a count of zero, and their Z, Di and De accessors
        ''' return 0 for any index.
        ''' </summary>
        Private ReadOnly Property QaacNum() As Integer Implements Geo.IGeoPalo.QaacNum
            Get
                Return 0
            End Get
        End Property
        Private Function QaacZ(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaacZ
            Return 0
        End Function
        Private Function QaacDi(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaacDi
            Return 0
        End Function
        Private Function QaacDe(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaacDe
            Return 0
        End Function
        Private ReadOnly Property QaatNum() As Integer Implements Geo.IGeoPalo.QaatNum
            Get
                Return 0
            End Get
        End Property
        Private Function QaatZ(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaatZ
            Return 0
        End Function
        Private Function QaatDi(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaatDi
            Return 0
        End Function
        Private Function QaatDe(ByVal i As Integer) As Double Implements Geo.IGeoPalo.QaatDe
            Return 0
        End Function

        Private Function Peso_long() As Double Implements Geo.IGeoPalo.Peso
            Return Peso()
        End Function

        Private Function Clone_ICloneable() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' Returns a field-by-field copy, and the ICloneable Clone above forwards here.
        ''' </summary>
        Public Shadows Function Clone() As ModPalo
            Return DirectCast(Me.MemberwiseClone, ModPalo)
        End Function
        ''' <summary>
        ''' Compares all six fields with exact equality, Doubles included. Values that differ only
        ''' by rounding therefore make the objects unequal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is ModPalo) Then Return False
            Dim elem As ModPalo = DirectCast(obj, ModPalo)
            If m_t <> elem.m_t Then Return False
            If m_d <> elem.m_d Then Return False
            If m_l <> elem.m_l Then Return False
            If m_i <> elem.m_i Then Return False
            If m_p0 <> elem.m_p0 Then Return False
            If m_g <> elem.m_g Then Return False
            Return True
        End Function

        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPortaPal_ModPalo"
            Else
                Return ns_prefix & ":" & "ModPortaPal_ModPalo"
            End If
        End Function
        ''' <summary>
        ''' Writes "versione" first, then the scalar fields as attributes, with the type stored as
        ''' its integer value. P0 is the only child element, and ConvertiDaXml reads it back.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
            ' Write XML for type
            wrt.WriteStartElement("ModPortaPal_ModPalo", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("t", ns_uri, XmlConvert.ToString(CInt(m_t)))
            wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))
            wrt.WriteAttributeString("l", ns_uri, XmlConvert.ToString(m_l))
            wrt.WriteAttributeString("i", ns_uri, XmlConvert.ToString(m_i))
            wrt.WriteAttributeString("g", ns_uri, XmlConvert.ToString(m_g))

            m_p0.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()
        End Sub
        Private Sub ConvertiInXml_IXmlConvertibile(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
            ' Read XML for type
            If Not (rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "ModPortaPal_ModPalo") Then Throw New ErrXmlConvNomeElementoException("ModPortaPal_ModPalo", rdr.LocalName)
            ' After the version check, the remaining attributes are matched by name in any order.
            ' Unknown names are ignored, and a missing attribute leaves its field at its current
            ' value.
            If Not rdr.MoveToFirstAttribute OrElse Not rdr.LocalName = "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPortaPal_ModPalo", "versione")
            Select Case rdr.Value
                Case "1.0"
                Case Else
                    Throw New ErrXmlConvVersioneException("ModPortaPal_ModPalo", rdr.Value)
            End Select
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "t" : m_t = CType(XmlConvert.ToInt32(rdr.Value), Geo.ModEsecPalo)
                    Case "d" : m_d = XmlConvert.ToDouble(rdr.Value)
                    Case "l" : m_l = XmlConvert.ToDouble(rdr.Value)
                    Case "i" : m_i = XmlConvert.ToDouble(rdr.Value)
                    Case "g" : m_g = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' mi riposiziono sull'elemento
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth
            ' mi posiziono sul primo figlio
            rdr.Read()
            ' se l'elemento e` vuoto non ho nulla da leggere...
            If rdr.Depth <= depth Then Exit Sub
            ' Runs only once: non-element nodes before P0 are skipped. If the element closes
            ' without a child, P0 keeps its previous value.
            Do
                ' salto eventuali commenti
                If rdr.NodeType <> XmlNodeType.Element Then
                    rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                    Continue Do
                End If
                ' P0
                m_p0.ConvertiDaXml(rdr, ns_uri)
                Exit Do
            Loop
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub
        Private Sub ConvertiDaXml_IXmlConvertibile(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

    End Class

    ''' <summary>
    ''' ModCaso keeps a case name, four factor sets each paired with a use flag, the parallel lists
    ''' m_sol_nome and m_sol_nor, a self-weight flag, a maximum value m_sol_cma and a verification
    ''' type. It clones, compares and round-trips all of these through XML, and reads versions 1.0
    ''' to 3.0.
    ''' </summary>
    <Serializable()> _
    Friend Class ModCaso
        Implements ICloneable
        Implements IXmlConvertibile

        Private m_n As String
        Private m_aa As Boolean, m_fa As FsAzioni
        Private m_at As Boolean, m_ft As FsTerreno
        Private m_ai As Boolean, m_fi As FsProve
        Private m_ap As Boolean, m_fp As FsPalo
        ''' <summary>
        ''' m_sol_nome and m_sol_nor are parallel lists: every add, remove, resize or clear here
        ''' changes both. Their counts therefore stay equal, and index i in one pairs with index i
        ''' in the other.
        ''' </summary>
        Private m_sol_nome As List(Of String)
        Private m_sol_nor As List(Of Double)
        Private m_sol_app As Boolean
        Private m_sol_cma As Double, m_sol_tv As ModTipoVerifica

        ''' <summary>
        ''' The defaults use unit factor sets with all use flags off, empty lists, the self-weight
        ''' flag on, 4.0 for m_sol_cma and no verification type.
        ''' </summary>
        Friend Sub New()
            m_n = "Portata Limite"
            m_aa = False : m_fa = FsAzioni.Unitari
            m_at = False : m_ft = FsTerreno.Unitari
            m_ai = False : m_fi = FsProve.Unitari
            m_ap = False : m_fp = FsPalo.Unitari
            m_sol_nome = New List(Of String)
            m_sol_nor = New List(Of Double)
            m_sol_app = True
            m_sol_cma = 4.0 : m_sol_tv = ModTipoVerifica.Nessuna
        End Sub

        Friend Property Nome As String
            Set(ByVal value As String)
                m_n = value
            End Set
            Get
                Return m_n
            End Get
        End Property
        Friend Property FsAzioni() As FsAzioni
            Set(ByVal value As FsAzioni)
                m_fa = value
            End Set
            Get
                Return m_fa
            End Get
        End Property
        Friend Property UsaFsAzioni() As Boolean
            Set(ByVal value As Boolean)
                m_aa = value
            End Set
            Get
                Return m_aa
            End Get
        End Property
        Friend Property FsTerreno() As FsTerreno
            Set(ByVal value As FsTerreno)
                m_ft = value
            End Set
            Get
                Return m_ft
            End Get
        End Property
        Friend Property UsaFsTerreno() As Boolean
            Set(ByVal value As Boolean)
                m_at = value
            End Set
            Get
                Return m_at
            End Get
        End Property
        Friend Property FsProve() As FsProve
            Set(ByVal value As FsProve)
                m_fi = value
            End Set
            Get
                Return m_fi
            End Get
        End Property
        Friend Property UsaFsProve() As Boolean
            Set(ByVal value As Boolean)
                m_ai = value
            End Set
            Get
                Return m_ai
            End Get
        End Property
        Friend Property FsPalo() As FsPalo
            Set(ByVal value As FsPalo)
                m_fp = value
            End Set
            Get
                Return m_fp
            End Get
        End Property
        Friend Property UsaFsPalo() As Boolean
            Set(ByVal value As Boolean)
                m_ap = value
            End Set
            Get
                Return m_ap
            End Get
        End Property
        ''' <summary>
        ''' Resizes both lists to value. Going from 5 to 2 calls RemoveRange(2, 3) on each, dropping
        ''' the last three; going from 2 to 5 appends three pairs of empty name and 0. A negative
        ''' value gives a negative start index, and RemoveRange throws.
        ''' </summary>
        Friend Property SolNumero As Integer
            Set(ByVal value As Integer)
                If m_sol_nome.Count > value Then
                    Dim r As Integer = (m_sol_nome.Count - value)
                    Dim i As Integer = m_sol_nome.Count
                    m_sol_nome.RemoveRange(i - r, r)
                    m_sol_nor.RemoveRange(i - r, r)
                ElseIf m_sol_nome.Count < value Then
                    Dim r As Integer = value - m_sol_nome.Count
                    For i As Integer = 0 To (r - 1)
                        SolAggiungi()
                    Next i
                End If
            End Set
            Get
                Return m_sol_nome.Count
            End Get
        End Property
        ''' <summary>
        ''' The class's default indexed property. i must lie between 0 and SolNumero − 1, otherwise
        ''' List.Item throws; SolNor follows the same rule.
        ''' </summary>
        Default Friend Property SolNome(ByVal i As Integer) As String
            Set(ByVal value As String)
                m_sol_nome.Item(i) = value
            End Set
            Get
                Return m_sol_nome.Item(i)
            End Get
        End Property
        Friend Property SolNor(ByVal i As Integer) As Double
            Set(ByVal value As Double)
                m_sol_nor.Item(i) = value
            End Set
            Get
                Return m_sol_nor.Item(i)
            End Get
        End Property
        Friend Property AggiungiPesoProprio As Boolean
            Set(value As Boolean)
                m_sol_app = value
            End Set
            Get
                Return m_sol_app
            End Get
        End Property
        Friend Property SolCedimentoMax As Double
            Set(ByVal value As Double)
                m_sol_cma = value
            End Set
            Get
                Return m_sol_cma
            End Get
        End Property
        Friend Property TipoVerifica As ModTipoVerifica
            Set(ByVal value As ModTipoVerifica)
                m_sol_tv = value
            End Set
            Get
                Return m_sol_tv
            End Get
        End Property
        ''' <summary>
        ''' Appends a pair with an empty name and value 0 to keep both lists aligned. SolNumero uses
        ''' it when growing.
        ''' </summary>
        Friend Sub SolAggiungi()
            SolAggiungi(String.Empty, 0)
        End Sub
        Friend Sub SolAggiungi(ByVal ns As String, ByVal nor As Double)
            m_sol_nome.Add(ns)
            m_sol_nor.Add(nor)
        End Sub
        Friend Sub SolElimina(ByVal i As Integer)
            m_sol_nome.RemoveAt(i)
            m_sol_nor.RemoveAt(i)
        End Sub
        Friend Sub SolSvuota()
            m_sol_nome.Clear()
            m_sol_nor.Clear()
        End Sub

        Private Function Clone_ICloneable() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' MemberwiseClone would leave the copy sharing both lists with the original, so fresh
        ''' lists are built item by item. The four factor sets are replaced with the result of their
        ''' own Clone.
        ''' </summary>
        Public Shadows Function Clone() As ModCaso
            Dim cso = DirectCast(Me.MemberwiseClone, ModCaso)

            cso.m_fa = m_fa.Clone
            cso.m_ft = m_ft.Clone
            cso.m_fi = m_fi.Clone
            cso.m_fp = m_fp.Clone

            cso.m_sol_nome = New List(Of String)(m_sol_nome.Count)
            For i As Integer = 0 To m_sol_nome.Count - 1
                cso.m_sol_nome.Add(m_sol_nome(i))
            Next i

            cso.m_sol_nor = New List(Of Double)(m_sol_nor.Count)
            For i As Integer = 0 To m_sol_nor.Count - 1
                cso.m_sol_nor.Add(m_sol_nor(i))
            Next i

            Return cso
        End Function

        ''' <summary>
        ''' Compares scalars and factor sets first, then each list by count and item by item in
        ''' order. Doubles are compared exactly.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is ModCaso) Then Return False

            Dim elem As ModCaso = DirectCast(obj, ModCaso)
            If Not (m_n = elem.m_n) Then Return False
            If Not (m_aa = elem.m_aa) Then Return False
            If Not Object.Equals(m_fa, elem.m_fa) Then Return False
            If Not (m_at = elem.m_at) Then Return False
            If Not Object.Equals(m_ft, elem.m_ft) Then Return False
            If Not (m_ai = elem.m_ai) Then Return False
            If Not Object.Equals(m_fi, elem.m_fi) Then Return False
            If Not (m_ap = elem.m_ap) Then Return False
            If Not Object.Equals(m_fp, elem.m_fp) Then Return False

            If Not (m_sol_nome.Count = elem.m_sol_nome.Count) Then Return False
            For i As Integer = 0 To m_sol_nome.Count - 1
                If Not (m_sol_nome(i) = elem.m_sol_nome(i)) Then Return False
            Next i
            If Not (m_sol_nor.Count = elem.m_sol_nor.Count) Then Return False
            For i As Integer = 0 To m_sol_nor.Count - 1
                If Not (m_sol_nor(i) = elem.m_sol_nor(i)) Then Return False
            Next i
            If Not (m_sol_app = elem.m_sol_app) Then Return False
            If Not (m_sol_cma = elem.m_sol_cma) Then Return False
            If Not (m_sol_tv = elem.m_sol_tv) Then Return False

            Return True
        End Function
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPortaPal_ModCaso"
            Else
                Return ns_prefix & ":" & "ModPortaPal_ModCaso"
            End If
        End Function
        ''' <summary>
        ''' Writes version "3.0", with all scalars as attributes and sol_tv as an integer. Children
        ''' follow in this order: the four factor sets (azioni, terreno, prove, palo), then the
        ''' names array, then the values array. ConvertiDaXml expects exactly this order.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
            ' Write XML for type
            wrt.WriteStartElement("ModPortaPal_ModCaso", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "3.0")

            wrt.WriteAttributeString("n", ns_uri, m_n)
            wrt.WriteAttributeString("aa", ns_uri, XmlConvert.ToString(m_aa))
            wrt.WriteAttributeString("at", ns_uri, XmlConvert.ToString(m_at))
            wrt.WriteAttributeString("ai", ns_uri, XmlConvert.ToString(m_ai))
            wrt.WriteAttributeString("ap", ns_uri, XmlConvert.ToString(m_ap))
            wrt.WriteAttributeString("sol_app", ns_uri, XmlConvert.ToString(m_sol_app))
            wrt.WriteAttributeString("sol_cma", ns_uri, XmlConvert.ToString(m_sol_cma))
            wrt.WriteAttributeString("sol_tv", ns_uri, XmlConvert.ToString(CInt(m_sol_tv)))

            m_fa.ConvertiInXml(wrt, ns_uri)
            m_ft.ConvertiInXml(wrt, ns_uri)
            m_fi.ConvertiInXml(wrt, ns_uri)
            m_fp.ConvertiInXml(wrt, ns_uri)

            XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_sol_nome.ToArray)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sol_nor.ToArray)

            wrt.WriteEndElement()
        End Sub

        Private Sub ConvertiInXml_IXmlConvertibile(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
            ' Read XML for type
            If Not (rdr.NodeType = XmlNodeType.Element AndAlso (rdr.LocalName = "ModPortaPal_ModCaso" OrElse rdr.LocalName = "ModPortaPal_ModPalo")) Then Throw New ErrXmlConvNomeElementoException("ModPortaPal_ModCaso", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse Not rdr.LocalName = "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPortaPal_ModCaso", "versione")
            Select Case rdr.Value
                Case "1.0", "2.0", "3.0"
                Case Else
                    Throw New ErrXmlConvVersioneException("ModPortaPal_ModCaso", rdr.Value)
            End Select
            ' Turns the accepted version string into a number for the comparisons below: "1.0"
            ' becomes 1, "2.0" becomes 2 and "3.0" becomes 3.
            Dim versione As Double = XmlConvert.ToDouble(rdr.Value)
            ' valori per default versioni inferiori alla "2.0"
            ' settati cosi` per compatibilità con versione precedente...
            If versione < 2.0 Then
                ' Pre-2.0 files lack these fields, so they are set here: GammaG1Fav and GammaG1Sfa
                ' to 1, the self-weight flag to False, m_sol_cma to 4.0 and no verification type.
                ' Files older than 3.0 also get m_aa forced to True. Because all of this happens
                ' before the attribute loop, any attribute present still wins.
                m_fa.GammaG1Fav = 1 : m_fa.GammaG1Sfa = 1
                m_sol_app = False : m_sol_cma = 4.0 : m_sol_tv = ModTipoVerifica.Nessuna
            End If
            ' valori aggiunti dalla "3.0" ma gia` aggiunti prima in una versione non ufficializzata con dettaglio di solo carichi che
            ' converto forzando true
            If versione < 3.0 Then m_aa = True
            ' sol_cppf and sol_cpps are used only in pre-3.0 files, where they fill GammaG1Fav and
            ' GammaG1Sfa of m_fa. In 3.0 files those values come from the FsAzioni child instead.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "n" : m_n = rdr.Value
                    Case "aa" : m_aa = XmlConvert.ToBoolean(rdr.Value)
                    Case "at" : m_at = XmlConvert.ToBoolean(rdr.Value)
                    Case "ai" : m_ai = XmlConvert.ToBoolean(rdr.Value)
                    Case "ap" : m_ap = XmlConvert.ToBoolean(rdr.Value)
                    Case "sol_app" : m_sol_app = XmlConvert.ToBoolean(rdr.Value)
                    Case "sol_cppf" : If versione < 3.0 Then m_fa.GammaG1Fav = XmlConvert.ToDouble(rdr.Value)
                    Case "sol_cpps" : If versione < 3.0 Then m_fa.GammaG1Sfa = XmlConvert.ToDouble(rdr.Value)
                    Case "sol_cma" : m_sol_cma = XmlConvert.ToDouble(rdr.Value)
                    Case "sol_tv" : m_sol_tv = CType(XmlConvert.ToInt32(rdr.Value), ModTipoVerifica)
                End Select
            Loop
            ' mi riposiziono sull'elemento
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth
            ' mi posiziono sul primo figlio
            rdr.Read()
            ' se l'elemento e` vuoto non ho nulla da leggere...
            If rdr.Depth <= depth Then Exit Sub
            ' The children read depend on the version: 3.0 has FsAzioni, FsTerreno, FsProve,
            ' FsPalo and the two arrays; 2.0 lacks FsAzioni; 1.0 also lacks the arrays, so the
            ' lists keep their current contents. Each step first skips non-element nodes and
            ' returns if the element ends.
            Do
                ' FsAzioni
                If versione > 2.0 Then
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                    Loop
                    m_fa.ConvertiDaXml(rdr, ns_uri)
                End If
                ' salto eventuali commenti
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                Loop
                ' FsTerreno
                m_ft.ConvertiDaXml(rdr, ns_uri)
                ' salto eventuali commenti
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                Loop
                ' FsProve
                m_fi.ConvertiDaXml(rdr, ns_uri)
                ' salto eventuali commenti
                Do While rdr.NodeType <> XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                Loop
                ' FsPalo
                m_fp.ConvertiDaXml(rdr, ns_uri)
                ' SollecitazioniContributoTerreno
                If versione >= 2.0 Then
                    ' salto eventuali commenti
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                    Loop
                    ' Each list is cleared before it is filled, so the read data replaces the
                    ' current entries rather than adding to them. The names array must come before
                    ' the values array.
                    m_sol_nome.Clear() : m_sol_nome.AddRange(XmlConv.XmlArrayStringLeggi(rdr, ns_uri))
                    ' salto eventuali commenti
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                    Loop
                    m_sol_nor.Clear() : m_sol_nor.AddRange(XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri))
                End If
                Exit Do
            Loop
            ' Runs with the saved depth only when the single pass above completes without an early
            ' return.
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub
        Private Sub ConvertiDaXml_IXmlConvertibile(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

    End Class

    <Serializable()> _
    Partial Friend Class RisPortate
        Implements System.ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' RisPortate holds three result objects, exposes them through settable properties, and
        ''' compares them with Object.Equals.
        ''' </summary>
        Private m_vpt As GeoDatiPaloValori ' Valori Profili Terreno
        Private m_pc As GeoDatiPaloPortate ' Portata caratteristica
        Private m_cc As GeoDatiPaloCurvaDiMobilitazione ' Curva di Mobilitazione

        ''' <summary>
        ''' The default constructor gives each field a new empty object, so none of the properties
        ''' starts as Nothing.
        ''' </summary>
        Friend Sub New()
            m_vpt = New GeoDatiPaloValori
            m_pc = New GeoDatiPaloPortate
            m_cc = New GeoDatiPaloCurvaDiMobilitazione
        End Sub
        ''' <summary>
        ''' Stores the three given objects in the fields exactly as passed.
        ''' </summary>
        Friend Sub New(ByVal vpt As GeoDatiPaloValori, ByVal pc As GeoDatiPaloPortate, ByVal cc As GeoDatiPaloCurvaDiMobilitazione)
            m_vpt = vpt
            m_pc = pc
            m_cc = cc
        End Sub

        Friend Property Valori As GeoDatiPaloValori
            Set(ByVal value As GeoDatiPaloValori)
                m_vpt = value
            End Set
            Get
                Return m_vpt
            End Get
        End Property
        Friend Property Portate As GeoDatiPaloPortate
            Set(ByVal value As GeoDatiPaloPortate)
                m_pc = value
            End Set
            Get
                Return m_pc
            End Get
        End Property
        Friend Property CurvaDiMobilitazione As GeoDatiPaloCurvaDiMobilitazione
            Set(ByVal value As GeoDatiPaloCurvaDiMobilitazione)
                m_cc = value
            End Set
            Get
                Return m_cc
            End Get
        End Property

        ''' <summary>
        ''' All three fields must match under Object.Equals, which also treats two Nothing values as
        ''' equal.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is RisPortate) Then Return False
            Dim ris As RisPortate = DirectCast(obj, RisPortate)
            If Not Object.Equals(m_vpt, ris.m_vpt) Then Return False
            If Not Object.Equals(m_pc, ris.m_pc) Then Return False
            If Not Object.Equals(m_cc, ris.m_cc) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' The ICloneable Clone forwards to the class's typed Clone.
        ''' </summary>
        Private Function Clone_ICloneable() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Class

#End Region

End Class
