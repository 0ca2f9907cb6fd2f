' Models a group of piles joined by a rigid foundation on elastic soil. The nested types hold pile
' geometry and stiffness, the soil shear modulus, the load cases, and the six rigid displacements
' found for each case; the outer class ties data, options and results together. The calculation
' builds the global stiffness matrix from the data and factorizes it once, then solves one
' right-hand side per load case after moving each load to the global origin. Drawing first creates
' styles sized to the foundation, then draws piles, the load point and result boxes using the
' style indices kept in shared fields. XML storage writes the 2.0 layout and reads both the 1.0
' and 2.0 layouts.
Imports MideVan.Base
Imports MideVan.Geo
Imports MideVan.G2d
Imports MideVan.Report

Imports System.Drawing
Imports System.Xml

''' <summary>
''' Modello di calcolo per la determinazione delle sollecitazioni in un gruppo di pali su suolo elastico.
''' </summary>
''' <remarks></remarks>
<Serializable> Public NotInheritable Class ModPaliSol
    Inherits ModModello

    ''' <summary>
    ''' Indices of the drawing styles made by CreaStiliDisegno: the outline dash style, the thinner
    ''' dash style for inclined pile axes, the vector style for local pile axes, and the text styles
    ''' for pile numbers and result boxes. They hold 0 until CreaStiliDisegno runs on the current
    ''' drawing. That is why EseguiDisegno calls it before any other drawing step, since DisegnaPali
    ''' and DisegnaTesti only activate styles by these indices.
    ''' </summary>
    Private m_str_pa0 As Integer
    Private m_str_pa1 As Integer
    Private m_sve_vpa As Integer
    Private m_ste_pal As Integer
    Private m_ste_ris As Integer

    ''' <summary>
    ''' Descrive i dati di base utilizzati per la definizione del modello.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> Friend Class ModPalo
        Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Pile data: elastic modulus, Poisson ratio, diameter, length, azimuth beta and
        ''' inclination teta, head coordinates, and the pinned-head flag. Both angles are in
        ''' degrees, because DisegnaPali converts them with π/180 before rotating or taking a sine.
        ''' </summary>
        Private m_modEl As Double
        Private m_nu As Double
        Private m_d As Double
        Private m_l As Double
        Private m_beta As Double
        Private m_teta As Double
        Private m_x0 As Double
        Private m_y0 As Double
        Private m_z0 As Double
        Private m_cer As Boolean

        ''' <summary>
        ''' Defaults describe a vertical (teta 0), fixed-head pile with its head at the origin.
        ''' ConvertiDaXml overwrites only the attributes it finds, so these values survive for any
        ''' attribute missing from a stored element.
        ''' </summary>
        Friend Sub New()
            m_modEl = 250000
            m_nu = 0.15
            m_d = 40
            m_l = 800
            m_beta = 0
            m_teta = 0
            m_x0 = 0
            m_y0 = 0
            m_z0 = 0
            m_cer = False
        End Sub

        ''' <summary>
        ''' Modulo elastico del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property ModEl() As Double
            Get
                Return m_modEl
            End Get
            Set(ByVal v As Double)
                m_modEl = v
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente di Poisson del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property CoeffPoisson() As Double
            Get
                Return m_nu
            End Get
            Set(ByVal v As Double)
                m_nu = v
            End Set
        End Property

        ''' <summary>
        ''' Diametro del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Diametro() As Double
            Get
                Return m_d
            End Get
            Set(ByVal v As Double)
                m_d = v
            End Set
        End Property

        ''' <summary>
        ''' Lunghezza del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Lunghezza() As Double
            Get
                Return m_l
            End Get
            Set(ByVal v As Double)
                m_l = v
            End Set
        End Property

        ''' <summary>
        ''' Azimut del palo: angolo misurato in senso antiorario, rispetto all'asse x, della proiezione del palo sulla base della fondazione.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Beta() As Double
            Get
                ' Degrees anticlockwise from x. DisegnaPali rotates the unit x vector by
                ' Beta·π/180, so Beta = 90 turns both the plan projection and the local x arrow
                ' onto +y.
                Return m_beta
            End Get
            Set(ByVal v As Double)
                m_beta = v
            End Set
        End Property

        ''' <summary>
        ''' Inclinazione del palo (0 se verticale).
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Teta() As Double
            Get
                ' Degrees from the vertical. The plan length of the axis drawn by DisegnaPali is
                ' Lunghezza·sin(Teta), e.g. 800·sin 30° = 400, and only an exactly non-zero value
                ' makes it draw the inclined outline.
                Return m_teta
            End Get
            Set(ByVal v As Double)
                m_teta = v
            End Set
        End Property

        ''' <summary>
        ''' Ascissa della testa del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property x0() As Double
            Get
                Return m_x0
            End Get
            Set(ByVal v As Double)
                m_x0 = v
            End Set
        End Property

        ''' <summary>
        ''' Ordinata della testa del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property y0() As Double
            Get
                Return m_y0
            End Get
            Set(ByVal v As Double)
                m_y0 = v
            End Set
        End Property

        ''' <summary>
        ''' Quota della testa del palo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property z0() As Double
            Get
                Return m_z0
            End Get
            Set(ByVal v As Double)
                m_z0 = v
            End Set
        End Property

        ''' <summary>
        ''' Indica che il palo &#232; incernierato in testa, e non in grado di trasmettere momenti alla fondazione.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Incernierato() As Boolean
            Get
                ' The report lists False as "incastro" and True as "cerniera" in the restraint
                ' column of the pile table.
                Return m_cer
            End Get
            Set(ByVal v As Boolean)
                m_cer = v
            End Set
        End Property

        ''' <summary>
        ''' Modulo di taglio del palo.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function ModG() As Double
            ' Shear modulus from isotropic elasticity, G = E / (2(1 + ν)). With the defaults this
            ' is 250000 / (2·1.15) ≈ 108695.7; ν = -1 divides by zero and, under Double
            ' arithmetic, gives an infinite value instead of an exception.
            Return m_modEl / (2 * (1 + m_nu))
        End Function

        ''' <summary>
        ''' Compares all ten fields with &lt;&gt;, so a difference of one rounding step makes two
        ''' piles unequal. A NaN field makes a pile unequal even to itself, because NaN &lt;&gt; NaN
        ''' is True.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj IsNot ModPalo Then Return False

            Dim v_o As ModPalo = CType(obj, ModPalo)

            If m_modEl <> v_o.m_modEl Then Return False
            If m_nu <> v_o.m_nu Then Return False

            If m_d <> v_o.m_d Then Return False
            If m_l <> v_o.m_l Then Return False
            If m_beta <> v_o.m_beta Then Return False
            If m_teta <> v_o.m_teta Then Return False

            If m_x0 <> v_o.m_x0 Then Return False
            If m_y0 <> v_o.m_y0 Then Return False
            If m_z0 <> v_o.m_z0 Then Return False

            If m_cer <> v_o.m_cer Then Return False

            Return True
        End Function

#Region "Interfaccia ICloneable"

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As ModPalo
            ' MemberwiseClone gives a fully independent copy here, because every field is a Double
            ' or a Boolean and there is no reference to share.
            Return CType(Me.MemberwiseClone(), ModPalo)
        End Function

#End Region

#Region "Interfaccia IXmlConvertibile"

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' Writes one empty element whose attributes carry every field. Values pass through
            ' XmlConvert, so they use invariant formatting and can be read back by ConvertiDaXml
            ' on any culture. The version attribute goes first because the reader demands it from
            ' MoveToFirstAttribute.
            wrt.WriteStartElement("ModPaliSol_ModPalo", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("modEl", ns_uri, XmlConvert.ToString(m_modEl))
            wrt.WriteAttributeString("nu", ns_uri, XmlConvert.ToString(m_nu))
            wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))
            wrt.WriteAttributeString("l", ns_uri, XmlConvert.ToString(m_l))
            wrt.WriteAttributeString("beta", ns_uri, XmlConvert.ToString(m_beta))
            wrt.WriteAttributeString("teta", ns_uri, XmlConvert.ToString(m_teta))
            wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
            wrt.WriteAttributeString("y0", ns_uri, XmlConvert.ToString(m_y0))
            wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))
            ' XmlConvert writes the flag as "true" or "false", the forms XmlConvert.ToBoolean
            ' accepts when loading.
            wrt.WriteAttributeString("cer", ns_uri, XmlConvert.ToString(m_cer))
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' legge l'elemento
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSol_ModPalo" Then
                ' The reader must already sit on this element's start tag; callers search forward
                ' for the element node before calling, and any other node or name is rejected.
                Throw New ErrXmlConvNomeElementoException("ModPaliSol_ModPalo", rdr.LocalName)
            End If

            ' The version has to be the very first attribute and exactly "1.0". Any other order or
            ' value throws before a single field has been changed.
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol_ModPalo", "versione")

            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModPaliSol_ModPalo", rdr.Value)

            ' Only the pinned flag is reset, so an element without "cer" loads as a fixed-head
            ' pile. Other fields missing from the element keep whatever value the object already
            ' had.
            m_cer = False

            ' The remaining attributes may come in any order, and names not listed fall through
            ' the Select and are ignored. A malformed number makes XmlConvert throw after the
            ' earlier attributes have already been assigned.
            While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "modEl" : m_modEl = XmlConvert.ToDouble(rdr.Value)
                    Case "nu" : m_nu = XmlConvert.ToDouble(rdr.Value)
                    Case "d" : m_d = XmlConvert.ToDouble(rdr.Value)
                    Case "l" : m_l = XmlConvert.ToDouble(rdr.Value)
                    Case "beta" : m_beta = XmlConvert.ToDouble(rdr.Value)
                    Case "teta" : m_teta = XmlConvert.ToDouble(rdr.Value)
                    Case "x0" : m_x0 = XmlConvert.ToDouble(rdr.Value)
                    Case "y0" : m_y0 = XmlConvert.ToDouble(rdr.Value)
                    Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
                    Case "cer" : m_cer = XmlConvert.ToBoolean(rdr.Value)
                End Select
            End While
            ' Moves the reader past this element, so the caller's search for the next element
            ' starts after it.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Restituisce il nome dell'elemento Xml.
        ''' </summary>
        ''' <param name="ns_prefix">prefisso da utilizzare con il namespace.</param>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' A Nothing or empty prefix gives the bare element name; otherwise prefix and name are
            ' joined by a colon, e.g. "p" gives "p:ModPaliSol_ModPalo".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPaliSol_ModPalo"
            Else
                Return ns_prefix & ":ModPaliSol_ModPalo"
            End If
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Descrive le caratteristiche del modello di terreno utilizzato per il calcolo.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> Friend Class ModTerreno
        Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Soil shear modulus at the reference level, its change per unit of depth, and the soil
        ''' Poisson ratio. The report writes the modulus as G = m_modG + m_delG·z, e.g. 200 + 2·100
        ''' = 400 at z = 100, and calls it constant when m_delG is exactly 0.
        ''' </summary>
        Private m_modG As Double
        Private m_delG As Double
        Private m_nu As Double

        ''' <summary>
        ''' Defaults give a constant modulus, because the depth gradient starts at 0.
        ''' </summary>
        Friend Sub New()
            m_modG = 200
            m_delG = 0
            m_nu = 0.25
        End Sub

        ''' <summary>
        ''' Modulo di taglio del terreno (valore in quota).
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property ModG() As Double
            Get
                Return m_modG
            End Get
            Set(ByVal v As Double)
                m_modG = v
            End Set
        End Property

        ''' <summary>
        ''' Variazione del modulo di taglio del terreno per unit&#224; di lunghezza.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property DeltaModG() As Double
            Get
                Return m_delG
            End Get
            Set(ByVal v As Double)
                m_delG = v
            End Set
        End Property

        ''' <summary>
        ''' Coefficiente di Poisson del terreno.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property CoeffPoisson() As Double
            Get
                Return m_nu
            End Get
            Set(ByVal v As Double)
                m_nu = v
            End Set
        End Property

        ''' <summary>
        ''' Exact comparison of the three doubles, with the same rounding and NaN behaviour as the
        ''' pile comparison.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj IsNot ModTerreno Then Return False

            Dim v_o As ModTerreno = CType(obj, ModTerreno)

            If m_modG <> v_o.m_modG Then Return False
            If m_delG <> v_o.m_delG Then Return False
            If m_nu <> v_o.m_nu Then Return False

            Return True
        End Function

