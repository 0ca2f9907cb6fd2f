Option Strict On
Option Explicit On
Imports System.Xml


''' <summary>
'''   Testo inseribile in relazione.
''' </summary>
''' <remarks></remarks>
<XmlConv.XMLFactoryClass(GetType(RelTesto))> _
Public NotInheritable Class RelTesto
    Implements IXmlConvertibile, System.ICloneable, IRelInlinea

    ''' <summary>
    ''' Starts empty, but the constructors and Stringa also accept Nothing.
    ''' </summary>
    Private m_str As String = String.Empty      ' testo libero
    Private m_sti As RelStileTes = Nothing      ' stile di presentazione del testo


    ''' <summary>
    '''   Crea un nuovo testo di relazione vuoto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    '''   Crea un nuovo testo di relazione con il testo indicato.
    ''' </summary>
    ''' <param name="testo">il testo in relazione</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal testo As String)
        Me.m_str = testo
    End Sub

    ''' <summary>
    '''   Crea un nuovo testo di relazione con il testo e lo stile indicati.
    ''' </summary>
    ''' <param name="testo">il testo in relazione</param>
    ''' <param name="sti">lo stile da applicare al testo</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal testo As String, ByVal sti As RelStileTes)
        Me.m_str = testo
        Me.m_sti = sti
    End Sub


    ''' <summary>
    '''   Accede al testo in relazione.
    ''' </summary>
    ''' <value>il testo</value>
    ''' <returns>il testo</returns>
    ''' <remarks></remarks>
    Public Property Stringa() As String
        Get
            Return Me.m_str
        End Get
        Set(ByVal v As String)
            Me.m_str = v
        End Set
    End Property

    ''' <summary>
    '''   Accede allo stile da applicare al testo.
    ''' </summary>
    ''' <value>lo stile</value>
    ''' <returns>lo stile</returns>
    ''' <remarks></remarks>
    Public Property Stile() As RelStileTes
        Get
            Return Me.m_sti
        End Get
        Set(ByVal v As RelStileTes)
            Me.m_sti = v
        End Set
    End Property


    ''' <summary>
    '''   Vero se lo stile del testo e' proprio.
    ''' </summary>
    ''' <value>vero se c'e' lo stile</value>
    ''' <remarks></remarks>
    Public ReadOnly Property StileProprio() As Boolean
        Get
            ' True exactly when a style object is set. A Nothing style is written to XML as
            ' usastile false.
            Return Not (Me.m_sti Is Nothing)
        End Get
    End Property


    ''' <summary>
    '''   Crea uno stile definito dall'utente.<br/>
    '''   Se c'era gia' uno stile viene distrutto e sostituito
    '''   da uno stile nuovo con tutte le impostazioni a Nothing.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StileCrea()
        ' Any earlier style is replaced with a new one, not merged.
        Me.m_sti = New RelStileTes()
    End Sub

    ''' <summary>
    '''   Distrugge uno stile proprio del testo.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StileDistruggi()
        Me.m_sti = Nothing
    End Sub


    Private ReadOnly Property UsaTesto() As Boolean Implements IRelInlinea.UsaTesto
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' As an inline element this is always text: Testo returns the object itself, and the image
    ''' and line-break members report nothing.
    ''' </summary>
    Private ReadOnly Property IRelInlinea_Testo() As RelTesto Implements IRelInlinea.Testo
        Get
            Return Me
        End Get
    End Property

    Private ReadOnly Property UsaImmagine() As Boolean Implements IRelInlinea.UsaImmagine
        Get
            Return False
        End Get
    End Property

    Private ReadOnly Property Immagine() As RelImmagine Implements IRelInlinea.Immagine
        Get
            Return Nothing
        End Get
    End Property


    Private ReadOnly Property UsaACapo() As Boolean Implements IRelInlinea.UsaACapo
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    '''   Crea un duplicato del testo.
    ''' </summary>
    ''' <returns>il duplicato</returns>
    ''' <remarks></remarks>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function
    Public Shadows Function Clone() As RelTesto
        ' Copia tutte le proprieta'
        Clone = CType(Me.MemberwiseClone, RelTesto)

        ' Copia gli elementi propri
        If Not (Me.m_sti Is Nothing) Then
            ' MemberwiseClone left both objects pointing at the same style, so it is cloned
            ' here. The string can stay shared because VB strings are immutable.
            Clone.m_sti = Me.m_sti.Clone
        End If
    End Function


    ''' <summary>
    '''   Effettua il confronto con un testo di relazione.
    ''' </summary>
    ''' <param name="obj">oggetto con cui confrontarsi</param>
    ''' <returns>vero se i due oggetti sono uguali, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If Not TypeOf obj Is RelTesto Then
            Return False
        End If

        ' VB string comparison treats Nothing and an empty string as equal, so a text of
        ' Nothing equals an empty text here.
        Dim testo As RelTesto = CType(obj, RelTesto)

        ' Confronta il testo
        If Me.m_str <> testo.m_str Then
            Return False
        End If

        ' Confronta lo stile
        If Not Object.Equals(Me.m_sti, testo.m_sti) Then
            ' Object.Equals makes two Nothing styles equal, and a Nothing style unequal to any
            ' set style.
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    '''   Effettua il confronto con un testo di relazione.
    ''' </summary>
    ''' <param name="a">un testo con cui confrontarsi</param>
    ''' <param name="b">l'altro testo con cui confrontarsi</param>
    ''' <returns>vero se i due testi sono uguali, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Shared Operator =(ByVal a As RelTesto, ByVal b As RelTesto) As Boolean
        ' A Nothing left operand equals only a Nothing right operand.
        If a Is Nothing Then
            Return b Is Nothing
        End If
        Return a.Equals(b)
    End Operator


    ''' <summary>
    '''   Effettua il confronto con un testo di relazione.
    ''' </summary>
    ''' <param name="a">un testo con cui confrontarsi</param>
    ''' <param name="b">l'altro testo con cui confrontarsi</param>
    ''' <returns>vero se i due testi sono diversi, falso altrimenti</returns>
    ''' <remarks></remarks>
    Public Shared Operator <>(ByVal a As RelTesto, ByVal b As RelTesto) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>
    '''   Converte l'oggetto in XML.
    ''' </summary>
    ''' <param name="wrt">il gestore del documento XML in output</param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelTesto", ns_uri)
        ' Attributes are read back strictly in this order: versione, tipo, usastile. Moving
        ' one, or adding one before usastile, breaks ConvertiDaXml.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' tipo is required when reading, but its value is not checked there.
        wrt.WriteAttributeString("tipo", ns_uri, Me.GetType().FullName)
        ' XmlConvert writes true or false. The reader relies on this flag, not on whether a
        ' second child element is present, to decide whether to read a style.
        wrt.WriteAttributeString("usastile", ns_uri, XmlConvert.ToString(Not (Me.m_sti Is Nothing)))
        XmlConv.XmlEleStringSalva(wrt, ns_uri, Me.m_str)
        ' The style goes after the string element, which ConvertiDaXml expects as the first
        ' child.
        If Not (Me.m_sti Is Nothing) Then
            Me.m_sti.ConvertiInXml(wrt, ns_uri)
        End If
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    '''   Crea l'oggetto a partire da una configurazione data in XML.
    ''' </summary>
    ''' <param name="rdr">il gestore del documento XML in input</param>
    ''' <param name="ns_uri"></param>
    ''' <remarks></remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Legge l'elemento radice
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelTesto" Then
            Throw New ErrXmlConvNomeElementoException("RelTesto", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTesto", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelTesto", rdr.Value)
        End If
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "tipo" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTesto", "tipo")
        End If
        If Not rdr.MoveToNextAttribute() OrElse rdr.LocalName <> "usastile" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTesto", "usastile")
        End If
        ' XmlConvert.ToBoolean accepts true, false, 1 and 0, and throws FormatException on
        ' anything else.
        Dim us_sti As Boolean = XmlConvert.ToBoolean(rdr.Value)
        ' Back on the element, so Depth is the element's own depth.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An empty element leaves both the text and the style as they were.
        If Not rdr.Depth > depth Then
            Return
        End If

        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' Legge gli elementi interni
                Me.m_str = XmlConv.XmlEleStringLeggi(rdr, ns_uri)

                If us_sti Then
                    ' Skips nodes between the string element and the style element. Leaving
                    ' the RelTesto element first ends the read with the style unchanged.
                    Do While rdr.NodeType <> XmlNodeType.Element
                        rdr.Read()
                        If rdr.Depth <= depth Then
                            Return
                        End If
                    Loop
                    ' An existing style is filled in place rather than replaced.
                    If Me.m_sti Is Nothing Then
                        Me.m_sti = New RelStileTes()
                    End If
                    Me.m_sti.ConvertiDaXml(rdr, ns_uri)
                Else
                    ' usastile false clears any style set before reading.
                    Me.m_sti = Nothing
                End If
                ' Esce dall'elemento
                XmlConv.XmlEsciDaElemento(rdr, depth)
                Return
            End If
            ' Legge il prossimo nodo
            rdr.Read()
        Loop While rdr.Depth > depth
    End Sub


    ''' <summary>
    '''   Restituisce una nuova istanza di questo oggetto a partire dai dati XML.
    ''' </summary>
    ''' <param name="rdr">fonte delle informazioni in XML</param>
    ''' <param name="ns_uri"></param>
    ''' <returns>nuova istanza</returns>
    ''' <remarks></remarks>
    Public Shared Function CreaIstanzaDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) As Object
        ' The new text is filled from XML. An exception from ConvertiDaXml reaches the caller,
        ' and no instance is returned.
        Dim rtes As New RelTesto()
        rtes.ConvertiDaXml(rdr, ns_uri)
        Return rtes
    End Function
End Class
