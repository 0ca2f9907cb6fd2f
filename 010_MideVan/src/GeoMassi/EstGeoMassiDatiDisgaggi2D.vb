Imports System.Xml
Namespace GeoMassi
    ''' <summary>
    ''' One rockfall release area. It is saved as a single element that holds every value as an
    ''' attribute and has no child elements.
    ''' </summary>
    Public Class EstGeoMassiDatiDisgaggio2D
        Implements IXmlConvertibile
        ''' <summary>
        ''' Definisce il tipo area in cui esegue il disgaggio
        ''' </summary>
        ''' <remarks></remarks>
        <Serializable()> _
        Enum TipoArea
            ''' <summary>
            ''' Area definita da un punto
            ''' </summary>
            ''' <remarks></remarks>
            Punto
            ''' <summary>
            ''' Area definita da un segmento perpendicolare al pendio
            ''' </summary>
            ''' <remarks></remarks>
            Segmento
        End Enum
        ''' <summary>
        ''' Until set, all fields hold their type defaults: Tipo is Punto (value 0), the colours are
        ''' Color.Empty (ARGB 0), the numbers are zero and Descrizione is Nothing.
        ''' </summary>
        Private _Tipo As TipoArea
        Private _Colore0 As Color
        Private _Colore1 As Color
        Private _Attivo As Boolean
        Private _X0 As Double
        Private _Z0 As Double
        Private _X1 As Double
        Private _Z1 As Double
        Private _Pv As Double
        Private _D As Double
        Private _DSdev As Double
        Private _Numero As Integer
        Private _VelH As Double
        Private _VelHSdev As Double
        Private _VelV As Double
        Private _VelVSdev As Double
        Private _Descrizione As String
        ''' <summary>
        ''' Ottiene o imposta il tipo area in cui esegue il disgaggio
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Tipo() As TipoArea
            Get
                Return _Tipo
            End Get
            Set(ByVal value As TipoArea)
                _Tipo = Value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta il colore del primo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Colore0() As Color
            Get
                Return _Colore0
            End Get
            Set(ByVal value As Color)
                _Colore0 = Value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta il colore del secondo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Colore1() As Color
            Get
                Return _Colore1
            End Get
            Set(ByVal value As Color)
                _Colore1 = Value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta un valore che indica se il disgaggio è attivo
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Attivo() As Boolean
            Get
                Return _Attivo
            End Get
            Set(ByVal value As Boolean)
                _Attivo = Value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la coordinata x del primo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property X0() As Double
            Get
                Return _X0
            End Get
            Set(ByVal value As Double)
                _X0 = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la coordinata z del primo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Z0() As Double
            Get
                Return _Z0
            End Get
            Set(ByVal value As Double)
                _Z0 = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la coordinata x del secondo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property X1() As Double
            Get
                Return _X1
            End Get
            Set(ByVal value As Double)
                _X1 = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la coordinata z del secondo punto
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Z1() As Double
            Get
                Return _Z1
            End Get
            Set(ByVal value As Double)
                _Z1 = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la percentuale di terreno sciolto, 0.0-1.0
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Pv() As Double
            Get
                Return _Pv
            End Get
            Set(ByVal value As Double)
                _Pv = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la distanza media spondale di impatto del primo masso rimbalzante
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property D() As Double
            Get
                Return _D
            End Get
            Set(ByVal value As Double)
                _D = Value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta lo scarto quadratico medio della distanza media spondale di impatto del primo masso rimbalzante
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DSdev() As Double
            Get
                Return _DSdev
            End Get
            Set(ByVal value As Double)
                _DSdev = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta il numero di massi in caduta
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Numero() As Integer
            Get
                Return _Numero
            End Get
            Set(ByVal value As Integer)
                _Numero = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la velocità lineare latrale (m/s)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property VelH() As Double
            Get
                Return _VelH
            End Get
            Set(ByVal value As Double)
                _VelH = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta  lo scarto quadratico medio della velocità lineare latrale (m/s)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property VelHSdev() As Double
            Get
                Return _VelHSdev
            End Get
            Set(ByVal value As Double)
                _VelHSdev = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta la velocità lineare verticale perpendicolare al pendio (m/s)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property VelV() As Double
            Get
                Return _VelV
            End Get
            Set(ByVal value As Double)
                _VelV = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta  lo scarto quadratico medio della velocità lineare verticale perpendicolare al pendio (m/s)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property VelVSdev() As Double
            Get
                Return _VelVSdev
            End Get
            Set(ByVal value As Double)
                _VelVSdev = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta  la descrizione del disgaggio
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Descrizione() As String
            Get
                Return _Descrizione
            End Get
            Set(ByVal value As String)
                _Descrizione = value
            End Set
        End Property
        ''' <summary>
        ''' The version attribute must be written first, because ConvertiDaXml requires it as the
        ''' first attribute of the element.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("EstGeoMassiDatiDisgaggio2D", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' The enum is stored as its integer, so reordering or renumbering TipoArea changes the
            ' meaning of saved files.
            wrt.WriteAttributeString("tipo", ns_uri, Xml.XmlConvert.ToString(CType(_Tipo, Integer)))
            ' Colours are stored as ARGB integers and reloaded with Color.FromArgb, so a named
            ' colour comes back with the same value but without its name.
            wrt.WriteAttributeString("col0", ns_uri, Xml.XmlConvert.ToString(_Colore0.ToArgb))
            wrt.WriteAttributeString("col1", ns_uri, Xml.XmlConvert.ToString(_Colore1.ToArgb))
            wrt.WriteAttributeString("attivo", ns_uri, Xml.XmlConvert.ToString(_Attivo))
            ' XmlConvert formats numbers in the invariant culture, so saved files do not depend on
            ' the machine's decimal separator.
            wrt.WriteAttributeString("x0", ns_uri, Xml.XmlConvert.ToString(_X0))
            wrt.WriteAttributeString("z0", ns_uri, Xml.XmlConvert.ToString(_Z0))
            wrt.WriteAttributeString("x1", ns_uri, Xml.XmlConvert.ToString(_X1))
            wrt.WriteAttributeString("z1", ns_uri, Xml.XmlConvert.ToString(_Z1))
            wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(_Pv))
            wrt.WriteAttributeString("d", ns_uri, Xml.XmlConvert.ToString(_D))
            wrt.WriteAttributeString("dsdev", ns_uri, Xml.XmlConvert.ToString(_DSdev))
            wrt.WriteAttributeString("numero", ns_uri, Xml.XmlConvert.ToString(_Numero))
            wrt.WriteAttributeString("velh", ns_uri, Xml.XmlConvert.ToString(_VelH))
            wrt.WriteAttributeString("velhsdev", ns_uri, Xml.XmlConvert.ToString(_VelHSdev))
            wrt.WriteAttributeString("velv", ns_uri, Xml.XmlConvert.ToString(_VelV))
            wrt.WriteAttributeString("velvsdev", ns_uri, Xml.XmlConvert.ToString(_VelVSdev))
            ' A Nothing description is written as an empty attribute and reloads as an empty
            ' string, not as Nothing.
            wrt.WriteAttributeString("descrizione", ns_uri, _Descrizione)
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The reader must be on this element, and "versione" must be its first attribute with the
        ''' value "1.0", or an exception is thrown. The remaining attributes may come in any order.
        ''' A missing attribute leaves its field unchanged, an unknown one is ignored, and a
        ''' malformed number makes XmlConvert throw.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiDisgaggio2D" Then
                Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiDisgaggio2D", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiDisgaggio2D", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstGeoMassiDatiDisgaggio2D", rdr.Value)
            End If
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "tipo"
                        ' Any integer is cast to TipoArea without a range check.
                        _Tipo = CType(XmlConvert.ToInt32(rdr.Value), TipoArea)
                    Case "col0"
                        _Colore0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "col1"
                        _Colore1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    Case "attivo"
                        _Attivo = XmlConvert.ToBoolean(rdr.Value)
                    Case "x0"
                        _X0 = XmlConvert.ToDouble(rdr.Value)
                    Case "z0"
                        _Z0 = XmlConvert.ToDouble(rdr.Value)
                    Case "x1"
                        _X1 = XmlConvert.ToDouble(rdr.Value)
                    Case "z1"
                        _Z1 = XmlConvert.ToDouble(rdr.Value)
                    Case "pv"
                        _Pv = XmlConvert.ToDouble(rdr.Value)
                    Case "d"
                        _D = XmlConvert.ToDouble(rdr.Value)
                    Case "dsdev"
                        _DSdev = XmlConvert.ToDouble(rdr.Value)
                    Case "numero"
                        _Numero = XmlConvert.ToInt32(rdr.Value)
                    Case "velh"
                        _VelH = XmlConvert.ToDouble(rdr.Value)
                    Case "velhsdev"
                        _VelHSdev = XmlConvert.ToDouble(rdr.Value)
                    Case "velv"
                        _VelV = XmlConvert.ToDouble(rdr.Value)
                    Case "velvsdev"
                        _VelVSdev = XmlConvert.ToDouble(rdr.Value)
                    Case "descrizione"
                        _Descrizione = rdr.Value
                End Select
            Loop
            ' Skip works from an attribute position too. It leaves the reader on the node after
            ' this whole element, which the callers' element-seeking loops rely on.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Ritorna il nome dell'elemento XML usato
        ''' </summary>
        ''' <param name="ns_prefix">Namespace prefix</param>
        ''' <returns></returns>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' The name must match the one written by ConvertiInXml and checked by ConvertiDaXml.
            ' For example, prefix "g" gives "g:EstGeoMassiDatiDisgaggio2D".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstGeoMassiDatiDisgaggio2D"
            Else
                Return ns_prefix & ":EstGeoMassiDatiDisgaggio2D"
            End If
        End Function
    End Class

    ''' <summary>
    ''' Indexed collection of release areas. It is saved as one element that contains one child
    ''' element per area.
    ''' </summary>
    Public Class EstGeoMassiDatiDisgaggi2D
        Implements IXmlConvertibile
        Private m_zdi As SDaTBuffer(Of EstGeoMassiDatiDisgaggio2D)
        ''' <summary>
        ''' Crea un nuovo oggetto
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Starts with no release areas.
            m_zdi = New SDaTBuffer(Of EstGeoMassiDatiDisgaggio2D)()
        End Sub
        ''' <summary>
        ''' Crea un nuovo oggetto
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal nzd As Integer)
            ' Imposta creates the buffer itself, so this constructor need not do so first.
            Imposta(nzd)
        End Sub
        ''' <summary>
        ''' Ottiene o imposta il disgaggio specificato
        ''' </summary>
        ''' <param name="i">Indice del disgaggio</param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property Disgaggio(ByVal i As Integer) As EstGeoMassiDatiDisgaggio2D
            Get
                Return m_zdi.Item(i)
            End Get
            Set(ByVal value As EstGeoMassiDatiDisgaggio2D)
                m_zdi.Item(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene il numero di disgaggi
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property NumeroDisgaggi() As Integer
            Get
                Return m_zdi.Numero
            End Get
        End Property
        ''' <summary>
        ''' Imposta il numero di disgaggi. I dati esistenti vengono persi e sostituiti
        ''' con disgaggi con valori di default
        ''' </summary>
        ''' <param name="nzd">Numero di disgaggi</param>
        ''' <remarks></remarks>
        Public Sub Imposta(ByVal nzd As Integer)
            ' Existing areas are discarded, not resized. nzd = 0 leaves an empty collection,
            ' because the loop runs zero times.
            m_zdi = New SDaTBuffer(Of EstGeoMassiDatiDisgaggio2D)(nzd)
            For i As Integer = 0 To nzd - 1
                m_zdi.Aggiungi(New EstGeoMassiDatiDisgaggio2D)
            Next
        End Sub

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("EstGeoMassiDatiDisgaggi2D", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' Children are written by XmlTCollectionSalva and read back by XmlTCollectionLeggi, so
            ' the two must stay in step.
            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_zdi)

            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiDisgaggi2D" Then
                Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiDisgaggi2D", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiDisgaggi2D", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstGeoMassiDatiDisgaggi2D", rdr.Value)
            End If
            ' Returns from the version attribute to the element, so Depth and Read below refer to
            ' the element itself.
            rdr.MoveToElement()

            Dim depth As Integer = rdr.Depth
            rdr.Read()
            ' If the element is empty, the reader is already past it. The method returns here
            ' before Svuota, so the current areas are kept.
            If rdr.Depth <= depth Then Exit Sub
            ' Skips whitespace, comments and other non-element nodes up to the first child
            ' element. Reaching the closing tag first also returns without clearing.
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            ' The list is cleared only once a child element is known to exist, and the loaded
            ' items replace it rather than being appended.
            m_zdi.Svuota()
            XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_zdi)
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub

        ''' <summary>
        ''' Ritorna il nome dell'elemento XML usato
        ''' </summary>
        ''' <param name="ns_prefix">Namespace prefix</param>
        ''' <returns></returns>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstGeoMassiDatiDisgaggi2D"
            Else
                Return ns_prefix & ":EstGeoMassiDatiDisgaggi2D"
            End If
        End Function
    End Class

    ''' <summary>
    ''' One complete 2D rockfall section. All seven parts are created with the object, and each must
    ''' be non-Nothing for saving and loading, because both call straight into them.
    ''' </summary>
    Public Class EstGeoMassiDatiSezione2D
        Implements IXmlConvertibile
        Private m_oc As New EstGeoMassiDatiOpzioniCalcolo
        Private m_tt As New EstGeoMassiDatiTipiTerreno
        Private m_tf As New EstGeoMassiDatiTipiForesta
        Private m_dp As New EstGeoMassiDatiProfilo2D
        Private m_ba As New EstGeoMassiDatiBarriere2D
        Private m_dm As New EstGeoMassiDatiDisgaggi2D
        Private m_cb As New EstGeoMassiDatiCoeffBarriere

        Public Sub New()

        End Sub

        'proprieta pubbliche

        ''' <summary>
        ''' Ottiene o imposta le opzioni di calcolo
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OpzioniCalcolo() As EstGeoMassiDatiOpzioniCalcolo
            Get
                Return m_oc
            End Get
            Set(ByVal value As EstGeoMassiDatiOpzioniCalcolo)
                m_oc = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta le classi dei tipi di terreno
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TipiDiTerreno() As EstGeoMassiDatiTipiTerreno
            Get
                Return m_tt
            End Get
            Set(ByVal value As EstGeoMassiDatiTipiTerreno)
                m_tt = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta le classi dei tipi di foresta
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TipiDiForesta() As EstGeoMassiDatiTipiForesta
            Get
                Return m_tf
            End Get
            Set(ByVal value As EstGeoMassiDatiTipiForesta)
                m_tf = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta il profilo dell'estrazione geomassi 2d
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Profilo() As EstGeoMassiDatiProfilo2D
            Get
                Return m_dp
            End Get
            Set(ByVal value As EstGeoMassiDatiProfilo2D)
                m_dp = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta le linee di resistenza delle barriere 2D
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Barriere() As EstGeoMassiDatiBarriere2D
            Get
                Return m_ba
            End Get
            Set(ByVal value As EstGeoMassiDatiBarriere2D)
                m_ba = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta i punti di distacco
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Disgaggi() As EstGeoMassiDatiDisgaggi2D
            Get
                Return m_dm
            End Get
            Set(ByVal value As EstGeoMassiDatiDisgaggi2D)
                ' The given object is stored by reference, so later changes made through the
                ' caller's reference show up in this section.
                m_dm = value
            End Set
        End Property
        ''' <summary>
        ''' Ottiene o imposta i valori dei coefficienti di dispersione
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CoeffBarriere() As EstGeoMassiDatiCoeffBarriere
            Get
                Return m_cb
            End Get
            Set(ByVal value As EstGeoMassiDatiCoeffBarriere)
                m_cb = value
            End Set
        End Property

        ''' <summary>
        ''' The parts are written in a fixed order that ConvertiDaXml reads back by position, not by
        ''' name. Keep the two orders identical.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("EstGeoMassiDatiSezione2D", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            m_oc.ConvertiInXml(wrt, ns_uri)
            m_tt.ConvertiInXml(wrt, ns_uri)
            m_tf.ConvertiInXml(wrt, ns_uri)
            m_dp.ConvertiInXml(wrt, ns_uri)
            m_ba.ConvertiInXml(wrt, ns_uri)
            m_dm.ConvertiInXml(wrt, ns_uri)
            m_cb.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Same version rules as the other elements. Each part's ConvertiDaXml checks its own
        ''' element name, so a file whose children are out of order throws instead of loading into
        ''' the wrong part.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstGeoMassiDatiSezione2D" Then
                Throw New ErrXmlConvNomeElementoException("EstGeoMassiDatiSezione2D", rdr.LocalName)
            End If
            If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstGeoMassiDatiSezione2D", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstGeoMassiDatiSezione2D", rdr.Value)
            End If
            rdr.MoveToElement()

            Dim depth As Integer = rdr.Depth
            rdr.Read()
            ' An empty section element returns here and leaves every part unchanged.
            If rdr.Depth <= depth Then Exit Sub
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            ' Each part's ConvertiDaXml must leave the reader after its own element. The loop that
            ' follows then skips whitespace to the next sibling.
            m_oc.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                ' If the section ends before all seven children appear, the parts not yet reached
                ' keep their current values.
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_tt.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_tf.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_dp.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_ba.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_dm.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_cb.ConvertiDaXml(rdr, ns_uri)
            ' Called with the depth of the section element recorded above.
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub

        ''' <summary>
        ''' Ritorna il nome dell'elemento XML usato
        ''' </summary>
        ''' <param name="ns_prefix">Namespace prefix</param>
        ''' <returns></returns>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' Must match the name written and checked by this class. For example, prefix "g" gives
            ' "g:EstGeoMassiDatiSezione2D".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstGeoMassiDatiSezione2D"
            Else
                Return ns_prefix & ":EstGeoMassiDatiSezione2D"
            End If
        End Function
    End Class
End Namespace