#Region "Interfaccia ICloneable"

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As ModTerreno
            ' All three fields are Doubles, so the memberwise copy shares nothing with the
            ' original.
            Return CType(Me.MemberwiseClone(), ModTerreno)
        End Function

#End Region

#Region "Interfaccia IXmlConvertibile"

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' Writes version, modulus, gradient and Poisson ratio as attributes of one empty
            ' element; ConvertiDaXml reads them back by local name.
            wrt.WriteStartElement("ModPaliSol_ModTerreno", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("modG", ns_uri, XmlConvert.ToString(m_modG))
            wrt.WriteAttributeString("delG", ns_uri, XmlConvert.ToString(m_delG))
            wrt.WriteAttributeString("nu", ns_uri, XmlConvert.ToString(m_nu))
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' legge l'elemento
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSol_ModTerreno" Then
                Throw New ErrXmlConvNomeElementoException("ModPaliSol_ModTerreno", rdr.LocalName)
            End If

            ' As for piles, the version must be the first attribute and equal "1.0", or loading
            ' stops with an exception.
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol_ModTerreno", "versione")

            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModPaliSol_ModTerreno", rdr.Value)

            ' Attributes after the version are read in any order. There is no reset step here, so
            ' a missing attribute leaves the current soil value in place.
            While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "modG" : m_modG = XmlConvert.ToDouble(rdr.Value)
                    Case "delG" : m_delG = XmlConvert.ToDouble(rdr.Value)
                    Case "nu" : m_nu = XmlConvert.ToDouble(rdr.Value)
                End Select
            End While
            ' Skip leaves the reader after this element for the caller's next search.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Restituisce il nome dell'elemento Xml.
        ''' </summary>
        ''' <param name="ns_prefix">prefisso da utilizzare con il namespace.</param>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Same naming rule as the other nested types: bare name without a prefix,
            ' "prefix:name" with one.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPaliSol_ModTerreno"
            Else
                Return ns_prefix & ":ModPaliSol_ModTerreno"
            End If
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Descrive l'insieme delle condizioni di carico applicate alla fondazione.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> Friend Class ModSollecitazioni
        Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Point where the loads are applied, plus two parallel collections indexed by load case:
        ''' names in m_ncc and force/moment sextets in m_ses. Every member that adds, removes or
        ''' resizes keeps both at the same length, because Equals, Clone and the XML writer index
        ''' them together up to m_ses.Count.
        ''' </summary>
        Private m_x0 As Double
        Private m_y0 As Double
        Private m_z0 As Double
        Private m_ncc As SDaVetStringhe
        Private m_ses As List(Of SdcSestettoSol)

        ''' <summary>
        ''' Starts with one load case named by GeneraNome and a sextet built from fixed constants,
        ''' applied at x = 0, y = 0, z = 60.
        ''' </summary>
        Friend Sub New()
            m_x0 = 0
            m_y0 = 0
            m_z0 = 60

            m_ncc = New SDaVetStringhe(1)
            m_ncc(0) = GeneraNome()

            m_ses = New List(Of SdcSestettoSol)(1)
            m_ses.Add(New SdcSestettoSol(0, 0, -720000, 0, 5 * 10 ^ 6, 0))
        End Sub

        ''' <summary>
        ''' Numero delle condizioni di carico.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Numero() As Integer
            Get
                ' The count is taken from the sextet list; the setter below keeps the name list at
                ' the same length.
                Return m_ses.Count
            End Get
            Set(ByVal value As Integer)
                ' Resizes names and sextets together, working only at the end. Going from 3 to 1
                ' drops cases at indices 1 and 2; going from 1 to 3 appends two
                ' default-constructed sextets. Cases that remain keep their values.
                m_ncc.Numero = value

                ' elimina o incrementa il numero
                If m_ses.Count > value Then
                    m_ses.RemoveRange(value, m_ses.Count - value)
                Else
                    Do Until m_ses.Count = value
                        m_ses.Add(New SdcSestettoSol)
                    Loop
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascissa del punto di applicazione delle sollecitazioni.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property x0() As Double
            Get
                Return m_x0
            End Get
            Set(ByVal v As Double)
                m_x0 = v
            End Set
        End Property

        ''' <summary>
        ''' Ordinata del punto di applicazione delle sollecitazioni.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property y0() As Double
            Get
                Return m_y0
            End Get
            Set(ByVal v As Double)
                m_y0 = v
            End Set
        End Property

        ''' <summary>
        ''' Quota del punto di applicazione delle sollecitazioni.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property z0() As Double
            Get
                Return m_z0
            End Get
            Set(ByVal v As Double)
                m_z0 = v
            End Set
        End Property

        ''' <summary>
        ''' Nome della condizione di carico.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Friend Property Nome( _
                        ByVal i As Integer _
                        ) As String
            Get
                ' Default indexed property, so a ModSollecitazioni can be indexed directly to get
                ' or set the name of case i.
                Return m_ncc(i)
            End Get
            Set(ByVal Value As String)
                m_ncc(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Sestetto delle sollecitazioni rispetto al piano perpendicolare alla quota, e passante per il punto di applicazione del carico.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Sestetto(ByVal i As Integer) As SdcSestettoSol
            Get
                ' Indexes the sextet list directly; an index outside 0..Numero-1 raises the List's
                ' out-of-range exception.
                Return m_ses(i)
            End Get
            Set(ByVal value As SdcSestettoSol)
                m_ses(i) = value
            End Set
        End Property

        ''' <summary>
        ''' Sforzo assiale.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Nz(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).NorZ
            End Get
            Set(ByVal Value As Double)
                ' Writes through the sextet returned by Sestetto(i). The neighbouring properties
                ' follow the same pattern, each mapping to one component: Tx to NorX, Ty to NorY,
                ' Nz to NorZ, Mx to MomX, My to MomY and Mz to MomZ.
                Sestetto(i).NorZ = Value
            End Set
        End Property

        ''' <summary>
        ''' Sforzo taglaiante.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Tx(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).NorX
            End Get
            Set(ByVal Value As Double)
                Sestetto(i).NorX = Value
            End Set
        End Property

        ''' <summary>
        ''' Sforzo taglaiante.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Ty(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).NorY
            End Get
            Set(ByVal Value As Double)
                Sestetto(i).NorY = Value
            End Set
        End Property

        ''' <summary>
        ''' Momento flettente.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Mx(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).MomX
            End Get
            Set(ByVal Value As Double)
                Sestetto(i).MomX = Value
            End Set
        End Property

        ''' <summary>
        ''' Momento flettente.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property My(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).MomY
            End Get
            Set(ByVal Value As Double)
                Sestetto(i).MomY = Value
            End Set
        End Property

        ''' <summary>
        ''' Momento torcente.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property Mz(ByVal i As Integer) As Double
            Get
                Return Sestetto(i).MomZ
            End Get
            Set(ByVal Value As Double)
                Sestetto(i).MomZ = Value
            End Set
        End Property

        ''' <summary>
        ''' Aggiunge una condizione di carico nella coda.
        ''' </summary>
        ''' <param name="s"></param>
        ''' <remarks></remarks>
        Friend Sub Aggiungi(ByVal s As SdcSestettoSol)
            ' Appends a freshly generated unique name first and then the sextet, so index i of
            ' both collections keeps naming the same load case.
            m_ncc.Aggiungi(GeneraNome)
            m_ses.Add(s)
        End Sub

        ''' <summary>
        ''' Elimina la condizione di carico di indice specificato.
        ''' </summary>
        ''' <param name="ind"></param>
        ''' <remarks></remarks>
        Friend Sub Elimina(ByVal ind As Integer)
            ' Removes the same index from both collections, so every later case shifts down by one
            ' in names and sextets alike.
            m_ncc.Elimina(ind)
            m_ses.RemoveAt(ind)
        End Sub

        ''' <summary>
        ''' Genera un nome delle nuove condizioni di carico.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GeneraNome() As String
            ' Tries "Cond. 1", "Cond. 2", … and returns the first name not already in the list.
            ' With Cond. 1 and Cond. 3 present it returns Cond. 2, so gaps left by Elimina are
            ' filled before higher numbers are used.
            Dim n As Integer = 0
            Dim ns As String = "Cond. " & (n + 1).ToString
            Do While m_ncc.Contiene(ns)
                n = n + 1
                ns = "Cond. " & (n + 1).ToString
            Loop
            Return ns
        End Function

        ''' <summary>
        ''' Compares the application point, then the count, then each name and sextet pair.
        ''' Object.Equals treats two Nothing sextets as equal and one Nothing as unequal before
        ''' calling Equals on the first.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj IsNot ModSollecitazioni Then Return False

            Dim v_o As ModSollecitazioni = CType(obj, ModSollecitazioni)

            If m_x0 <> v_o.m_x0 Then Return False
            If m_y0 <> v_o.m_y0 Then Return False
            If m_z0 <> v_o.m_z0 Then Return False

            If m_ses.Count <> v_o.m_ses.Count Then Return False
            For i As Integer = 0 To m_ses.Count - 1
                If m_ncc(i) <> v_o.m_ncc(i) Then Return False
                If Not Object.Equals(m_ses(i), v_o.m_ses(i)) Then Return False
            Next

            Return True
        End Function

#Region "Interfaccia ICloneable"

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As ModSollecitazioni
            Dim v_c As ModSollecitazioni

            ' esegue una copia shallow
            v_c = CType(Me.MemberwiseClone(), ModSollecitazioni)

            ' crea nuovi oggetti
            v_c.m_ncc = New SDaVetStringhe(m_ncc.Numero)
            ' The names are copied slot by slot into a new list, so renaming a case in the copy
            ' leaves the original untouched.
            For i As Integer = 0 To m_ncc.Numero - 1 : v_c.m_ncc(i) = m_ncc(i) : Next

            v_c.m_ses = New List(Of SdcSestettoSol)(m_ses.Count)
            ' Each sextet is cloned as well. The memberwise copy alone would leave the copy and
            ' the original sharing the same lists and sextets.
            For i As Integer = 0 To m_ses.Count - 1 : v_c.m_ses.Add(Sestetto(i).Clone()) : Next

            Return v_c
        End Function

#End Region

#Region "Interfaccia IXmlConvertibile"

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' The attribute order versione, nt, then the point is required, because the reader
            ' takes nt with a single MoveToNextAttribute right after the version. All sextets are
            ' written before all names, the order the 2.0 reader follows.
            wrt.WriteStartElement("ModPaliSol_ModSollecitazioni", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "2.0")
            wrt.WriteAttributeString("nt", ns_uri, XmlConvert.ToString(m_ses.Count))

            wrt.WriteAttributeString("x0", ns_uri, XmlConvert.ToString(m_x0))
            wrt.WriteAttributeString("y0", ns_uri, XmlConvert.ToString(m_y0))
            wrt.WriteAttributeString("z0", ns_uri, XmlConvert.ToString(m_z0))

            For i As Integer = 0 To m_ses.Count - 1
                Sestetto(i).ConvertiInXml(wrt, ns_uri)
            Next

            For i As Integer = 0 To m_ses.Count - 1
                XmlConv.XmlEleStringSalva(wrt, ns_uri, m_ncc(i))
            Next

            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' Reads both layouts. Version 1.0 holds nt sextet elements; version 2.0 holds nt
            ' sextets followed by nt name elements.
            Dim v_versione As String

            Dim nt, i, depth As Integer
            Dim s As SdcSestettoSol

            ' legge l'elemento
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSol_ModSollecitazioni" Then
                Throw New ErrXmlConvNomeElementoException("ModPaliSol_ModSollecitazioni", rdr.LocalName)
            End If

            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol_ModSollecitazioni", "versione")

            ' Only "1.0" and "2.0" are accepted. The value is kept so the name block is read only
            ' for 2.0.
            If rdr.Value <> "1.0" And rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException("ModPaliSol_ModSollecitazioni", rdr.Value)
            v_versione = rdr.Value

            ' nt must be the second attribute. It sets how many sextets, and in 2.0 how many
            ' names, are expected.
            If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> "nt" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol_ModSollecitazioni", "nt")
            nt = XmlConvert.ToInt32(rdr.Value)

            ' The point attributes are read in any order; a missing one keeps its current value.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "x0" : m_x0 = XmlConvert.ToDouble(rdr.Value)
                    Case "y0" : m_y0 = XmlConvert.ToDouble(rdr.Value)
                    Case "z0" : m_z0 = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop

            ' si posizione sulla radice per verificare se ci sono elementi figli
            rdr.MoveToElement()
            ' Depth of this element. Any node read later at this depth or shallower means its
            ' children are over, which is how every search loop below detects the end.
            depth = rdr.Depth

            ' passa al primo elemento figlio
            rdr.Read()
            ' An empty element returns here with the load cases unchanged; only the point
            ' attributes have been updated.
            If rdr.Depth <= depth Then Exit Sub

            ' crea il vettore
            m_ses.Clear()
            ' The old sextets are dropped only once a child node exists, and capacity is preset to
            ' nt. A negative nt makes the Capacity setter throw, since the list is empty after
            ' Clear.
            m_ses.Capacity = nt

            ' legge gli elementi figli
            For i = 0 To nt - 1
                ' cerca un elemento
                Do Until rdr.NodeType = XmlNodeType.Element
                    ' Skips whitespace and other non-element nodes. If the parent closes before nt
                    ' sextets are found, the method returns with the sextets read so far.
                    rdr.Read()
                    If rdr.Depth <= depth Then Exit Sub
                Loop

                ' carica l'elemento
                s = New SdcSestettoSol
                ' Each sextet reads its own element, and the next pass of the search loop
                ' continues from where that read leaves the reader.
                s.ConvertiDaXml(rdr, ns_uri)
                m_ses.Add(s)
            Next

            ' The name list is resized to nt, also for 1.0 where no names are read, so that the
            ' two lists keep the same length.
            m_ncc.Numero = nt
            ' legge i nomi delle condizioni di carico (versione 2.0)
            If v_versione = "2.0" Then
                ' Names exist only in 2.0 and are read in the same order as the sextets, so name i
                ' pairs with sextet i.
                For i = 0 To nt - 1
                    ' cerca un elemento
                    Do Until rdr.NodeType = XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= depth Then Exit Sub
                    Loop

                    ' carica l'elemento
                    m_ncc(i) = XmlConv.XmlEleStringLeggi(rdr, ns_uri)
                Next
            End If

            ' Hands the reader back using the recorded root depth, so the caller continues after
            ' this element.
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Restituisce il nome dell'elemento Xml.
        ''' </summary>
        ''' <param name="ns_prefix">prefisso da utilizzare con il namespace.</param>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPaliSol_ModSollecitazioni"
            Else
                Return ns_prefix & ":ModPaliSol_ModSollecitazioni"
            End If
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Descrive gli spostamenti della fondazione per lo studio di una condizione di carico.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> Friend Class RisSpostamenti
        Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' The six rigid displacements in the order of the stiffness system: s0 is the x
        ''' translation, s1 the z translation, s2 minus the y translation, s3 the rotation about x,
        ''' s4 the rotation about z, and s5 minus the rotation about y. V and RotY flip the sign
        ''' back, so callers of the properties see plain x, y, z values.
        ''' </summary>
        Private m_s0 As Double
        Private m_s1 As Double
        Private m_s2 As Double
        Private m_s3 As Double
        Private m_s4 As Double
        Private m_s5 As Double

        Friend Sub New()
            Me.New(0, 0, 0, 0, 0, 0)
        End Sub

        ''' <summary>
        ''' Takes the values in system order, so EseguiCalcolo passes the solved vector entries
        ''' straight in, with no reordering.
        ''' </summary>
        Friend Sub New( _
                    ByVal s0 As Double, _
                    ByVal s1 As Double, _
                    ByVal s2 As Double, _
                    ByVal s3 As Double, _
                    ByVal s4 As Double, _
                    ByVal s5 As Double _
                    )
            m_s0 = s0
            m_s1 = s1
            m_s2 = s2
            m_s3 = s3
            m_s4 = s4
            m_s5 = s5
        End Sub

        ''' <summary>
        ''' Spostamento lungo l'asse x.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property U() As Double
            Get
                Return m_s0
            End Get
            Set(ByVal v As Double)
                m_s0 = v
            End Set
        End Property

        ''' <summary>
        ''' Spostamento lungo l'asse y.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property V() As Double
            Get
                ' Undoes the system sign, e.g. a stored s2 = 0.5 reads as V = -0.5, and setting V
                ' = 2 stores s2 = -2.
                Return -m_s2
            End Get
            Set(ByVal v As Double)
                m_s2 = -v
            End Set
        End Property

        ''' <summary>
        ''' Spostamento lungo l'asse z.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property W() As Double
            Get
                ' The vertical translation is the second system component.
                Return m_s1
            End Get
            Set(ByVal v As Double)
                m_s1 = v
            End Set
        End Property

        ''' <summary>
        ''' Rotazione fondazione attorno all'asse x espressa come tangente dell'angolo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property RotX() As Double
            Get
                Return m_s3
            End Get
            Set(ByVal v As Double)
                m_s3 = v
            End Set
        End Property

        ''' <summary>
        ''' Rotazione fondazione attorno all'asse y espressa come tangente dell'angolo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property RotY() As Double
            Get
                ' The rotation about y is stored negated, like the y translation.
                Return -m_s5
            End Get
            Set(ByVal v As Double)
                m_s5 = -v
            End Set
        End Property

        ''' <summary>
        ''' Rotazione fondazione attorno all'asse z espressa come tangente dell'angolo.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property RotZ() As Double
            Get
                ' The rotation about z is the fifth system component, index 4.
                Return m_s4
            End Get
            Set(ByVal v As Double)
                m_s4 = v
            End Set
        End Property

        ''' <summary>
        ''' Vettore degli spostamenti.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend ReadOnly Property Vettore() As MatVettore
            Get
                ' A new vector is built on every call in raw system order s0..s5, without the sign
                ' changes applied by V and RotY.
                Dim p_v As MatVettore

                p_v = New MatVettore(6)
                p_v(0) = m_s0
                p_v(1) = m_s1
                p_v(2) = m_s2
                p_v(3) = m_s3
                p_v(4) = m_s4
                p_v(5) = m_s5

                Return p_v
            End Get
        End Property

        ''' <summary>
        ''' Exact comparison of the six stored system components.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj IsNot RisSpostamenti Then Return False

            Dim v_o As RisSpostamenti = CType(obj, RisSpostamenti)

            If m_s0 <> v_o.m_s0 Then Return False
            If m_s1 <> v_o.m_s1 Then Return False
            If m_s2 <> v_o.m_s2 Then Return False
            If m_s3 <> v_o.m_s3 Then Return False
            If m_s4 <> v_o.m_s4 Then Return False
            If m_s5 <> v_o.m_s5 Then Return False

            Return True
        End Function

#Region "Interfaccia ICloneable"

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Esegue una copia della classe.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As RisSpostamenti
            ' Six Doubles only, so the memberwise copy is independent.
            Return CType(Me.MemberwiseClone(), RisSpostamenti)
        End Function

#End Region

#Region "Interfaccia IXmlConvertibile"

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
            ' Stores the raw system components s0..s5, so the file keeps system order and signs,
            ' not the x, y, z values the properties return.
            wrt.WriteStartElement("ModPaliSol_RisSpostamenti", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("s0", ns_uri, XmlConvert.ToString(m_s0))
            wrt.WriteAttributeString("s1", ns_uri, XmlConvert.ToString(m_s1))
            wrt.WriteAttributeString("s2", ns_uri, XmlConvert.ToString(m_s2))
            wrt.WriteAttributeString("s3", ns_uri, XmlConvert.ToString(m_s3))
            wrt.WriteAttributeString("s4", ns_uri, XmlConvert.ToString(m_s4))
            wrt.WriteAttributeString("s5", ns_uri, XmlConvert.ToString(m_s5))
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Memorizza la classe in un XmlWriter
        ''' </summary>
        ''' <param name="wrt">XmlWriter da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Me.ConvertiInXml(wrt, ns_uri)
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Friend Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
            ' legge l'elemento
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSol_RisSpostamenti" Then
                Throw New ErrXmlConvNomeElementoException("ModPaliSol_RisSpostamenti", rdr.LocalName)
            End If

            ' The version must be the first attribute and equal "1.0".
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol_RisSpostamenti", "versione")

            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModPaliSol_RisSpostamenti", rdr.Value)

            ' Components are read by name in any order; a missing one keeps its current value.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "s0" : m_s0 = XmlConvert.ToDouble(rdr.Value)
                    Case "s1" : m_s1 = XmlConvert.ToDouble(rdr.Value)
                    Case "s2" : m_s2 = XmlConvert.ToDouble(rdr.Value)
                    Case "s3" : m_s3 = XmlConvert.ToDouble(rdr.Value)
                    Case "s4" : m_s4 = XmlConvert.ToDouble(rdr.Value)
                    Case "s5" : m_s5 = XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' Skip moves past the element for the caller's next search.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Carica la classe da un XmlReader
        ''' </summary>
        ''' <param name="rdr">XmlReader da utilizzare</param>
        ''' <param name="ns_uri">uri del namespace da utilizzare</param>
        ''' <remarks></remarks>
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Me.ConvertiDaXml(rdr, ns_uri)
        End Sub

        ''' <summary>
        ''' Restituisce il nome dell'elemento Xml.
        ''' </summary>
        ''' <param name="ns_prefix">prefisso da utilizzare con il namespace.</param>
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPaliSol_RisSpostamenti"
            Else
                Return ns_prefix & ":ModPaliSol_RisSpostamenti"
            End If
        End Function

#End Region

    End Class

#Region "Componenti del modello"

    ''' <summary>
    ''' Model components. The results object is built over the same data and options instances, so
    ''' it reads their current state.
    ''' </summary>
    Private m_d As ModPaliSolDati
    Private m_o As ModPaliSolOpzioni
    Private m_r As ModPaliSolRisultati

    ''' <summary>
    ''' Crea una nuova istanza del modello di calcolo.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        AsmControl.AsmStatusCheck([GetType](), Me, True)

        m_d = New ModPaliSolDati
        m_o = New ModPaliSolOpzioni
        ' The results receive the data and options instances themselves, which is why Clone has to
        ' re-point them for a copy.
        m_r = New ModPaliSolRisultati(m_d, m_o)

        ' Style indices stay 0 until CreaStiliDisegno assigns real ones for a drawing.
        m_str_pa0 = 0
        m_str_pa1 = 0
        m_sve_vpa = 0
        m_ste_pal = 0
        m_ste_ris = 0
    End Sub

    ''' <summary>
    ''' Restituisce I dati utilizzati attualmente dal modello ed accetta le modifiche.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Dati() As ModPaliSolDati
        Get
            Return m_d
        End Get
    End Property

    ''' <summary>
    ''' Restituisce le opzioni utilizzate attualmente per controllare diversi aspetti dell'uso del modello.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Opzioni() As ModPaliSolOpzioni
        Get
            Return m_o
        End Get
    End Property

    ''' <summary>
    ''' Restituisce i risultati correnti del modello.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Risultati() As ModPaliSolRisultati
        Get
            Return m_r
        End Get
    End Property

#End Region

#Region "Funzioni Private"

    ''' <summary>
    ''' Crea gli stili utilizzati durante il disegno.
    ''' </summary>
    ''' <param name="dis"></param>
    ''' <param name="ind"></param>
    ''' <remarks></remarks>
    Private Sub CreaStiliDisegno( _
                ByVal dis As ICadDisegno, _
                ByVal ind As Model.IndicazioniDisegno _
                )
        Dim l As Single
        Dim s_t As CadStileTesto
        Dim s_l As CadStileTratto
        Dim s_v As CadStileVettore

        ' lunghezza di riferimento
        Dim x0, x1, y0, y1 As Double
        ' The reference length l is 2% of the mean of the foundation's plan width and depth.
        ' Extents 0..300 by 0..100 give 0.02·0.5·(300 + 100) = 4, and every style size below is a
        ' multiple of l, so symbols scale with the foundation.
        m_d.EstremiFondazione(x0, x1, y0, y1)
        l = 0.02F * CSng(0.5 * (x1 - x0 + y1 - y0))
        ' A zero or negative spread, as with extents collapsed to a point, falls back to l = 1 so
        ' no style gets a zero or negative size.
        If l <= 0 Then l = 1

        ' stile dei tratti dei pali
        s_l = dis.Stili.AggiungiStileTratto(l * m_o.DisPalSpeTra, True)
        s_l.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        s_l.Tratto.Tratteggio = New Single() {l * m_o.DisPalLunTra, l * 0.5F * m_o.DisPalLunTra}
        m_str_pa0 = s_l.Indice

        ' Thin style (0.2·l) with a four-entry dash pattern, used only for the axis segment of
        ' inclined piles.
        s_l = dis.Stili.AggiungiStileTratto(l * 0.2F, True)
        s_l.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        s_l.Tratto.Tratteggio = New Single() {l * 0.5F * m_o.DisPalLunTra, l * 0.25F * m_o.DisPalLunTra, l * 0.1F, l * 0.1F}
        m_str_pa1 = s_l.Indice

        ' stile dei vettori dei pali
        s_v = dis.Stili.AggiungiStileVettore(l * m_o.DisPalAltTesVet, "Arial", True)
        s_v.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        s_v.DimensioniPuntaFreccia = l * m_o.DisPalDimFreVet
        s_v.LunghezzaMinAsta = l * 2.5F * m_o.DisPalDimFreVet
        s_v.LunghezzaMaxAsta = l * 10.0F * m_o.DisPalDimFreVet
        s_v.UsaLunghezzaMinAsta = True
        s_v.UsaLunghezzaMaxAsta = True
        s_v.ScalaAstaDaModulo = l * 7.5F * m_o.DisPalDimFreVet
        m_sve_vpa = s_v.Indice

        ' stili di testo
        s_t = dis.Stili.AggiungiStileTesto(l * m_o.DisPalAltTesNum, "Arial", True)
        s_t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        m_ste_pal = s_t.Indice

        s_t = dis.Stili.AggiungiStileTesto(l * m_o.DisRisAltTes, "Arial", True)
        s_t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        m_ste_ris = s_t.Indice
    End Sub

    ''' <summary>
    ''' Disegna i pali.
    ''' </summary>
    ''' <param name="dis"></param>
    ''' <param name="ind"></param>
    ''' <remarks></remarks>
    Private Sub DisegnaPali( _
                ByVal dis As ICadDisegno, _
                ByVal ind As Model.IndicazioniDisegno _
                )
        ' For each pile, inclined piles first get their plan shadow; then every pile gets its head
        ' circle and its local x and y arrows.
        Dim al As New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro)
        For i As Integer = 0 To m_d.PalNumero - 1
            ' Only an exactly non-zero inclination draws the shadow; a vertical pile shows just
            ' its head.
            If m_d(i).Teta <> 0 Then
                dis.Stili.AttivaStileTratto(m_str_pa1)

                Dim d0, d1 As G2dPunto
                Dim v_lun As New G2dVettore(1, 0)
                ' The axis projection is unit x rotated by Beta in radians and scaled to
                ' L·sin(Teta). For example, Beta 90, Teta 30 and L 800 give a vector of length 400
                ' along +y from the head to the projected tip.
                v_lun.Ruota(m_d(i).Beta * Math.PI / 180)
                v_lun.Modulo = m_d(i).Lunghezza * Math.Sin(m_d(i).Teta * Math.PI / 180)
                d0 = New G2dPunto(m_d(i).x0, m_d(i).y0)
                d1 = d0.Traslato(v_lun)

                ' Axis segment from the head to the projected tip, drawn in the thin dash style.
                dis.AggiungiSegmento(d0, d1, String.Empty, m_o.DisPalCol1)

                ' The tip circle is drawn with the hidden hatch and the outline style; the default
                ' hatch is restored later for the head circle.
                dis.Stili.AttivaStileRetino("Nascosto")
                dis.Stili.AttivaStileTratto(m_str_pa0)
                dis.AggiungiCerchio(d1, m_d(i).Diametro, String.Empty, m_o.DisPalCol0)

                ' Unit normal to the axis. Both ends are shifted first by -D/2 and then by +D from
                ' there, ending at +D/2, so the two segments bound a band D wide around the axis.
                Dim v_ort As G2dVettore = v_lun.Clone
                v_ort.Versore()
                v_ort.Ruota90a()
                d0.Somma(v_ort, -0.5 * m_d(i).Diametro)
                d1.Somma(v_ort, -0.5 * m_d(i).Diametro)
                dis.AggiungiSegmento(d0, d1, String.Empty, m_o.DisPalCol0)
                d0.Somma(v_ort, m_d(i).Diametro)
                d1.Somma(v_ort, m_d(i).Diametro)
                dis.AggiungiSegmento(d0, d1, String.Empty, m_o.DisPalCol0)
            End If

            ' Hatch and outline style are set again on every pass, because the inclined branch may
            ' have left the hidden hatch active.
            dis.Stili.AttivaStileRetino("Predefinito")
            dis.Stili.AttivaStileTratto(m_str_pa0)
            Dim c As New G2dPunto(m_d(i).x0, m_d(i).y0)
            dis.AggiungiCerchio(c, m_d(i).Diametro, String.Empty, m_o.DisPalCol0)

            ' Local axes: x at Beta and y after a further 90° rotation of the same vector. Both
            ' start at the head centre and are labelled "x" and "y".
            dis.Stili.AttivaStileVettore(m_sve_vpa)
            Dim v As New G2dVettore(1, 0)
            v.Ruota(m_d(i).Beta * Math.PI / 180)
            dis.AggiungiVettore(c, v, True, "x", al, String.Empty, m_o.DisPalCol2)
            v.Ruota90a()
            dis.AggiungiVettore(c, v, True, "y", al, String.Empty, m_o.DisPalCol2)
        Next
    End Sub

    ''' <summary>
    ''' Disegna il simbolo del baricentro della sollecitazione.
    ''' </summary>
    ''' <param name="dis"></param>
    ''' <param name="ind"></param>
    ''' <remarks></remarks>
    Private Sub DisegnaSoll( _
                ByVal dis As ICadDisegno, _
                ByVal ind As Model.IndicazioniDisegno _
                )
        ' A cross of two diagonals ±10 drawing units around the load point. Its size is fixed and
        ' does not follow the reference length used for the other symbols.
        dis.Stili.AttivaStileTratto("Predefinito")
        Dim c As New G2dPunto(m_d.SolX0, m_d.SolY0)
        dis.AggiungiSegmento(c.Traslato(-10, -10), c.Traslato(10, 10), String.Empty, m_o.DisCarColLin)
        dis.AggiungiSegmento(c.Traslato(-10, +10), c.Traslato(10, -10), String.Empty, m_o.DisCarColLin)
    End Sub

    ''' <summary>
    ''' Disegna il testo.
    ''' </summary>
    ''' <param name="dis"></param>
    ''' <param name="ind"></param>
    ''' <remarks></remarks>
    Private Sub DisegnaTesti( _
                ByVal dis As ICadDisegno, _
                ByVal ind As Model.IndicazioniDisegno _
                )
        ' Pile numbers are 1-based, placed 0.55·D to the right of the head centre and aligned
        ' above that point.
        dis.Stili.AttivaStileTesto(m_ste_pal)
        For i As Integer = 0 To m_d.PalNumero - 1
            Dim c As New G2dPunto(m_d(i).x0 + 0.55 * m_d(i).Diametro, m_d(i).y0)
            Dim al As New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra)
            dis.AggiungiTesto(c, (i + 1).ToString, 0, al, String.Empty, m_o.DisPalCol3)
        Next

        ' Result boxes are added only when the drawing request includes the Risultati flag; the
        ' flag is tested with a bitwise And.
        If (ind.Elementi And Model.IndicazioniDisegno.ElementiDisegno.Risultati) = Model.IndicazioniDisegno.ElementiDisegno.Risultati Then
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            dis.Stili.AttivaStileTesto(m_ste_ris)

            ' lunghezza di riferimento
            Dim x0, x1, y0, y1 As Double
            m_d.EstremiFondazione(x0, x1, y0, y1)
            ' The grid has two columns, each half the foundation width wide and half as tall. A
            ' width of 400 gives lx = 200 and ly = 100, and the first row starts 25 below the
            ' lower extent.
            Dim lx As Double = (x1 - x0) / 2
            Dim ly As Double = lx * 0.5
            Dim d0 As New G2dPunto(x0, y0 - ly * 0.25)
            Dim d1 As G2dPunto
            Dim al As G2d.Allineamento

            Dim tsa() As String
            For i As Integer = 0 To m_d.PalNumero - 1
                ' The title box is offset 0.15·lx right and ly/4 down, and is 0.7·lx wide and ly/4
                ' tall.
                d1 = d0.Traslato(0.15 * lx, -ly / 4)
                al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
                dis.AggiungiCasellaTesto(d1, 0.7 * lx, ly / 4, "Palo " & (i + 1).ToString, _
                                         0, al, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, _
                                         String.Empty, m_o.DisRisColTes)

                ' The body box holds the lines returned by TestiPalo for this pile, joined into
                ' one string. It is 0.9·lx wide and three quarters of ly tall.
                d1 = d0.Traslato(0.05 * lx, -ly)
                al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
                tsa = m_r.TestiPalo(i, ind)
                dis.AggiungiCasellaTesto(d1, 0.9 * lx, ly * 3 / 4, _
                                         Util.StringaDaRighe(tsa), 0, _
                                         al, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero, _
                                         String.Empty, m_o.DisRisColTes)
                ' After each pile the origin moves one column right. After every second pile it
                ' moves down one row and back to x0, so piles 1 and 2 share a row and pile 3
                ' starts the next.
                d0 = d0.Traslato(lx, 0)
                If (i + 1) Mod 2 = 0 Then
                    d0 = d0.Traslato(0, -ly)
                    d0.x = x0
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Converte un modello di calcolo in Xml, versione 1
    ''' </summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare.</param>
    ''' <remarks></remarks>
    Private Sub ConvertiInXmlV1( _
                ByVal wrt As XmlWriter, _
                ByVal ns_uri As String _
                )
        ' Version 1.0 layout, the one ConvertiDaXmlV1 reads: np, then np pile elements, the soil
        ' and the loads, with no Campi, options or results.
        wrt.WriteStartElement("ModPaliSol", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("np", ns_uri, XmlConvert.ToString(m_d.PalNumero))
        For i As Integer = 0 To m_d.PalNumero - 1
            m_d(i).ConvertiInXml(wrt, ns_uri)
        Next

        m_d.Terreno.ConvertiInXml(wrt, ns_uri)

        m_d.Sollecitazioni.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Converte un modello di calcolo in Xml, versione 2
    ''' </summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare.</param>
    ''' <remarks></remarks>
    Private Sub ConvertiInXmlV2( _
                ByVal wrt As XmlWriter, _
                ByVal ns_uri As String, _
                ByVal c As Campi _
                )
        ' Version 2.0 layout. The child order (Campi, data, options, results) is the exact order
        ' ConvertiDaXmlV2 reads them.
        wrt.WriteStartElement("ModPaliSol", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        c.ConvertiInXml(wrt, ns_uri)
        m_d.ConvertiInXml(wrt, ns_uri)
        m_o.ConvertiInXml(wrt, ns_uri)
        m_r.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Carica un modello di calcolo in XML, versione 1.
    ''' </summary>
    ''' <param name="rdr">XmlReader da utilizzare</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare</param>
    ''' <remarks></remarks>
    Private Sub ConvertiDaXmlV1( _
                ByVal rdr As XmlReader, _
                ByVal ns_uri As String _
                )
        Dim depth, np, i As Integer
        Dim pl As List(Of ModPalo)
        Dim ter As ModTerreno
        Dim sol As ModSollecitazioni
        Dim pal As ModPalo

        ' legge gli attributi
        If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> "np" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol", "np")
        np = XmlConvert.ToInt32(rdr.Value)

        ' si posizione sulla radice per cercare gli elementi figli
        rdr.MoveToElement()
        depth = rdr.Depth

        ' passa al primo elemento figlio
        rdr.Read()
        ' An element with no children returns here, leaving the model data unchanged.
        If rdr.Depth <= depth Then Exit Sub

        ' crea il vettore dei pali
        pl = New List(Of ModPalo)(np)

        ' legge gli elementi figli
        For i = 0 To np - 1
            ' cerca un elemento
            Do Until rdr.NodeType = XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' carica l'elemento
            pal = New ModPalo
            pal.ConvertiDaXml(rdr, ns_uri)
            pl.Add(pal)
        Next

        ' trova il prossimo elemento
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        ' carica il terreno
        ter = New ModTerreno
        ter.ConvertiDaXml(rdr, ns_uri)

        ' trova il prossimo elemento
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        ' carica le sollecitazioni
        sol = New ModSollecitazioni
        sol.ConvertiDaXml(rdr, ns_uri)

        ' The piles, soil and loads are assigned only after all three have loaded. Any early Exit
        ' Sub above therefore leaves the model's current data untouched.
        m_d.Pali = pl
        m_d.Terreno = ter
        m_d.Sollecitazioni = sol

        ' Hands the reader back using the root depth, so the caller continues after the model
        ' element.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    ''' <summary>
    ''' Carica un modello di calcolo in XML, versione 2.
    ''' </summary>
    ''' <param name="rdr">XmlReader da utilizzare</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare</param>
    ''' <remarks></remarks>
    Private Sub ConvertiDaXmlV2( _
                ByVal rdr As XmlReader, _
                ByVal ns_uri As String, _
                ByVal c As Campi _
                )
        ' The reader may still be on the version attribute; MoveToElement returns it to the
        ' element before its depth is taken.
        Dim depth As Integer

        ' si posizione sulla radice per cercare gli elementi figli
        rdr.MoveToElement()
        depth = rdr.Depth

        ' passa al primo elemento figlio
        rdr.Read()
        If rdr.Depth <= depth Then Exit Sub

        ' carica la struttura corrente
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop
        ' The Campi block comes first, then data, options and results, each found by skipping
        ' non-element nodes; the parent closing early ends loading at that point.
        c.ConvertiDaXml(rdr, ns_uri)

        ' trova il prossimo elemento
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        ' carica i dati
        m_d.ConvertiDaXml(rdr, ns_uri)

        ' trova il prossimo elemento
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        ' carica le opzioni
        m_o.ConvertiDaXml(rdr, ns_uri)

        ' trova il prossimo elemento
        Do Until rdr.NodeType = XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        ' carica i risultati
        m_r.ConvertiDaXml(rdr, ns_uri)

        ' Leaves the reader with respect to the root depth recorded above.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento Xml.
    ''' </summary>
    ''' <param name="ns_prefix">prefisso da utilizzare con il namespace.</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Bare name without a prefix, "prefix:ModPaliSol" with one.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModPaliSol"
        Else
            Return ns_prefix & ":ModPaliSol"
        End If
    End Function

#End Region

#Region "Funzioni Protette"

    ''' <summary>
    ''' Restituisce il modello di calcolo come dati di base.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property DatiCalcolo() As ModDati
        Get
            ' Same instance as Dati, exposed to the base class through its base type.
            Return m_d
        End Get
    End Property

    ''' <summary>
    ''' Restituisce le opzioni come modello di base.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property OpzioniCalcolo() As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    ''' <summary>
    ''' Restituisce i risultati come modello di base.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property RisultatiCalcolo() As ModRisultati
        Get
            Return m_r
        End Get
    End Property

    ''' <summary>
    ''' Esegue il calcolo ed inserisce I risultati all'interno dell'oggetto.
    ''' </summary>
    ''' <param name="eer">Errori riportati in fase di calcolo in caso di errore oppure di avvertimento.</param>
    ''' <returns>False in caso di errore.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function EseguiCalcolo( _
                    ByVal eer As IErrAscoltatoreEsteso _
                    ) As Boolean
        ' determina la matrice rigidezza della palificata
        Dim mat As MatMatrice = m_d.MatGlobale()

        ' effettua la fattorizzazione LU della matrice di rigidezza della struttura
        Dim fct As New MatFattLU(mat)
        ' Factorized once and reused for every load case, because only the right-hand side changes
        ' between cases.
        fct.Fattorizza()

        ' One vector reused for all cases. Risolvi turns the loads into displacements in place, as
        ' the copy below reads the solution back from sol.
        Dim sol As New MatVettore(6)
        ' The results are sized to the number of load cases before each entry is filled by index.
        m_r.Imposta(m_d.SolNumero)

        ' risolve le condizioni di carico
        For i As Integer = 0 To m_d.SolNumero - 1
            ' imposta i termini noti della condizione di carico
            sol(0) = m_d.SolTx(i)
            ' Forces enter in system order (x, z, -y): Tx, then Nz, then Ty negated.
            sol(1) = m_d.SolNz(i)
            sol(2) = -m_d.SolTy(i)
            ' Moments are moved from the application point (X0, Y0, Z0) to the global origin as M
            ' + r × F, then stored in system order (about x, about z, minus about y). Example:
            ' only Nz = -1000 at X0 = 50 gives sol(1) = -1000, sol(3) = 0, sol(4) = 0 and sol(5) =
            ' -(0 + 0 - (-1000)(50)) = -50000.
            sol(3) = m_d.SolMx(i) + m_d.SolNz(i) * m_d.SolY0 - m_d.SolTy(i) * m_d.SolZ0
            sol(4) = m_d.SolMz(i) - m_d.SolTx(i) * m_d.SolY0 + m_d.SolTy(i) * m_d.SolX0
            sol(5) = -(m_d.SolMy(i) + m_d.SolTx(i) * m_d.SolZ0 - m_d.SolNz(i) * m_d.SolX0)

            ' risolve la condizione di carico
            fct.Risolvi(sol)

            ' copia I risultati
            m_r(i) = New RisSpostamenti(sol(0), sol(1), sol(2), sol(3), sol(4), sol(5))
        Next

        ' This is the only return, reached after every load case has been solved.
        Return True
    End Function

    ''' <summary>
    ''' Disegna il modello.
    ''' </summary>
    ''' <param name="dis">Disegno di destinazione.</param>
    ''' <param name="ind">Indicazioni sul disegno da creare.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        ' crea gli stili di disegno
        CreaStiliDisegno(dis, ind)

        ' disegna il modello
        DisegnaPali(dis, ind)
        ' Styles are created first because DisegnaPali and DisegnaTesti activate them by the
        ' stored indices.
        DisegnaSoll(dis, ind)
        DisegnaTesti(dis, ind)
    End Sub

    ''' <summary>
    ''' Esegue la relazione completa.
    ''' </summary>
    ''' <param name="rel">Relazione all'interno della quale inserire gli elementi.</param>
    ''' <param name="ind">Indicazioni per la generazione della relazione.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub EseguiRelazioneCompleta( _
                            ByVal rel As RelRelazione, _
                            ByVal ind As Model.IndicazioniRelazione _
                            )
        ' One text-options value is shared by all tables. Rounding starts at base order -2, and
        ' later tables change the order for each column group.
        Dim sesr As SdcSestettoSol = Nothing
        Dim tab_sol As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        tab_sol.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        tab_sol.OpzioniNumero.OrdineBase = -2

        Dim i, j As Integer
        Dim img As String
        Dim mat As MatMatrice
        Dim t As RelTesto
        Dim p As RelEParagrafo
        Dim c As RelEImmagine
        Dim s As RelETabella
        Dim r As RelTabRiga
        Dim d As RelTabCella

        ' crea il titolo
        Dim tit As RelETitolo
        ' The main title adds the model description in brackets only when one is set.
        If String.IsNullOrEmpty(Descrizione) Then
            tit = New RelETitolo("Distribuzione delle sollecitazioni in un gruppo di pali su suolo elastico.", 1, rel)
        Else
            tit = New RelETitolo("Distribuzione delle sollecitazioni in un gruppo di pali su suolo elastico (" & Descrizione & ").", 1, rel)
        End If

        If ind.InserisciImmagini = True Then
            ' The plan is rendered as a JPEG into a temporary file with both model and result
            ' elements, then inserted at most MaxLarghezzaImmagini wide and tall.
            img = IO.Path.GetTempFileName()
            Me.ImmagineModello(img, Imaging.ImageFormat.Jpeg, New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Modello Or Model.IndicazioniDisegno.ElementiDisegno.Risultati), ind.PixelImmagini)
            c = New RelEImmagine(img, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.Massime, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
            c.DidInserisci("Pianta della palificata con il calcolo delle azioni sui pali.")
        End If

        ' crea il titolo
        tit = New RelETitolo("Descrizione del metodo di calcolo.", 2, rel)

        p = New RelEParagrafo(rel)
        t = New RelTesto("Vengono valutate le azioni in testa a ciascun palo di un gruppo collegato da una fondazione infinitamente rigida. Il calcolo viene eseguito risolvendo il sistema lineare i cui termini noti sono costituiti dalle azioni imposte alla fondazione e le cui incognite sono i sei spostamenti rigidi concessi alla stessa. Il sistema è definito dalla matrice rigidezza globale della struttura, i cui termini derivano dalla somma del contributo di ciascun palo, secondo il procedimento indicato da Bowles (1974, 1987). La rigidezza dei pali è valutata secondo la teoria di Randolph (1981), Fleming (1985) e Timoshenko (1970), in funzione del modulo elastico dei pali e del modulo di taglio del terreno (quest'ultimo assunto costante o linearmente variabile con la quota).")
        p.Inserisci(t)

        p = New RelEParagrafo(rel)
        p.Inserisci("Il sistema di riferimento globale della fondazione è costituito da una terna di assi ortonormali (x,y,z). Le sollecitazioni applicate alla fondazione e le coordinate di tutti gli elementi sono espresse rispetto a questo riferimento. Per ciascun palo è definito un sistema di riferimento locale, la cui origine si trova al centro della sezione di testa del palo. Il sistema locale è solidale col palo, la cui rotazione rispetto al sistema globale è definita due angoli di seguito definiti. ")
        p.Inserisci("b", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(" è misurato dalla proiezione del palo sul piano all'asse x, in senso antiorario.")
        p.Inserisci("q", RelStileTes.RelCarTipo.Greco)
        p.Inserisci(" è l'angolo che definisce l'inclinazione del palo rispetto alla verticale.")

        ' crea il titolo
        tit = New RelETitolo("Descrizione della palificata.", 2, rel)

        ' descrive la fondazione
        tit = New RelETitolo("Fondazione.", 3, rel)
        p = New RelEParagrafo(rel)
        p.Inserisci("Le dimensioni e la forma della fondazione non sono significative ai fini del calcolo, per l'analisi svolta è sufficiente ipotizzare che sia sufficientemente massiccia da subire uno spostamento perfettamente rigido, e che distruibuisca le azioni ricevute dalla struttura interamente ai pali collegati. Si assume che nella testata non si abbiano nè estensioni nè flessioni, in modo che la distanza fra i pali rimanga costante.")

        ' descrive i pali
        tit = New RelETitolo("Pali.", 3, rel)
        p = New RelEParagrafo(rel)
        p.Inserisci("La seguente tabella riassume le caratteristiche dei ")
        ' The pile count in the sentence comes from the current data.
        p.Inserisci(m_d.PalNumero.ToString)
        p.Inserisci(" pali collegati dalla fondazione.")

        ' Pile table: one grey header row, then one row per pile, with lengths and angles
        ' converted through the unit conventions in the request.
        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nome")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("x ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("y ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("z ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("D ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("L ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("b", RelStileTes.RelCarTipo.Greco)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", RelStileTes.RelCarTipo.Greco)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("E ")
        d.Inserisci(UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("n", RelStileTes.RelCarTipo.Greco)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Vincolo")

        ' inserisce le informazioni sui pali
        For i = 0 To m_d.PalNumero - 1
            r = New RelTabRiga(s)

            d = New RelTabCella(r)
            d.Inserisci("Palo " & (i + 1).ToString)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).x0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).y0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).z0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).Diametro, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).Lunghezza, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).Beta, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).Teta, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d(i).ModEl, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            ' The Poisson ratio has no unit and is printed with two decimals.
            d.Inserisci(String.Format("{0:N2}", m_d(i).CoeffPoisson))

            d = New RelTabCella(r)
            If m_d(i).Incernierato = False Then
                d.Inserisci("incastro")
            Else
                d.Inserisci("cerniera")
            End If
        Next

        ' descrive il terreno
        tit = New RelETitolo("Terreno.", 3, rel)
        p = New RelEParagrafo(rel)
        p.Inserisci("Il terreno è considerato un mezzo elastico, caratterizzato da un modulo di taglio")
        ' An exactly zero gradient is described as a constant modulus; any other value gives the
        ' linear form G = G0 + ΔG·z.
        If m_d.TerDeltaModG = 0 Then
            p.Inserisci(" costante G = ")
            p.Inserisci(m_d.TerModG, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, tab_sol)
        Else
            p.Inserisci(" variabile con l'approfondimento secondo la relazione G = ")
            p.Inserisci(m_d.TerModG, UMisConvenzioni.Tipologia.Tensioni, ind.UMConvenzioni, tab_sol)
            p.Inserisci(" + ")
            p.Inserisci(m_d.TerDeltaModG, UMisConvenzioni.Tipologia.CoefficientiDiWinkler, ind.UMConvenzioni, tab_sol)
            p.Inserisci(" z")
        End If
        p.Inserisci(", e da un coefficiente di Poisson ")
        p.Inserisci("n", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        p.Inserisci(" = ")
        p.Inserisci(String.Format("{0:N2}", m_d.TerCoeffPoisson))
        p.Inserisci(".")

        tit = New RelETitolo("Risultati.", 2, rel)

        ' descrive le condizioni di carico
        tit = New RelETitolo("Parametri del calcolo.", 3, rel)
        p = New RelEParagrafo(rel)
        ' Gives the application point of the loads, followed by a table with one row per load case
        ' in its original units.
        p.Inserisci("Il calcolo è stato eseguito considerando le seguenti condizioni di carico applicate alla fondazione, nel punto di coordinate x,y,z = ")
        p.Inserisci(m_d.SolX0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol)
        p.Inserisci(",")
        p.Inserisci(m_d.SolY0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol)
        p.Inserisci(",")
        p.Inserisci(m_d.SolZ0, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol)
        p.Inserisci(":")

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Numero")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nome")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nz ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Tx ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Ty ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mx ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("My ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mz ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        ' The load-case rows show the number (1-based), the name and the six components as
        ' entered, before any transport to the origin.
        For i = 0 To m_d.SolNumero - 1
            r = New RelTabRiga(s)

            d = New RelTabCella(r)
            d.Inserisci((i + 1).ToString)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolNome(i))

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolNz(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolTx(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolTy(i), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolMx(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolMy(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            d = New RelTabCella(r)
            d.Inserisci(m_d.SolMz(i), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)
        Next

        p = New RelEParagrafo(rel)
        p.Inserisci(" Le forze sono considerate positive se concordi con le direzioni degli assi del sistema globale, precedentemente definito, ed i momenti se antiorari attorno agli stessi assi.")

        p = New RelEParagrafo(rel)
        p.Inserisci("La seguente tabella riassume le grandezze caratteristiche della rigidezza di ciascun palo secondo le teorie utilizzate.")

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nome")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Lunghezza critica ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Lunghezza attiva ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        Dim lcr, laz As Double
        For i = 0 To m_d.PalNumero - 1
            r = New RelTabRiga(s)

            d = New RelTabCella(r)
            d.Inserisci("Palo " & (i + 1).ToString)

            ' Critical length from pile diameter and modulus and from the soil modulus, gradient
            ' and Poisson ratio; the active length below uses the same data without the Poisson
            ' ratio.
            lcr = Geo.PaloRandolphLc(m_d(i).Diametro, m_d(i).ModEl, m_d.TerModG, m_d.TerDeltaModG, m_d.TerCoeffPoisson)
            d = New RelTabCella(r)
            d.Inserisci(lcr, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

            laz = Geo.PaloFlemingLa(m_d(i).Diametro, m_d(i).ModEl, m_d.TerModG, m_d.TerDeltaModG)
            d = New RelTabCella(r)
            d.Inserisci(laz, UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
        Next

        ' descrive la rigidezza della struttura
        p = New RelEParagrafo(rel)
        p.Inserisci("La seguente tabella rappresenta la matrice di rigidezza globale della palificata.")
        ' The matrix is rebuilt from the current data, not taken from the calculation, so it
        ' matches the other tables only while the data are unchanged.
        mat = m_d.MatGlobale()

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        ' The empty corner cell loses its top and left borders.
        d.Stile.RigaSup = False
        d.Stile.RigaSin = False
        d.Stile.SfoColore = Color.LightGray

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("u")
        d.Inserisci("x", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [cm]")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("v")
        d.Inserisci("y", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [cm]")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("w")
        d.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [cm]")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", RelStileTes.RelCarTipo.Greco)
        d.Inserisci("x", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [rad]")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", RelStileTes.RelCarTipo.Greco)
        d.Inserisci("y", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [rad]")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", RelStileTes.RelCarTipo.Greco)
        d.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" [rad]")

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("Tx [daN]")

        d = New RelTabCella(r)
        ' The matrix is stored in system order (x, z, -y, about x, about z, minus about y). This
        ' table reorders rows and columns to x, y, z and negates an entry when exactly one of its
        ' two indices is a flipped one (2 or 5): the x–y term is -mat(0, 2), while y–y uses mat(2,
        ' 2) unchanged.
        d.Inserisci(String.Format("{0:N2}", mat(0, 0)), New RelStileTes(False, True))

        d = New RelTabCella(r)
        ' Header units in this table are fixed text, and values are printed raw in N2 format,
        ' without the unit conversion used in the other tables.
        d.Inserisci(String.Format("{0:N2}", -mat(0, 2)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(0, 1)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(0, 3)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(0, 5)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(0, 4)))

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("Ty [daN]")

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(2, 0)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(2, 2)), New RelStileTes(False, True))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(2, 1)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(2, 3)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(2, 5)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(2, 4)))

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("Nz [daN]")

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(1, 0)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(1, 2)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(1, 1)), New RelStileTes(False, True))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(1, 3)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(1, 5)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(1, 4)))

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("Mx [daNcm]")

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(3, 0)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(3, 2)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(3, 1)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(3, 3)), New RelStileTes(False, True))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(3, 5)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(3, 4)))

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("My [daNcm]")

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(5, 0)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(5, 2)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(5, 1)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(5, 3)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(5, 5)), New RelStileTes(False, True))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(5, 4)))

        r = New RelTabRiga(s)
        d = New RelTabCella(r)
        d.Inserisci("Mz [daNcm]")

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(4, 0)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(4, 2)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(4, 1)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(4, 3)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", -mat(4, 5)))

        d = New RelTabCella(r)
        d.Inserisci(String.Format("{0:N2}", mat(4, 4)), New RelStileTes(False, True))

        tit = New RelETitolo("Spostamenti della fondazione.", 3, rel)
        p = New RelEParagrafo(rel)
        p.Inserisci("Lo spostamento rigido della fondazione è definito dalle seguenti componenti:")

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Cond.")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("u ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("v ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("w ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("x", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("y", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        For i = 0 To m_d.SolNumero - 1
            r = New RelTabRiga(s)
            ' Each row starts again at order -2 for translations, because the rotation columns of
            ' the previous row left it at -3.
            tab_sol.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
            tab_sol.OpzioniNumero.OrdineBase = -2

            d = New RelTabCella(r)
            d.Inserisci((i + 1).ToString)
            d = New RelTabCella(r)
            d.Inserisci(m_r.SpostU(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
            d = New RelTabCella(r)
            d.Inserisci(m_r.SpostV(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
            d = New RelTabCella(r)
            d.Inserisci(m_r.SpostW(i), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
            tab_sol.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
            tab_sol.OpzioniNumero.OrdineBase = -3

            d = New RelTabCella(r)
            ' Rotations are turned from radians into degrees before unit formatting, e.g. 0.001
            ' rad prints as about 0.0573°.
            d.Inserisci(m_r.SpostRotX(i) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
            d = New RelTabCella(r)
            d.Inserisci(m_r.SpostRotY(i) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
            d = New RelTabCella(r)
            d.Inserisci(m_r.SpostRotZ(i) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
        Next

        ' inserisce gli spostamenti e le sollecitazioni dei pali
        tit = New RelETitolo("Spostamenti e sollecitazioni dei pali.", 3, rel)
        p = New RelEParagrafo(rel)
        p.Inserisci("La seguente tabella riassume gli spostamenti e le sollecitazioni in testa a ciascun palo, espresse nel sistema di riferimento locale.")

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Palo")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Cond.")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Tx ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Ty ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nz ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mx ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("My ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mz ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("u ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("v ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("w ")
        d.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("x", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("y", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("q", New RelStileTes(RelStileTes.RelCarTipo.Greco))
        d.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
        d.Inserisci(" ")
        d.Inserisci(UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniSimbolo)

        ' Both vectors are reused for every pile and case. RisultatiPalo overwrites them with the
        ' local displacements and the local actions of pile i under case j.
        Dim sp As New MatVettore(6)
        Dim ss As New MatVettore(6)
        For i = 0 To m_d.PalNumero - 1
            For j = 0 To m_d.SolNumero - 1
                ' riporta I risultati
                m_r.RisultatiPalo(i, j, sp, ss)

                ' crea le nuove righe
                r = New RelTabRiga(s)

                d = New RelTabCella(r)
                d.Inserisci((i + 1).ToString)

                d = New RelTabCella(r)
                d.Inserisci((j + 1).ToString)

                ' Forces and moments round at order -1, displacements below at order -3; both are
                ' reset on every row.
                tab_sol.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
                tab_sol.OpzioniNumero.OrdineBase = -1

                d = New RelTabCella(r)
                ' Local vectors are ordered so that index 2 shows as x, index 1 as y and index 0,
                ' negated, as z. Moments follow the same pattern with 5, 4 and -3, matching the
                ' Tx, Ty, Nz, Mx, My, Mz headers.
                d.Inserisci(ss(2), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(ss(1), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(-ss(0), UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(ss(5), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(ss(4), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(-ss(3), UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

                tab_sol.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
                tab_sol.OpzioniNumero.OrdineBase = -3

                d = New RelTabCella(r)
                ' Displacements use the same index mapping as the actions, with the three
                ' rotations converted from radians to degrees.
                d.Inserisci(sp(2), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(sp(1), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(-sp(0), UMisConvenzioni.Tipologia.Lunghezze, ind.UMConvenzioni, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(sp(5) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(sp(4) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
                d = New RelTabCella(r)
                d.Inserisci(-sp(3) * 180 / Math.PI, UMisGrandezza.AngoloPiano, ind.UMSistema, tab_sol.OpzioniNumero)
            Next
        Next

        ' inserisce l'elenco delle sollecitazioni e degli spostamenti massimi dei pali
        tit = New RelETitolo("Sollecitazioni massime in testa ai pali.", 3, rel)
        ' Twelve rows follow, a maximum and a minimum for each of the six components, searched
        ' over every pile and load case.
        p = New RelEParagrafo(rel)
        p.Inserisci("La seguente tabella elenca i sestetti corrispondenti al massimo valore di ciascuna sollecitazione in testa ad un palo. La ricerca è effettutata fra tutti i pali e le condizioni di carico, le sollecitazioni sono espresse nel sistema di riferimento locale.")

        s = New RelETabella(rel)
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Max-Min")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Tx ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Ty ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Nz ")
        d.Inserisci(UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mx ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("My ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Mz ")
        d.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniSimbolo)

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Palo")

        d = New RelTabCella(r)
        d.StileCrea()
        d.Stile.SfoColore = Color.LightGray
        d.Inserisci("Cond.")

        ' massimo tx
        m_r.SestettoMax(Sdc.CarSol3d.Tx, False, sesr, i, j)
        ' SestettoMax with False finds the largest Tx. The call fills sesr with the whole local
        ' sextet at that point, and i and j with its pile and case, printed 1-based in the last
        ' two columns.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Tx +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo tx
        m_r.SestettoMax(Sdc.CarSol3d.Tx, True, sesr, i, j)
        ' With True the search returns the smallest value. It overwrites sesr, i and j, so each
        ' row must be written before the next search.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Tx -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' massimo ty
        m_r.SestettoMax(Sdc.CarSol3d.Ty, False, sesr, i, j)
        ' The largest lateral force along y, with the full sextet in which it occurs.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Ty +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo Ty
        m_r.SestettoMax(Sdc.CarSol3d.Ty, True, sesr, i, j)
        ' The smallest Ty row; its pile and case may differ from those of the maximum.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Ty -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' massimo Nz
        m_r.SestettoMax(Sdc.CarSol3d.Nz, False, sesr, i, j)
        ' The largest axial force, followed by the smallest in the next row.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Nz +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo Nz
        m_r.SestettoMax(Sdc.CarSol3d.Nz, True, sesr, i, j)
        ' The minimum axial row uses the same column layout as every other row in the table.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Nz -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' massimo Mx
        m_r.SestettoMax(Sdc.CarSol3d.Mx, False, sesr, i, j)
        ' Bending moment rows start here. Each shows the full sextet, so the forces that accompany
        ' the peak moment can be read alongside it.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Mx +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo Mx
        m_r.SestettoMax(Sdc.CarSol3d.Mx, True, sesr, i, j)
        ' The smallest Mx with its pile and load case.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Mx -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' massimo My
        m_r.SestettoMax(Sdc.CarSol3d.My, False, sesr, i, j)
        ' The largest My, searched over all pile and case pairs like the rows above.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("My +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo My
        m_r.SestettoMax(Sdc.CarSol3d.My, True, sesr, i, j)
        ' The smallest My row.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("My -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' massimo Mz
        m_r.SestettoMax(Sdc.CarSol3d.Mz, False, sesr, i, j)
        ' The largest torsional moment about the pile axis.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Mz +")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)

        ' minimo Mz
        m_r.SestettoMax(Sdc.CarSol3d.Mz, True, sesr, i, j)
        ' The last row of the table is the smallest Mz.
        r = New RelTabRiga(s)

        d = New RelTabCella(r)
        d.Inserisci("Mz -")

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorX, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorY, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.NorZ, UMisConvenzioni.Tipologia.Forze, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomX, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomY, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci(sesr.MomZ, UMisConvenzioni.Tipologia.CoppieEMomenti, ind.UMConvenzioni, tab_sol.OpzioniNumero)

        d = New RelTabCella(r)
        d.Inserisci((i + 1).ToString)

        d = New RelTabCella(r)
        d.Inserisci((j + 1).ToString)
    End Sub

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' Restituisce una copia del modello.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As ModModello
        Dim v_c As ModPaliSol

        ' esegue una shallow copy dell'oggetto
        v_c = CType(Me.MemberwiseClone(), ModPaliSol)

        ' esegue una deep copy dell' oggetto
        v_c.m_d = CType(m_d.Clone(), ModPaliSolDati)
        v_c.m_o = CType(m_o.Clone(), ModPaliSolOpzioni)
        ' Data, options and results are each cloned, so the copy shares none of them with the
        ' original.
        v_c.m_r = CType(m_r.Clone(), ModPaliSolRisultati)

        ' copia I riferimenti al modello
        v_c.m_r.Dati = v_c.m_d
        ' Together with the line above, this points the copied results at the copy's own data and
        ' options. Without it the clone's results would still read the original model's data and
        ' options.
        v_c.m_r.Opzioni = v_c.m_o

        Return v_c
    End Function

    ''' <summary>
    ''' Esegue il test di uguaglianza per due oggetti.
    ''' </summary>
    ''' <param name="obj">Oggetto da comparare.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base-class fields are compared first, then data, options and results through
        ' Object.Equals.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModPaliSol Then Return False

        Dim v_o As ModPaliSol
        v_o = CType(obj, ModPaliSol)
        If Not Object.Equals(m_d, v_o.m_d) Then Return False
        If Not Object.Equals(m_o, v_o.m_o) Then Return False
        If Not Object.Equals(m_r, v_o.m_r) Then Return False

        Return True
    End Function

#End Region

#Region "IXmlConvertibile"

    ''' <summary>
    ''' Memorizza I dati della classe in un formato XML.
    ''' </summary>
    ''' <param name="wrt">XmlWriter da utilizzare.</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare.</param>
    ''' <param name="c">Campi della classe base da inserire.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataInXml( _
                ByVal wrt As XmlWriter, _
                ByVal ns_uri As String, _
                ByVal c As Campi _
                )
        ' Saving always writes the 2.0 layout, including the Campi block, options and results.
        ConvertiInXmlV2(wrt, ns_uri, c)
    End Sub

    ''' <summary>
    ''' Ripristina I dati della classe da un formato XML.
    ''' </summary>
    ''' <param name="rdr">XmlReader da utilizzare.</param>
    ''' <param name="ns_uri">uri del namespace da utilizzare.</param>
    ''' <param name="c">Campi da ripristinare.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub ConvertiDerivataDaXml( _
                ByVal rdr As XmlReader, _
                ByVal ns_uri As String, _
                ByVal c As Campi _
                )
        Dim v_versione As String

        ' legge l'elemento
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSol" Then
            Throw New ErrXmlConvNomeElementoException("ModPaliSol", rdr.LocalName)
        End If

        ' The version must be the first attribute. The reader is left on it, which ConvertiDaXmlV1
        ' relies on to find np next.
        If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSol", "versione")

        v_versione = rdr.Value

        Select Case v_versione
            Case "1.0"
                ConvertiDaXmlV1(rdr, ns_uri)
                ' The 1.0 layout has no Campi block, so the base-class fields are reset after
                ' loading.
                c.Reimposta()
            Case "2.0"
                ConvertiDaXmlV2(rdr, ns_uri, c)
            Case Else
                ' Any version other than 1.0 or 2.0 is rejected before the model is changed.
                Throw New ErrXmlConvVersioneException("ModPaliSol", rdr.Value)
        End Select
    End Sub

#End Region

End Class
