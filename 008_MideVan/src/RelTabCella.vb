''' <summary>
''' Represents one table cell made of a column span, an optional style of the cell's own and a
''' sequence of inline items held in a RelInsInlinea. The Inserisci overloads add text to that
''' sequence, either directly or through the shared Rel.AggiungiTestoSimbolo, AggiungiTestoNumero
''' and AggiungiTestoMisura helpers, while Immagine and ACapo add images and line breaks. Clone
''' deep-copies both the style and the inline sequence, and Equals compares span, style and content.
''' The XML methods write and read a RelTabCella element whose usastile attribute tells the reader
''' whether a style child comes before the inline content child.
''' </summary>
Public NotInheritable Class RelTabCella
    Implements ICloneable
    Implements IRelInsInlinea
    Implements IXmlConvertibile

    '
    '
    ' CAMPI PRIVATI DELLA CLASSE
    '
    '

    Private m_int_col As Integer = 1
    ''' <summary>
    ''' Nothing means the cell has no style of its own, so StileProprio is False. StileCrea and
    ''' StileDistruggi switch between the two states.
    ''' </summary>
    Private m_sti As RelStileCel = Nothing
    ''' <summary>
    ''' Inline content owned by the cell, created with it and replaced by a copy in Clone.
    ''' </summary>
    Private m_inl As New RelInsInlinea

    '
    '
    ' COSTRUTTORI DELLA CLASSE
    '
    '

    Public Sub New()
    End Sub
    Public Sub New(ByVal rig As RelTabRiga)
        ' The default constructor runs first, so the field initializers have run before the cell
        ' is handed to the row. rig must not be Nothing.
        Me.new()
        rig.Inserisci(Me)
    End Sub

    '
    '
    ' PROPRIETA' DELLA CLASSE
    '
    '

    Public Property Stile() As RelStileCel
        Get
            Return Me.m_sti
        End Get
        Set(ByVal value As RelStileCel)
            Me.m_sti = value
        End Set
    End Property
    Public ReadOnly Property StileProprio() As Boolean
        Get
            ' True once StileCrea or the Stile setter has given the cell a style, and False again
            ' after StileDistruggi or after setting Nothing.
            Return Not Me.m_sti Is Nothing
        End Get
    End Property
    ''' <summary>
    ''' Column span, 1 by default, written to and read from the int_col attribute.
    ''' </summary>
    Public Property IntervalloColonne() As Integer
        Get
            Return Me.m_int_col
        End Get
        Set(ByVal value As Integer)
            Me.m_int_col = value
        End Set
    End Property
    Public ReadOnly Property NumeroInlinea() As Integer
        Get
            Return Me.m_inl.Numero
        End Get
    End Property

    '
    '
    ' METODI PUBBLICI DELLA CLASSE
    '
    '

    Public Sub Inserisci(ByVal t As RelTesto) Implements IRelInsTesti.Inserisci
        ' Each Inserisci overload ends in a call on m_inl, either Aggiungi directly or one of the
        ' Rel helpers that receives m_inl to add to.
        Me.m_inl.Aggiungi(t)
    End Sub
    Public Sub Inserisci(ByVal testo As String) Implements IRelInsTesti.Inserisci
        Me.m_inl.Aggiungi(testo)
    End Sub
    Public Sub Inserisci(ByVal testo As String, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Me.m_inl.Aggiungi(testo, sti)
    End Sub
    Public Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo) Implements IRelInsTesti.Inserisci
        ' These shortcut overloads build a RelStileTes through the constructor for the given
        ' argument, so only the matching flag is set. For example, passing a RelCarTipo gives a
        ' style with only UsaCar True.
        Me.m_inl.Aggiungi(testo, New RelStileTes(ct))
    End Sub
    Public Sub Inserisci(ByVal testo As String, ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsTesti.Inserisci
        Me.m_inl.Aggiungi(testo, New RelStileTes(pos))
    End Sub
    Public Sub Inserisci(ByVal testo As String, ByVal ct As RelStileTes.RelCarTipo, ByVal pos As RelStileTes.RelPosTesto) Implements IRelInsTesti.Inserisci
        Me.m_inl.Aggiungi(testo, New RelStileTes(ct, pos))
    End Sub
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema) Implements IRelInsTesti.Inserisci
        ' The overloads from here on pass m_inl to Rel helpers, forwarding the RelStileTes
        ' argument when one is given. The helper called depends on the option type:
        ' OpzTestoSimbolo, OpzTestoNumero or OpzTesto.
        Rel.AggiungiTestoSimbolo(gr, sis, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoSimbolo, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(gr, sis, opz, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoNumero) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoNumero(val, gr, sis, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTestoNumero, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoNumero(val, gr, sis, opz, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTesto) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoMisura(val, gr, sis, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal gr As UMisGrandezza, ByVal sis As UMisSistema, ByVal opz As UMis.OpzTesto, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoMisura(val, gr, sis, opz, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni) Implements IRelInsTesti.Inserisci
        ' These overloads take a Tipologia and a UMisConvenzioni instead of a quantity and a
        ' system, and otherwise follow the same helper choice.
        Rel.AggiungiTestoSimbolo(tip, con, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoSimbolo) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoSimbolo, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoSimbolo(tip, con, opz, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoNumero) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoNumero(val, tip, con, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTestoNumero, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoNumero(val, tip, con, opz, Me.m_inl, sti)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTesto) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoMisura(val, tip, con, opz, Me.m_inl)
    End Sub
    Public Sub Inserisci(ByVal val As Double, ByVal tip As UMisConvenzioni.Tipologia, ByVal con As UMisConvenzioni, ByVal opz As UMis.OpzTesto, ByVal sti As RelStileTes) Implements IRelInsTesti.Inserisci
        Rel.AggiungiTestoMisura(val, tip, con, opz, Me.m_inl, sti)
    End Sub
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato) Implements IRelInsImmagini.Immagine
        ' Adds an image with no explicit image style.
        Me.m_inl.Aggiungi(New RelImmagine(nomefile, f))
    End Sub
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato, ByVal md As RelStileImm.RelDimImmagine, ByVal bcm As Single, ByVal hcm As Single) Implements IRelInsImmagini.Immagine
        ' Builds a RelStileImm from the size mode and the two Single values, then passes it to the
        ' overload that takes a style.
        Me.Immagine(nomefile, f, New RelStileImm(md, bcm, hcm))
    End Sub
    Public Sub Immagine(ByVal nomefile As String, ByVal f As RelImmagine.RelImgFormato, ByVal sti As RelStileImm) Implements IRelInsImmagini.Immagine
        Me.m_inl.Aggiungi(New RelImmagine(nomefile, f, sti))
    End Sub
    Public Sub ACapo() Implements IRelInsACapo.ACapo
        ' Adds a line break as its own inline item.
        Me.m_inl.Aggiungi(New RelACapo())
    End Sub
    Public Function Estrai() As IRelInlinea Implements IRelInsInlinea.Estrai
        ' Estrai, Leggi and Elimina pass straight to m_inl, which decides how indices and
        ' extraction behave.
        Return Me.m_inl.Estrai()
    End Function
    Public Function Leggi(ByVal i As Integer) As IRelInlinea Implements IRelInsInlinea.Leggi
        Return Me.m_inl(i)
    End Function
    Public Sub Elimina(ByVal i As Integer) Implements IRelInsInlinea.Elimina
        Me.m_inl.Elimina(i)
    End Sub
    Public Sub StileCrea()
        ' Replaces any existing style with a new default one, so earlier style settings are lost.
        Me.m_sti = New RelStileCel()
    End Sub
    Public Sub StileDistruggi()
        ' Removing the style sets StileProprio to False, and ConvertiInXml then writes no style
        ' element.
        Me.m_sti = Nothing
    End Sub

    '
    '
    ' INTERFACCE PUBBLICHE IMPLEMENTATE DALLA CLASSE
    '
    '

    '
    ' Interfaccia ICloneable
    '

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
    Public Function Clone() As RelTabCella
        Dim cel As RelTabCella
        cel = CType(Me.MemberwiseClone(), RelTabCella)
        ' The copy holds the same reference as Me.m_sti after MemberwiseClone, so the style is
        ' cloned only when there is one.
        If Not (cel.m_sti Is Nothing) Then
            cel.m_sti = Me.m_sti.Clone()
        End If
        ' Without this, the clone would share its content with the original, and inserting into
        ' one would change both.
        cel.m_inl = Me.m_inl.Clone()
        Return cel
    End Function

    '
    ' Operatore = 
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is RelTabCella Then Return False
        Dim ob2 As RelTabCella = CType(obj, RelTabCella)
        If Me.m_int_col <> ob2.m_int_col Then Return False
        ' Object.Equals lets two cells without a style of their own match on this point, while a
        ' cell with a style never matches one without.
        If Not (Object.Equals(Me.m_sti, ob2.m_sti)) Then Return False
        If Not (Object.Equals(Me.m_inl, ob2.m_inl)) Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As RelTabCella, ByVal b As RelTabCella) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    '
    ' Operatore <> 
    '
    Public Overloads Shared Operator <>(ByVal a As RelTabCella, ByVal b As RelTabCella) As Boolean
        Return Not (a = b)
    End Operator

    '
    ' Interfaccia IXmlConvertibile
    '
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements MideVan.IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("RelTabCella", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' usastile tells the reader whether a style child comes before the content. It must stay
        ' the second attribute, because ConvertiDaXml reads it at that exact position.
        wrt.WriteAttributeString("usastile", ns_uri, Xml.XmlConvert.ToString(Not (Me.m_sti Is Nothing)))
        wrt.WriteAttributeString("int_col", ns_uri, Xml.XmlConvert.ToString(Me.m_int_col))
        ' Children are written as the optional style followed by the inline content, the order
        ' ConvertiDaXml expects.
        If Not (Me.m_sti Is Nothing) Then
            Me.m_sti.ConvertiInXml(wrt, ns_uri)
        End If
        Me.m_inl.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements MideVan.IXmlConvertibile.ConvertiDaXml
        Dim depth As Integer
        Dim usastile As Boolean
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "RelTabCella" Then
            Throw New ErrXmlConvNomeElementoException("RelTabCella", rdr.LocalName)
        End If
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTabCella", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("RelTabCella", rdr.Value)
        End If
        ' usastile must come straight after versione, while later attributes may come in any
        ' order.
        If rdr.MoveToNextAttribute() = False OrElse rdr.LocalName <> "usastile" Then
            Throw New ErrXmlConvAttributoMancanteException("RelTesto", "usastile")
        End If
        usastile = Xml.XmlConvert.ToBoolean(rdr.Value)
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "int_col" : Me.m_int_col = Xml.XmlConvert.ToInt32(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()
        depth = rdr.Depth
        rdr.Read()
        ' An element with no content returns here and leaves m_sti and m_inl unchanged, even when
        ' usastile is False.
        If rdr.Depth <= depth Then
            Return
        End If

        ' With usastile True, the first child element is read as the style. An existing style
        ' object is reused and overwritten, and otherwise a default one is created first.
        If usastile Then
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then
                    Return
                End If
            End While
            If Me.m_sti Is Nothing Then
                Me.m_sti = New RelStileCel()
            End If
            Me.m_sti.ConvertiDaXml(rdr, ns_uri)
        Else
            ' With usastile False, any style the cell already had is dropped so that the cell
            ' matches the XML.
            Me.m_sti = Nothing
        End If

        ' Moves on to the inline content element. Getting back to the cell's depth first means
        ' there is no content, and m_inl keeps what it held.
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then
                Return
            End If
        End While
        Me.m_inl.ConvertiDaXml(rdr, ns_uri)
        ' The cell's recorded depth is passed on to finish reading this element after the content
        ' has been read.
        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

End Class
