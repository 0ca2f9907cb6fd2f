' Stores a set of earthquake-related inputs for a wall calculation (an on/off flag, two category
' values from NorNTC17gen18, five text descriptions and four numeric factors) and saves and loads
' them as XML. The properties only read and write the private fields. ConvertiInXml writes one
' empty element: a version attribute first, then one attribute per field. ConvertiDaXml must be
' called with the reader on that element's start tag. It checks the name and version, copies the
' attributes it knows back into the fields, and leaves the reader past the element.
Imports MideVan.NorNTC17gen18
Namespace Muri
    ''' <summary>
    ''' Every field is a value type or a string, so marking the class Serializable needs nothing
    ''' more to cover its whole state.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class EstMuriDatiNormaNTC18
        Implements IXmlConvertibile
        ''' <summary>
        ''' Exposed as SismaAttivo; this class only stores and serializes it, and tests it nowhere.
        ''' </summary>
        Private m_SSM1_Si As Boolean
        Private m_SSM1_CatTopo As NorNTC17gen18.CategoriaTopografica
        Private m_SSM1_CatSott As NorNTC17gen18.CategoriaSottosuolo
        Private m_SSM1_desloc As String
        Private m_SSM1_desvno As String
        Private m_SSM1_descus As String
        Private m_SSM1_desslu As String
        Private m_SSM1_dessle As String
        Private m_SSM1_Fov As Double 'Fattore Fo di accelerazione massima su superficie orizzontale sulla verticale = Omnia!SLV.get_F0
        Private m_SSM1_agv As Double 'Accelerazione massima su superfici orizzontali per SLV = Omnia!SLV.get_agSuoloC
        Private m_SSM1_Fod As Double 'Fattore Fo di accelerazione massima su superficie orizzontale sulla verticale = Omnia!SLD.get_F0
        Private m_SSM1_agd As Double 'Accelerazione massima su superfici orizzontali per SLD = Omnia!SLD.get_agSuoloC

        ''' <summary>
        ''' Fields keep their language defaults until set: False for the flag, the zero member of
        ''' each category enum, Nothing for the strings and 0.0 for the doubles.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Property SismaAttivo() As Boolean
            Get
                Return m_SSM1_Si
            End Get
            Set(ByVal value As Boolean)
                m_SSM1_Si = value
            End Set
        End Property
        Public Property SismaCategoriaTopografica() As NorNTC17gen18.CategoriaTopografica
            Get
                Return m_SSM1_CatTopo
            End Get
            Set(ByVal value As NorNTC17gen18.CategoriaTopografica)
                m_SSM1_CatTopo = value
            End Set
        End Property
        Public Property SismaCategoriaSottosuolo() As NorNTC17gen18.CategoriaSottosuolo
            Get
                Return m_SSM1_CatSott
            End Get
            Set(ByVal value As NorNTC17gen18.CategoriaSottosuolo)
                m_SSM1_CatSott = value
            End Set
        End Property
        Public Property SismaLocalita() As String
            Get
                Return m_SSM1_desloc
            End Get
            Set(ByVal value As String)
                m_SSM1_desloc = value
            End Set
        End Property
        Public Property SismaVitaNominale() As String
            Get
                Return m_SSM1_desvno
            End Get
            Set(ByVal value As String)
                m_SSM1_desvno = value
            End Set
        End Property
        Public Property SismaClasseDUso() As String
            Get
                Return m_SSM1_descus
            End Get
            Set(ByVal value As String)
                m_SSM1_descus = value
            End Set
        End Property
        Public Property SismaTipoSlu() As String
            Get
                Return m_SSM1_desslu
            End Get
            Set(ByVal value As String)
                m_SSM1_desslu = value
            End Set
        End Property
        Public Property SismaTipoSle() As String
            Get
                Return m_SSM1_dessle
            End Get
            Set(ByVal value As String)
                m_SSM1_dessle = value
            End Set
        End Property
        ''' <summary>
        ''' Property and field names do not line up (SismaF0Slu maps to m_SSM1_Fov, SismaAgSle to
        ''' m_SSM1_agd). The XML attribute names follow the field names, so keep both mappings in
        ''' mind when renaming.
        ''' </summary>
        Public Property SismaF0Slu() As Double
            Get
                Return m_SSM1_Fov
            End Get
            Set(ByVal value As Double)
                m_SSM1_Fov = value
            End Set
        End Property
        Public Property SismaAgSlu() As Double
            Get
                Return m_SSM1_agv
            End Get
            Set(ByVal value As Double)
                m_SSM1_agv = value
            End Set
        End Property
        Public Property SismaF0Sle() As Double
            Get
                Return m_SSM1_Fod
            End Get
            Set(ByVal value As Double)
                m_SSM1_Fod = value
            End Set
        End Property
        Public Property SismaAgSle() As Double
            Get
                Return m_SSM1_agd
            End Get
            Set(ByVal value As Double)
                m_SSM1_agd = value
            End Set
        End Property

        ''' <summary>
        ''' XmlConvert gives culture-invariant text, so files read back the same on any locale; for
        ''' example 0.25 is written as "0.25" even where the decimal separator is a comma.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("EstMuriDatiNormaNTC18", ns_uri)
            ' This literal must match the check in ConvertiDaXml. If one changes without the
            ' other, files written by this code will fail to load with
            ' ErrXmlConvVersioneException.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("SSM1_Si", ns_uri, Xml.XmlConvert.ToString(m_SSM1_Si))
            ' Both categories are stored as integers, so changing the values of
            ' NorNTC17gen18.CategoriaTopografica or NorNTC17gen18.CategoriaSottosuolo changes the meaning of saved files.
            wrt.WriteAttributeString("SSM1_CatTopo", ns_uri, Xml.XmlConvert.ToString(CInt(m_SSM1_CatTopo)))
            wrt.WriteAttributeString("SSM1_CatSott", ns_uri, Xml.XmlConvert.ToString(CInt(m_SSM1_CatSott)))
            wrt.WriteAttributeString("SSM1_desloc", ns_uri, m_SSM1_desloc)
            wrt.WriteAttributeString("SSM1_desvno", ns_uri, m_SSM1_desvno)
            wrt.WriteAttributeString("SSM1_descus", ns_uri, m_SSM1_descus)
            wrt.WriteAttributeString("SSM1_desslu", ns_uri, m_SSM1_desslu)
            wrt.WriteAttributeString("SSM1_dessle", ns_uri, m_SSM1_dessle)
            wrt.WriteAttributeString("SSM1_Fov", ns_uri, Xml.XmlConvert.ToString(m_SSM1_Fov))
            wrt.WriteAttributeString("SSM1_agv", ns_uri, Xml.XmlConvert.ToString(m_SSM1_agv))
            wrt.WriteAttributeString("SSM1_Fod", ns_uri, Xml.XmlConvert.ToString(m_SSM1_Fod))
            wrt.WriteAttributeString("SSM1_agd", ns_uri, Xml.XmlConvert.ToString(m_SSM1_agd))
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The reader must be positioned on the element's start tag, not on whitespace or a parent
        ''' node. Otherwise the first check throws ErrXmlConvNomeElementoException.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiNormaNTC18" Then
                Throw New ErrXmlConvNomeElementoException("EstMuriDatiNormaNTC18", rdr.LocalName)
            End If
            ' The version must be the first attribute. ConvertiInXml always writes it first, so a
            ' file edited by hand with reordered attributes is rejected here.
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiNormaNTC18", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstMuriDatiNormaNTC18", rdr.Value)
            End If
            ' The remaining attributes may come in any order, and unknown names are ignored. A
            ' missing attribute leaves its field unchanged, so loading into an object that already
            ' holds data keeps the old values for absent attributes.
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    ' A malformed boolean or number makes XmlConvert throw FormatException partway
                    ' through the loop. Fields read before the bad attribute are then already
                    ' overwritten.
                    Case "SSM1_Si" : m_SSM1_Si = Xml.XmlConvert.ToBoolean(rdr.Value)
                    ' CType does not check the integer against the enum's members, so an unknown
                    ' code is stored as an undefined category value instead of failing.
                    Case "SSM1_CatTopo" : m_SSM1_CatTopo = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorNTC17gen18.CategoriaTopografica)
                    Case "SSM1_CatSott" : m_SSM1_CatSott = CType(Xml.XmlConvert.ToInt32(rdr.Value), NorNTC17gen18.CategoriaSottosuolo)
                    Case "SSM1_desloc" : m_SSM1_desloc = rdr.Value
                    Case "SSM1_desvno" : m_SSM1_desvno = rdr.Value
                    Case "SSM1_descus" : m_SSM1_descus = rdr.Value
                    Case "SSM1_desslu" : m_SSM1_desslu = rdr.Value
                    Case "SSM1_dessle" : m_SSM1_dessle = rdr.Value
                    Case "SSM1_Fov" : m_SSM1_Fov = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "SSM1_agv" : m_SSM1_agv = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "SSM1_Fod" : m_SSM1_Fod = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "SSM1_agd" : m_SSM1_agd = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' Skip works from an attribute position as well: it moves past the whole element to
            ' the next node. Callers that read sibling elements one after another depend on this.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Ritorna il nome dell'elemento XML usato
        ''' </summary>
        ''' <param name="ns_prefix">Namespace prefix</param>
        ''' <returns></returns>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Returns the name this class writes and expects. A Nothing or empty prefix gives the
            ' bare name; the prefix "m" gives "m:EstMuriDatiNormaNTC18".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiNormaNTC18"
            Else
                Return ns_prefix & ":EstMuriDatiNormaNTC18"
            End If
        End Function
    End Class
End Namespace
