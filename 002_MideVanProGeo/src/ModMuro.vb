' Holds a model made of three parts, an input data object, an options object and a results object,
' and keeps them consistent when the model is copied, compared or converted to and from XML. Clone
' duplicates each part and then points the copied results at the copied input and options, so the
' copy never shares state with the original. Writing always uses the version 2 layout, while
' reading accepts version 1 or 2 and, after a version 1 read, also calls Reimposta on the field
' selector. The nested classes hold coefficient sets for several codes, each with constructor
' defaults, exact field equality, a memberwise clone and its own versioned XML element, plus the
' wall geometry, whose vertex polygon is rebuilt whenever a shape property changes.
Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

    '
    ' ** CAMPI **
    '
    ' Input
    Private m_d As ModSpintaMuroDati
    ''' <summary>
    ''' The options, together with the input data declared above, are cloned and compared alongside
    ''' the results, and the results object receives references to both in Clone.
    ''' </summary>
    Private m_o As ModSpintaMuroOpzioni
    ' Output
    Private m_r As ModSpintaMuroRisultati

    '
    ' ** METODI PUBBLICI **
    '
    Public Overrides Function Clone() As ModModello
        ' MemberwiseClone copies only the three references, so each part is replaced below by its
        ' own clone. Without this step the copy and the original would share, and change, the same
        ' input, options and results objects.
        Dim copia As ModSpintaMuro = DirectCast(Me.MemberwiseClone(), ModSpintaMuro)
        copia.m_d = DirectCast(m_d.Clone(), ModSpintaMuroDati)
        copia.m_o = DirectCast(m_o.Clone(), ModSpintaMuroOpzioni)
        copia.m_r = DirectCast(m_r.Clone(), ModSpintaMuroRisultati)
        ' These two assignments must come after the input and options clones above. Otherwise the
        ' cloned results would still point at the original's input and options, and edits to the
        ' copy's data would not reach its results.
        copia.m_r.Dati = copia.m_d
        copia.m_r.Opzioni = copia.m_o
        Return copia
    End Function

    ' IXmlConvertibile
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Output is always the version 2 layout, whatever version was read, so a document loaded
        ' as 1.0 is saved back as 2.0.
        ConvertiInXmlV2(wrt, ns_uri, c)
    End Sub
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Precondition: the reader must sit on the ModSpintaMuro start element. Any other node
        ' type or element name throws before any field is touched.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro" Then
            Throw New ErrXmlConvNomeElementoException("ModSpintaMuro", rdr.LocalName)
        End If
        ' versione must be the first attribute of the element. If it is present but later, or if
        ' the element has no attributes, the missing-attribute error is raised. On success the
        ' reader is left on that attribute, and both the V1 and V2 readers start from there.
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro", "versione")
        End If
        Select Case rdr.Value
            Case "1.0"
                ' The version 1 reader does not receive the field selector. Reimposta is called on
                ' the selector afterwards, and only on this path.
                ConvertiDaXmlV1(rdr, ns_uri)
                c.Reimposta()
            Case "2.0"
                ConvertiDaXmlV2(rdr, ns_uri, c)
            ' Any other version string, for example "3.0", is rejected outright rather than read
            ' with the newest layout.
            Case Else : Throw New ErrXmlConvVersioneException("ModSpintaMuro", rdr.Value)
        End Select
    End Sub

    ' Confronto
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Controllo della classe base
        If Not MyBase.Equals(obj) Then Return False
        ' Controllo di nullità
        If obj Is Nothing Then Return False
        ' Controllo del tipo
        If Not (TypeOf obj Is ModSpintaMuro) Then Return False

        ' Controllo del contenuto
        Dim comp As ModSpintaMuro = DirectCast(obj, ModSpintaMuro)
        ' Reached only after the base class comparison succeeded. Object.Equals counts two Nothing
        ' parts as equal and otherwise uses the part's own Equals, so input, options and results
        ' must all match.
        If Not Object.Equals(m_d, comp.m_d) Then Return False
        If Not Object.Equals(m_o, comp.m_o) Then Return False
        If Not Object.Equals(m_r, comp.m_r) Then Return False

        Return True

    End Function

    ''DM 88------------------------------------------------------------------------------------------
    <Serializable()> _
    Friend Class DatiDM88
        Implements ICloneable
        Implements IXmlConvertibile

        ' ** CAMPI **
        ' Calcolo
        Private m_csmr As Double    ' rapporto tra momenti resistente e ribaltante
        Private m_cssl As Double    ' rapporto tra tangenziale resistente e indotta
        Private m_cscl As Double    ' fattore di sicurezza amministrativa
        Private m_pmsp As Double    ' percentuale massima di applicazione della forza Kp
        ' Sismici
        Private m_cis As Double     ' coefficiente di intensità sismica

        '
        ' ** COSTRUTTORI SPECIALI **
        '
        Friend Sub New()
            ' Defaults come from the NorDM11mar88 constants, and the seismic coefficient starts at
            ' zero. A new instance filled from XML keeps these values for any attribute the
            ' element lacks.
            m_csmr = NorDM11mar88.D_4_3_RappMom
            m_cssl = NorDM11mar88.D_4_2_RappTrasl
            m_cscl = NorDM11mar88.D_4_4_FSQamm
            m_pmsp = NorDM11mar88.D_4_1_PercMaxKp
            m_cis = 0.0
        End Sub

        '
        ' ** PROPRIETA **
        '
        Friend Property CoefMRib() As Double
            ' Rapporto tra momenti resistenti e ribaltanti
            Get
                Return m_csmr
            End Get
            Set(ByVal value As Double)
                ' Like every setter in this class, this one stores the value without a range
                ' check, so zero or negative ratios are accepted and passed on unchanged.
                m_csmr = value
            End Set
        End Property
        Friend Property CoefHTra() As Double
            ' Rapporto tra spinta tangenziale e indotta
            Get
                Return m_cssl
            End Get
            Set(ByVal value As Double)
                m_cssl = value
            End Set
        End Property
        Friend Property CoefQlim() As Double
            ' Fattore di sicurezza
            Get
                Return m_cscl
            End Get
            Set(ByVal value As Double)
                m_cscl = value
            End Set
        End Property
        Friend Property PercMaxKp() As Double
            ' Percentuale massima di Kp
            Get
                Return m_pmsp
            End Get
            Set(ByVal value As Double)
                m_pmsp = value
            End Set
        End Property
        Friend Property CoeIntSism() As Double
            ' Coefficiente di intensità sismica
            Get
                Return m_cis
            End Get
            Set(ByVal value As Double)
                m_cis = value
            End Set
        End Property

        '
        ' ** CONFRONTO **
        '
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Controllo di nullità
            If obj Is Nothing Then Return False
            ' Controllo del tipo
            If Not (TypeOf obj Is DatiDM88) Then Return False

            ' Controllo del contenuto
            Dim comp As DatiDM88 = DirectCast(obj, DatiDM88)
            ' *** Calcolo ***
            ' Rapporto minimo tra momenti resistenti e ribaltanti
            If (Me.m_csmr <> comp.m_csmr) Then Return False
            ' Rapporto minimo tra spinta tangenziale e indotta
            If (Me.m_cssl <> comp.m_cssl) Then Return False
            ' Fattore di sicurezza globale
            If (Me.m_cscl <> comp.m_cscl) Then Return False
            ' Percentuale massima di Kp
            If (Me.m_pmsp <> comp.m_pmsp) Then Return False
            ' Coefficiente di intensità sismica
            If (Me.m_cis <> comp.m_cis) Then Return False

            ' Reached only when all five Doubles matched with exact equality. Values that differ
            ' only by rounding therefore make two instances unequal, and a NaN field makes an
            ' instance unequal even to its own clone, because NaN <> NaN is True.
            Return True

        End Function

        '
        ' ** METODI PUBBLICI **
        '
        Private Function IClon() As Object Implements ICloneable.Clone
            ' Explicit ICloneable implementation that forwards to the typed Clone, so interface
            ' callers get the same copy as direct callers.
            Return Clone()
        End Function
        Friend Function Clone() As DatiDM88
            ' Every field is a Double, so the memberwise copy is fully independent of the
            ' original.
            Return DirectCast(Me.MemberwiseClone(), DatiDM88)
        End Function

        ' IXmlConvertibile
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
            ' The element name, version and attribute names written here must match those checked
            ' by ConvertiDaXml and returned by NomeElementoXml. Otherwise a saved element can no
            ' longer be read back.
            wrt.WriteStartElement("ModSpintaMuro_DatiDM88", ns_uri)
            ' versione is written first because ConvertiDaXml accepts it only as the first
            ' attribute.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("csmr", ns_uri, Xml.XmlConvert.ToString(Me.m_csmr))
            wrt.WriteAttributeString("cssl", ns_uri, Xml.XmlConvert.ToString(Me.m_cssl))
            wrt.WriteAttributeString("cscl", ns_uri, Xml.XmlConvert.ToString(Me.m_cscl))
            wrt.WriteAttributeString("pmsp", ns_uri, Xml.XmlConvert.ToString(Me.m_pmsp))
            wrt.WriteAttributeString("cis", ns_uri, Xml.XmlConvert.ToString(Me.m_cis))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlC_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
            ' The reader must be on the start element of this exact name. A different element or
            ' node type throws before any field changes.
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_DatiDM88" Then
                Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_DatiDM88", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_DatiDM88", "versione")
            End If
            Select Case rdr.Value
                Case "1.0"
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            Case "csmr" : Me.m_csmr = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "cssl" : Me.m_cssl = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "cscl" : Me.m_cscl = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "pmsp" : Me.m_pmsp = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "cis" : Me.m_cis = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                    ' The reader is on an attribute here. Skip moves past the whole owning
                    ' element, including any content, so the caller resumes at the next sibling.
                    rdr.Skip()
                ' Only version 1.0 is understood for this element. Any other value throws, even
                ' one that looks newer.
                Case Else : Throw New ErrXmlConvVersioneException("ModSpintaMuro_DatiDM88", rdr.Value)
            End Select
        End Sub
        Private Sub IXmlC_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ' ** NOMI DEGLI ELEMENTI XML ** 
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Nothing and an empty prefix both give the bare element name. Otherwise the prefix
            ' and the name are joined with a colon, so the prefix "m" gives
            ' "m:ModSpintaMuro_DatiDM88".
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModSpintaMuro_DatiDM88"
            Else
                Return ns_prefix & ":ModSpintaMuro_DatiDM88"
            End If
        End Function

    End Class

    ''EC7P1------------------------------------------------------------------------------------------
    <Serializable()> _
    Friend Class DatiEC7p1
        Implements ICloneable
        Implements IXmlConvertibile

        ' ** CAMPI **
        ' Calcolo
        Private m_ggs As Double     ' coefficiente di sicurezza relativo ai carichi permanenti strutturali
        Private m_gqs As Double     ' coefficiente di sicurezza relativo ai carichi variabili
        Private m_gfi As Double     ' coefficiente di sicurezza relativo alle proprietà dei materiali
        Private m_grv As Double     ' coefficiente di sicurezza sulla verifica di stabilità globale verticale
        Private m_grh As Double     ' coefficiente di sicurezza sulla verifica di stabilità globale orizzontale
        Private m_gre As Double     ' coefficiente di sicurezza sulla verifica di stabilità globale della rotazione

        '
        ' ** COSTRUTTORI SPECIALI **
        '
        Friend Sub New()
            ' Carichi permanenti strutturali
            m_ggs = 1.35
            ' Carichi variabili
            m_gqs = 1.5
            ' Proprietà del materiale
            m_gfi = 1.0
            ' coefficienti di sicurezza globale
            m_grv = 1.4
            ' Defaults are literal values rather than named constants. A new instance read from
            ' XML keeps them for any attribute the element lacks.
            m_grh = 1.1
            m_gre = 1.4
        End Sub

        '
        ' ** PROPRIETA **
        '
        Friend Property GammaGs() As Double
            Get
                Return m_ggs
            End Get
            Set(ByVal value As Double)
                ' Setters store the value unchecked. GammaFi in particular is used as a divisor in
                ' Fid, so its value directly shapes the reduced angle.
                m_ggs = value
            End Set
        End Property
        Friend Property GammaQs() As Double
            Get
                Return m_gqs
            End Get
            Set(ByVal value As Double)
                m_gqs = value
            End Set
        End Property
        Friend Property GammaFi() As Double
            Get
                Return m_gfi
            End Get
            Set(ByVal value As Double)
                m_gfi = value
            End Set
        End Property
        Friend Property GammaRv() As Double
            Get
                Return m_grv
            End Get
            Set(ByVal value As Double)
                m_grv = value
            End Set
        End Property
        Friend Property GammaRh() As Double
            Get
                Return m_grh
            End Get
            Set(ByVal value As Double)
                m_grh = value
            End Set
        End Property
        Friend Property GammaRe() As Double
            Get
                Return m_gre
            End Get
            Set(ByVal value As Double)
                m_gre = value
            End Set
        End Property
        Friend Function Fid(ByVal fik As Double) As Double
            ' Converts degrees to radians, divides the tangent by m_gfi, takes the arctangent and
            ' converts back to degrees. With the default factor 1.0 the angle comes back unchanged
            ' apart from rounding. For a positive angle, a zero factor makes the quotient infinite
            ' and the result 90 degrees.
            Return Math.Atan(Math.Tan(fik * Math.PI / 180.0) / m_gfi) * 180.0 / Math.PI
        End Function

        '
        ' ** CONFRONTO **
        '
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Controllo di nullità
            If obj Is Nothing Then Return False
            ' Controllo del tipo
            If Not (TypeOf obj Is DatiEC7p1) Then Return False

            ' Controllo del contenuto
            Dim comp As DatiEC7p1 = DirectCast(obj, DatiEC7p1)
            ' *** Calcolo ***
            ' Coefficiente di sicurezza relativo ai carichi permanenti strutturali
            If (Me.m_ggs <> comp.m_ggs) Then Return False
            ' Coefficiente di sicurezza relativo ai carichi variabili
            If (Me.m_gqs <> comp.m_gqs) Then Return False
            ' Coefficiente di sicurezza relativo alle proprietà del materiale
            If (Me.m_gfi <> comp.m_gfi) Then Return False
            ' Coefficienti di sicurezza globali
            If (Me.m_grv <> comp.m_grv) Then Return False
            If (Me.m_grh <> comp.m_grh) Then Return False
            ' The six factors are compared with exact Double equality, so a factor recomputed with
            ' rounding no longer matches its stored original.
            If (Me.m_gre <> comp.m_gre) Then Return False

            Return True

        End Function

        '
        ' ** METODI PUBBLICI **
        '
        Private Function IClon() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        Friend Function Clone() As DatiEC7p1
            ' All six fields are Doubles, so the memberwise copy is independent of the original.
            Return DirectCast(Me.MemberwiseClone(), DatiEC7p1)
        End Function

        ' IXmlConvertibile
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
            ' The names written here pair one to one with the cases in ConvertiDaXml. Renaming one
            ' side alone would silently drop that factor on reload, because unknown attributes are
            ' ignored there.
            wrt.WriteStartElement("ModSpintaMuro_DatiEC7p1", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ggs", ns_uri, Xml.XmlConvert.ToString(Me.m_ggs))
            wrt.WriteAttributeString("gqs", ns_uri, Xml.XmlConvert.ToString(Me.m_gqs))
            wrt.WriteAttributeString("gfi", ns_uri, Xml.XmlConvert.ToString(Me.m_gfi))
            wrt.WriteAttributeString("grv", ns_uri, Xml.XmlConvert.ToString(Me.m_grv))
            wrt.WriteAttributeString("grh", ns_uri, Xml.XmlConvert.ToString(Me.m_grh))
            wrt.WriteAttributeString("gre", ns_uri, Xml.XmlConvert.ToString(Me.m_gre))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlC_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_DatiEC7p1" Then
                Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_DatiEC7p1", rdr.LocalName)
            End If
            ' If versione is absent or not first, the missing-attribute error is raised, even when
            ' the attribute exists further along.
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_DatiEC7p1", "versione")
            End If
            Select Case rdr.Value
                Case "1.0"
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            Case "ggs" : Me.m_ggs = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "gqs" : Me.m_gqs = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "gfi" : Me.m_gfi = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "grv" : Me.m_grv = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "grh" : Me.m_grh = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "gre" : Me.m_gre = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                    ' Skip moves from the current attribute past the whole element, leaving the
                    ' reader on the following sibling for the caller.
                    rdr.Skip()
                Case Else : Throw New ErrXmlConvVersioneException("ModSpintaMuro_DatiEC7p1", rdr.Value)
            End Select
        End Sub
        Private Sub IXmlC_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ' ** NOMI DEGLI ELEMENTI XML ** 
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Nothing and an empty prefix give the unqualified name. Any other prefix is joined to
            ' it with a colon.
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModSpintaMuro_DatiEC7p1"
            Else
                Return ns_prefix & ":ModSpintaMuro_DatiEC7p1"
            End If
        End Function

    End Class

    ''EC8P5------------------------------------------------------------------------------------------
    <Serializable()> _
    Friend Class DatiEC8p5
        Implements ICloneable
        Implements IXmlConvertibile

        ' ** CAMPI **
        ' Luogo
        Private m_ag As Double
        ''' <summary>
        ''' Together with the spectrum type below, the ground category selects the values returned
        ''' by S, Kh and Kv, and it is written to XML as an integer.
        ''' </summary>
        Private m_cs As NorEC8p5v2001.CategoriaSuolo
        Private m_ts As NorEC8p5v2001.TipoSpettro
        ' Calcolo
        Private m_skv As Integer
        ''' <summary>
        ''' Passed unchanged to both the Kh and Kv calls, so changing it affects both seismic
        ''' coefficients.
        ''' </summary>
        Private m_r As Double       ' fattore di struttura
        ''' <summary>
        ''' Divisor used by Fid to reduce an angle given in degrees, with a default of 1.25.
        ''' </summary>
        Private m_gfi As Double

        '
        ' ** COSTRUTTORI SPECIALI **
        '
        Friend Sub New()
            ' Luogo
            m_ag = 147.15
            ' Default site and calculation values. A new instance read from XML keeps them for any
            ' attribute the element lacks.
            m_cs = NorEC8p5v2001.CategoriaSuolo.B
            m_ts = NorEC8p5v2001.TipoSpettro.Tipo1
            ' Calcolo
            m_skv = 1
            m_r = 2.0
            m_gfi = 1.25
        End Sub

        '
        ' ** PROPRIETA **
        '
        Friend Property Agd() As Double
            Get
                Return m_ag
            End Get
            Set(ByVal value As Double)
                m_ag = value
            End Set
        End Property
        Friend Property Spettro() As NorEC8p5v2001.TipoSpettro
            Get
                Return m_ts
            End Get
            Set(ByVal value As NorEC8p5v2001.TipoSpettro)
                m_ts = value
            End Set
        End Property
        Friend ReadOnly Property NomeSpettro() As String
            Get
                ' The display name is looked up from the stored spectrum type on every read, so it
                ' always follows the latest Spettro value.
                Return NorEC8p5v2001.NomeTipoSpettro(m_ts)
            End Get
        End Property
        Friend Property Suolo() As NorEC8p5v2001.CategoriaSuolo
            Get
                Return m_cs
            End Get
            Set(ByVal value As NorEC8p5v2001.CategoriaSuolo)
                m_cs = value
            End Set
        End Property
        Friend ReadOnly Property NomeSuolo() As String
            Get
                Return NorEC8p5v2001.NomeCategoriaSuolo(m_cs)
            End Get
        End Property
        Friend Property SegnoKv() As Integer
            Get
                ' Used only as a multiplier in Kv. A value of 1 keeps the returned coefficient as
                ' computed, -1 reverses its sign, 0 makes it zero, and any other integer scales
                ' it.
                Return m_skv
            End Get
            Set(ByVal value As Integer)
                m_skv = value
            End Set
        End Property
        Friend Property CoeffR() As Double
            Get
                Return m_r
            End Get
            Set(ByVal value As Double)
                m_r = value
            End Set
        End Property
        Friend Property GammaFi() As Double
            Get
                Return m_gfi
            End Get
            Set(ByVal value As Double)
                m_gfi = value
            End Set
        End Property

        Friend Function S() As Double
            ' Recomputed on every call from both the spectrum type and the ground category, so
            ' changing either one changes the result.
            Return NorEC8p5v2001.FattoreSuolo(m_ts, m_cs)
        End Function
        Friend Function Kh() As Double
            ' m_ag is divided by 100 before the call, so the default 147.15 is passed as 1.4715,
            ' together with the spectrum type, the ground category and m_r.
            Return NorEC8p5v2001.Kh(m_ts, m_cs, m_ag / 100.0, m_r)
        End Function
        Friend Function Kv() As Double
            ' Same arguments as Kh, including the division of m_ag by 100, with the result
            ' multiplied by m_skv.
            Return m_skv * NorEC8p5v2001.Kv(m_ts, m_cs, m_ag / 100.0, m_r)
        End Function
        Friend Function Fid(ByVal fik As Double) As Double
            ' Same formula as the other Fid. With the default m_gfi of 1.25 and fik = 30, tan 30
            ' degrees = 0.5774, divided by 1.25 gives 0.4619, and the arctangent is about 24.79
            ' degrees.
            Return Math.Atan(Math.Tan(fik * Math.PI / 180.0) / m_gfi) * 180.0 / Math.PI
        End Function

        ' Confronto
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Controllo di nullità
            If obj Is Nothing Then Return False
            ' Controllo del tipo
            If Not (TypeOf obj Is DatiEC8p5) Then Return False

            ' Controllo del contenuto
            Dim comp As DatiEC8p5 = DirectCast(obj, DatiEC8p5)

            ' *** Luogo ***
            If (Me.m_ag <> comp.m_ag) Then Return False
            ' The ground category and spectrum type take part in equality just like the numeric
            ' fields, so two sets that differ only in site classification are unequal.
            If (Me.m_cs <> comp.m_cs) Then Return False
            If (Me.m_ts <> comp.m_ts) Then Return False

            ' *** Risposta sismica locale ***
            If (Me.m_skv <> comp.m_skv) Then Return False
            If (Me.m_r <> comp.m_r) Then Return False
            ' All six fields must match exactly. A Double that differs only by rounding breaks
            ' equality.
            If (Me.m_gfi <> comp.m_gfi) Then Return False

            Return True
        End Function

        '
        ' ** METODI PUBBLICI **
        '
        Private Function IClon() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        Friend Function Clone() As DatiEC8p5
            Return DirectCast(Me.MemberwiseClone(), DatiEC8p5)
        End Function

        ' IXmlConvertibile
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("ModSpintaMuro_DatiEC8p5", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ag", ns_uri, Xml.XmlConvert.ToString(Me.m_ag))
            ' The ground category and spectrum type are written as integers through CInt. Reading
            ' converts the integer back, so stored files depend on those integer values staying
            ' the same.
            wrt.WriteAttributeString("cs", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_cs)))
            wrt.WriteAttributeString("ts", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_ts)))
            wrt.WriteAttributeString("skv", ns_uri, Xml.XmlConvert.ToString(Me.m_skv))
            wrt.WriteAttributeString("r", ns_uri, Xml.XmlConvert.ToString(Me.m_r))
            wrt.WriteAttributeString("gfi", ns_uri, Xml.XmlConvert.ToString(Me.m_gfi))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlC_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_DatiEC8p5" Then
                Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_DatiEC8p5", rdr.LocalName)
            End If
            ' versione is required as the first attribute, as in the other coefficient sets.
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_DatiEC8p5", "versione")
            End If
            Select Case rdr.Value
                Case "1.0"
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            Case "ag" : Me.m_ag = Xml.XmlConvert.ToDouble(rdr.Value)
                            ' CType from Integer to an enumeration does not check the range, so an
                            ' integer with no matching member is stored as is rather than rejected
                            ' here.
                            Case "cs" : Me.m_cs = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorEC8p5v2001.CategoriaSuolo)
                            Case "ts" : Me.m_ts = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorEC8p5v2001.TipoSpettro)
                            ' SegnoKv is read as Int32, so text with a decimal part makes
                            ' XmlConvert.ToInt32 throw.
                            Case "skv" : Me.m_skv = Xml.XmlConvert.ToInt32(rdr.Value)
                            Case "r" : Me.m_r = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "gfi" : Me.m_gfi = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                    ' Skip leaves the current element entirely, so the caller continues at the
                    ' next sibling.
                    rdr.Skip()
                Case Else : Throw New ErrXmlConvVersioneException("ModSpintaMuro_DatiEC8p5", rdr.Value)
            End Select
        End Sub
        Private Sub IXmlC_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ' ** NOMI DEGLI ELEMENTI XML **
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Nothing or an empty prefix gives the bare name. Otherwise the result is prefix, a
            ' colon, then the name.
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModSpintaMuro_DatiEC8p5"
            Else
                Return ns_prefix & ":ModSpintaMuro_DatiEC8p5"
            End If
        End Function

    End Class

    'OPCM3274|NTC2008----------------------------------------------------------------------------
    <Serializable()> _
    Friend Class DatiOPCM3274
        Implements ICloneable
        Implements IXmlConvertibile

        ' ** CAMPI **
        ' Luogo
        Private m_zn As NorOpcm3431.ZonaSismica
        Private m_cs As NorOpcm3431.CategoriaSuolo
        Private m_skv As Integer
        Private m_r As Double       ' fattore di struttura

        '
        ' ** COSTRUTTORI SPECIALI **
        '
        Friend Sub New()
            ' Luogo
            m_zn = NorOpcm3431.ZonaSismica.Zona3
            ' Defaults for the site. Unlike the EC8 set there is no stored acceleration field, and
            ' AgSuG is derived from the zone instead.
            m_cs = NorOpcm3431.CategoriaSuolo.B
            ' Calcolo
            m_skv = 1
            m_r = 2.0
        End Sub

        '
        ' ** PROPRIETA **
        '
        Friend Property Zona() As NorOpcm3431.ZonaSismica
            Get
                Return m_zn
            End Get
            Set(ByVal value As NorOpcm3431.ZonaSismica)
                m_zn = value
            End Set
        End Property
        Friend ReadOnly Property NomeZona() As String
            Get
                Return NorOpcm3431.NomeZonaSismica(m_zn)
            End Get
        End Property
        Friend Property Suolo() As NorOpcm3431.CategoriaSuolo
            Get
                Return m_cs
            End Get
            Set(ByVal value As NorOpcm3431.CategoriaSuolo)
                m_cs = value
            End Set
        End Property
        Friend ReadOnly Property NomeSuolo() As String
            Get
                ' The extra True argument is passed through to the name lookup as is.
                Return NorOpcm3431.NomeCategoriaSuolo(m_cs, True)
            End Get
        End Property
        Friend Property SegnoKv() As Integer
            Get
                Return m_skv
            End Get
            Set(ByVal value As Integer)
                ' Used only as a multiplier in Kv. A value of 1 keeps the sign, -1 reverses it,
                ' and 0 gives zero.
                m_skv = value
            End Set
        End Property
        Friend Property CoeffR() As Double
            Get
                Return m_r
            End Get
            Set(ByVal value As Double)
                m_r = value
            End Set
        End Property

        Friend Function AgSuG() As Double
            ' Recomputed from the zone on every call, so it always reflects the current Zona.
            Return NorOpcm3431.AgSuG(m_zn)
        End Function
        Friend Function S() As Double
            Return NorOpcm3431.FattoreSuolo(m_cs)
        End Function
        Friend Function Kh() As Double
            ' Takes the zone in place of an acceleration value, so the seismic inputs kept in this
            ' class are the zone, ground category, m_r and the sign.
            Return NorOpcm3431.Kh(m_zn, m_cs, m_r)
        End Function
        Friend Function Kv() As Double
            ' The result of the code function is multiplied by m_skv. With the default of 1 it is
            ' returned unchanged.
            Return m_skv * NorOpcm3431.Kv(m_zn, m_cs, m_r)
        End Function

        ' Confronto
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Controllo di nullità
            If obj Is Nothing Then Return False
            ' Controllo del tipo
            If Not (TypeOf obj Is DatiOPCM3274) Then Return False

            ' Controllo del contenuto
            Dim comp As DatiOPCM3274 = DirectCast(obj, DatiOPCM3274)

            ' *** Luogo ***
            If (Me.m_zn <> comp.m_zn) Then Return False
            If (Me.m_cs <> comp.m_cs) Then Return False

            ' *** Risposta sismica locale ***
            If (Me.m_skv <> comp.m_skv) Then Return False
            ' The three site and sign fields compare as integral values, while m_r uses exact
            ' Double equality.
            If (Me.m_r <> comp.m_r) Then Return False

            Return True
        End Function

        '
        ' ** METODI PUBBLICI **
        '
        Private Function IClon() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        Friend Function Clone() As DatiOPCM3274
            ' The four fields are copied by value into the new instance.
            Return DirectCast(Me.MemberwiseClone(), DatiOPCM3274)
        End Function

        ' IXmlConvertibile
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
            wrt.WriteStartElement("ModSpintaMuro_DatiOPCM3274", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            ' The zone and ground category are written as integers through CInt and cast back on
            ' reading, so their integer values define the stored format.
            wrt.WriteAttributeString("zn", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_zn)))
            wrt.WriteAttributeString("cs", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_cs)))
            wrt.WriteAttributeString("skv", ns_uri, Xml.XmlConvert.ToString(Me.m_skv))
            wrt.WriteAttributeString("r", ns_uri, Xml.XmlConvert.ToString(Me.m_r))
            wrt.WriteEndElement()
        End Sub
        Private Sub IXmlC_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSpintaMuro_DatiOPCM3274" Then
                Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_DatiOPCM3274", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_DatiOPCM3274", "versione")
            End If
            Select Case rdr.Value
                Case "1.0"
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            ' CType does not check the range, so an integer with no matching zone
                            ' or category member is stored unchanged. Unknown attribute names are
                            ' skipped, and missing ones keep their current values.
                            Case "zn" : Me.m_zn = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorOpcm3431.ZonaSismica)
                            Case "cs" : Me.m_cs = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorOpcm3431.CategoriaSuolo)
                            Case "skv" : Me.m_skv = Xml.XmlConvert.ToInt32(rdr.Value)
                            Case "r" : Me.m_r = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                    ' Skip moves from the attribute past the whole element to its next sibling.
                    rdr.Skip()
                Case Else : Throw New ErrXmlConvVersioneException("ModSpintaMuro_DatiOPCM3274", rdr.Value)
            End Select
        End Sub
        Private Sub IXmlC_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ' ** NOMI DEGLI ELEMENTI XML **
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Nothing or an empty prefix yields the bare name. Otherwise the name is prefixed with
            ' a colon.
            If (String.IsNullOrEmpty(ns_prefix)) Then
                Return "ModSpintaMuro_DatiOPCM3274"
            Else
                Return ns_prefix & ":ModSpintaMuro_DatiOPCM3274"
            End If
        End Function

    End Class

    'Mensola------------------------------------------------------------------------------------------
    <Serializable()> _
    Partial Friend Class ModMuro
        Implements ICloneable
        Implements IXmlConvertibile

        Private m_h As Double       ' altezza del muro
        Private m_b As Double       ' base inferiore della faccia frontale del muro
        Private m_l As Double       ' lunghezza
        Private m_sm As Double      ' larghezza della suola a monte
        Private m_sv As Double      ' larghezza della suola a valle
        Private m_hs As Double      ' altezza della suola
        Private m_betam As Double   ' inclinazione del terreno a monte
        Private m_betav As Double   ' inclinazione del terreno a valle
        Private m_g As Double       ' peso specifico del materiale costituente il muro
        Private m_lrp As Boolean    ' flag indicante se la rotazione deve essere compiuta col piede
        ''' <summary>
        ''' Rebuilt through CalcolaVertici from the origin (0, 0) each time a shape setter runs.
        ''' ParamentoMonte reads its vertices 0, 5, 6 and 7.
        ''' </summary>
        Private m_v As G2dPoligono  ' vertici del poligono

        '
        ' ** COSTRUTTORI SPECIALI **
        '
        Friend Sub New()
            ' Order matters here: all shape fields and the polygon must be set before
            ' CalcolaVertici runs at the end of the constructor, so the first vertex set is built
            ' from these defaults.
            m_h = 600.0
            m_b = 250.0
            Me.m_l = 1000
            m_sm = 40.0
            m_sv = 40.0
            m_hs = 100.0
            m_betam = 5.0
            m_betav = 5.0
            m_g = 0.0025
            m_lrp = True
            ' Created with 8 passed to its constructor. ParamentoMonte indexes vertices 0 through
            ' 7.
            m_v = New G2dPoligono(8)
            CalcolaVertici(New G2dPunto(0.0, 0.0))
        End Sub

        '
        ' ** PROPRIETA **
        '
        Friend Property Gamma() As Double
            Get
                Return m_g
            End Get
            Set(ByVal value As Double)
                ' This setter does not rebuild the polygon, and neither do Lunghezza and
                ' RuotaPiede.
                m_g = value
            End Set
        End Property
        Friend Property IncliMonte() As Double
            Get
                Return m_betam
            End Get
            Set(ByVal value As Double)
                m_betam = value
                ' Each shape setter rebuilds the polygon from the origin straight away. Changing
                ' several dimensions therefore recomputes the polygon once per assignment, and
                ' Vertici always matches the most recent values.
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property IncliValle() As Double
            Get
                Return m_betav
            End Get
            Set(ByVal value As Double)
                m_betav = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property Altezza() As Double
            Get
                Return m_h
            End Get
            Set(ByVal value As Double)
                m_h = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property BaseInf() As Double
            Get
                Return m_b
            End Get
            Set(ByVal value As Double)
                m_b = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend ReadOnly Property BaseSup() As Double
            Get
                ' Not stored: the value is recomputed from the seven shape fields on every read,
                ' so it never lags behind a setter.
                Return CalcolaBaseSup(m_h, m_b, m_hs, m_sm, m_sv, m_betam, m_betav)
            End Get
        End Property
        Friend Property Lunghezza() As Double
            Get
                Return m_l
            End Get
            Set(ByVal value As Double)
                ' Stored without rebuilding the polygon, unlike the shape setters.
                m_l = value
            End Set
        End Property
        Friend Property AltezzaSuola() As Double
            Get
                Return m_hs
            End Get
            Set(ByVal value As Double)
                m_hs = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property SuolaMonte() As Double
            Get
                Return m_sm
            End Get
            Set(ByVal value As Double)
                m_sm = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property SuolaValle() As Double
            Get
                Return m_sv
            End Get
            Set(ByVal value As Double)
                m_sv = value
                CalcolaVertici(New G2dPunto(0.0, 0.0))
            End Set
        End Property
        Friend Property RuotaPiede() As Boolean
            Get
                Return m_lrp
            End Get
            Set(ByVal value As Boolean)
                ' Stored without rebuilding the polygon.
                m_lrp = value
            End Set
        End Property
        '
        Friend ReadOnly Property Vertici() As G2dPoligono
            Get
                Return m_v
            End Get
        End Property
        Friend ReadOnly Property ParamentoMonte() As G2dPolilinea
            Get
                ' Inizializzo
                Dim pl As New G2dPolilinea
                ' The upstream heel adds corners only when both the heel height and the upstream
                ' heel width are positive. With the defaults (100 and 40) the path runs 0, 7, 6,
                ' 5. Setting either value to zero or a negative number reduces it to the single
                ' segment 0 to 5.
                If (m_hs > 0 And m_sm > 0) Then
                    Call pl.Aggiungi(m_v.Vertice(0))
                    Call pl.Aggiungi(m_v.Vertice(7))
                    Call pl.Aggiungi(m_v.Vertice(6))
                    Call pl.Aggiungi(m_v.Vertice(5))
                Else
                    Call pl.Aggiungi(m_v.Vertice(0))
                    Call pl.Aggiungi(m_v.Vertice(5))
                End If
                ' A new polyline is built on every read from the current vertices, so it reflects
                ' the latest geometry.
                Return pl
            End Get
        End Property
    End Class

End Class
