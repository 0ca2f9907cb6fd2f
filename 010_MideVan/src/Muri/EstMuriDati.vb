Namespace Muri

    ''' <summary>
    ''' Classe che definisce i dati del muro.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class EstMuriDatiMuro
        Implements IXmlConvertibile

        ''' <summary>
        ''' Tipologia della fondazione.
        ''' </summary>
        <Serializable()> _
        Public Enum TipoFondazione
            ''' <summary>
            ''' Fondazione di tipo semplice.
            ''' </summary>
            Semplice = 0
            ''' <summary>
            ''' Fondazione a lunghezze libere.
            ''' </summary>
            LiberaLunghezze = 1
            ''' <summary>
            ''' Fondazione ad angoli liberi.
            ''' </summary>
            LiberaAngoli = 2
        End Enum

        '---------------  ELEVAZIONE  --------------
        Private m_elev_conc_num As Integer                      'Numero di conci presenti
        ''' <summary>
        ''' These arrays stay Nothing after the parameterless constructor, so the indexed Fusto
        ''' properties throw until Imposta or ConvertiDaXml has filled them. Valid indices run from
        ''' 0 to ncm - 1.
        ''' </summary>
        Private m_elev_conc_h() As Double                       'Altezza dei conci
        Private m_elev_conc_y1() As Double                      'Spessore alla base inf dei conci
        Private m_elev_conc_y2() As Double                      'Spessore alla base sup dei conci

        '---------------  FONDAZIONE  --------------
        Private m_mensF_tipo As TipoFondazione                  'Tipo della fondazione
        Private m_mensF_0_ls As Double                          'Spessore della fondazione
        Private m_mensF_0_c As Double                           'Sporto mso della mensola
        Private m_mensF_0_g As Double                           'Sporto mdo della mensola
        Private m_mensF_1_c As Double                           'Sporto msx della mensola inf sx
        Private m_mensF_1_d As Double                           'Sporto mdx della mensola inf sx
        Private m_mensF_1_g As Double                           'Sporto mdo della mensola inf dx
        Private m_mensF_1_ls As Double                          'Spessore della fondazione
        Private m_mensF_1_e As Double                           'Altezza verticale della mensola inf.
        Private m_mensF_1_f As Double                           'Spessore della mensola inf.
        Private m_mensF_1_dmv As Double                         'Delta da m sup a v della mensola inf.
        Private m_mensF_2_c As Double                           'Sporto mso della mensola sup sx
        Private m_mensF_2_g As Double                           'Sporto mdo della mensola sup dx
        Private m_mensF_2_ls As Double                          'Spessore della mensola inferiore
        Private m_mensF_2_e As Double                           'Altezza fra le due mensole (v-u)
        Private m_mensF_2_im As Double                          'Incl mensola inf sx (signif n,v,z)
        Private m_mensF_2_is As Double                          'Incl mensola sup. (signif n,u,z)
        Private m_mensF_2_iv As Double                          'Incl mensola inf dx (signif n,v,z)

        '--------------- FONDAZIONE A SLANCIO
        ''' Estremo superiore spondale inferiore sinistro
        Private m_f_pp0 As G2dPunto
        ''' Estremo superiore spondale inferiore destro
        Private m_f_pp1 As G2dPunto

        '****************************************
        '*        GESTIONE DELLA CLASSE         *
        '****************************************
        ''' <summary>
        ''' Costruttore non parametrico.
        ''' Inizializza le variabili della classe, ma non abilita la
        ''' gestione dei dati (necessiò la chiamata a Imposta().
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Costruttore parametrico, richiede il numero dei conci
        ''' utilizzati per il fusto del muro, in modo da abilitare
        ''' la gestione dei dati.
        ''' </summary>
        ''' <param name="ncm">Numero di conci in eleavzione.</param>
        Public Sub New(ByVal ncm As Integer)
            ' Same as calling the parameterless constructor and then Imposta(ncm).
            Imposta(ncm)
        End Sub

        ''' <summary>
        ''' Numero dei conci per il fusto del muro.
        ''' </summary>
        Public Property FustoNumeroConci() As Integer
            Get
                Return m_elev_conc_num
            End Get
            Set(ByVal value As Integer)
                ' Changing the count does not resize the arrays; call Imposta to make the count
                ' and the array lengths agree.
                m_elev_conc_num = value
            End Set
        End Property
        ''' <summary>
        ''' Altezza del concio n i-esimo.
        ''' </summary>
        Default Public Property FustoConcioH(ByVal i As Integer) As Double
            Get
                Return m_elev_conc_h(i)
            End Get
            Set(ByVal value As Double)
                m_elev_conc_h(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Ascissa del bordo esterno del piede del concio i-esimo.
        ''' </summary>
        Public Property FustoConcioY1(ByVal i As Integer) As Double
            Get
                Return m_elev_conc_y1(i)
            End Get
            Set(ByVal value As Double)
                m_elev_conc_y1(i) = value
            End Set
        End Property
        ''' <summary>
        ''' Ascissa del bordo esterno della testa del concio i-esimo.
        ''' </summary>
        Public Property FustoConcioY2(ByVal i As Integer) As Double
            Get
                Return m_elev_conc_y2(i)
            End Get
            Set(ByVal value As Double)
                m_elev_conc_y2(i) = value
            End Set
        End Property

        ''' Restituisce o imposta il tipo della fondazione
        Public Property FondTipo() As TipoFondazione
            Get
                Return Me.m_mensF_tipo
            End Get
            Set(ByVal value As TipoFondazione)
                Me.m_mensF_tipo = value
            End Set
        End Property

        ''' Restituisce o imposta l'ls della fondazione di tipo 0
        Public Property FondTipo0Ls() As Double
            Get
                Return Me.m_mensF_0_ls
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_0_ls = value
            End Set
        End Property
        ''' Restituisce o imposta lo sm della fondazione di tipo 0
        Public Property FondTipo0Sm() As Double
            Get
                Return Me.m_mensF_0_c
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_0_c = value
            End Set
        End Property
        ''' Restituisce o imposta il lm della fondazione di tipo 0
        Public Property FondTipo0Lm() As Double
            Get
                Return Me.m_mensF_0_g
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_0_g = value
            End Set
        End Property

        ''' Restituisce o imposta lo sm della fondazione di tipo 1
        Public Property FondTipo1Sm() As Double
            Get
                Return Me.m_mensF_1_c
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_c = value
            End Set
        End Property
        ''' Restituisce o imposta il dsm della fondazione di tipo 1
        Public Property FondTipo1Dsm() As Double
            Get
                Return Me.m_mensF_1_d
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_d = value
            End Set
        End Property
        ''' Restituisce o imposta il lm della fondazione di tipo 1
        Public Property FondTipo1Lm() As Double
            Get
                Return Me.m_mensF_1_g
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_g = value
            End Set
        End Property
        ''' Restituisce o imposta l'ls della fondazione di tipo 1
        Public Property FondTipo1Ls() As Double
            Get
                Return Me.m_mensF_1_ls
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_ls = value
            End Set
        End Property
        ''' Restituisce o imposta lo sv della fondazione di tipo 1
        Public Property FondTipo1Sv() As Double
            Get
                Return Me.m_mensF_1_e
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_e = value
            End Set
        End Property
        ''' Restituisce o imposta lo Dsv della fondazione di tipo 1
        Public Property FondTipo1Dsv() As Double
            Get
                Return Me.m_mensF_1_f
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_f = value
            End Set
        End Property
        ''' Restituisce o imposta il dmv della fondazione di tipo 1
        Public Property FondTipo1Dmv() As Double
            Get
                Return Me.m_mensF_1_dmv
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_1_dmv = value
            End Set
        End Property

        ''' Restituisce o imposta sm della fondazione di tipo 2
        Public Property FondTipo2Sm() As Double
            Get
                Return Me.m_mensF_2_c
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_c = value
            End Set
        End Property
        ''' Restituisce o imposta il lm della fondazione di tipo 2
        Public Property FondTipo2Lm() As Double
            Get
                Return Me.m_mensF_2_g
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_g = value
            End Set
        End Property
        ''' Restituisce o imposta l'ls della fondazione di tipo 2
        Public Property FondTipo2Ls() As Double
            Get
                Return Me.m_mensF_2_ls
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_ls = value
            End Set
        End Property
        ''' Restituisce o imposta lo sv della fondazione di tipo 2
        Public Property FondTipo2Sv() As Double
            Get
                Return Me.m_mensF_2_e
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_e = value
            End Set
        End Property
        ''' Restituisce o imposta l'im della fondazione di tipo 2
        Public Property FondTipo2Im() As Double
            Get
                Return Me.m_mensF_2_im
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_im = value
            End Set
        End Property
        ''' Restituisce o imposta l'is della fondazione di tipo 2
        Public Property FondTipo2Is() As Double
            Get
                Return Me.m_mensF_2_is
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_is = value
            End Set
        End Property
        ''' Restituisce o imposta l'iv della fondazione di tipo 2
        Public Property FondTipo2Iv() As Double
            Get
                Return Me.m_mensF_2_iv
            End Get
            Set(ByVal value As Double)
                Me.m_mensF_2_iv = value
            End Set
        End Property

        ''' Restituisci o imposta l'estremo piano di posa 0
        Public Property FondPianoPosaPunto0() As G2dPunto
            Get
                Return m_f_pp0
            End Get
            Set(ByVal value As G2dPunto)
                m_f_pp0 = value
            End Set
        End Property
        ''' Restituisce o imposta l'estremo piano di posa 1
        Public Property FondPianoPosaPunto1() As G2dPunto
            Get
                Return m_f_pp1
            End Get
            Set(ByVal value As G2dPunto)
                m_f_pp1 = value
            End Set
        End Property


        ''' <summary>
        ''' Abilita la gestione dei dati per il fusto e la fondazione.
        ''' </summary>
        ''' <param name="ncm">Numero di conci considerati per il fusto.</param>
        Public Sub Imposta(ByVal ncm As Integer)

            ' Inizializza gli array del fusto
            m_elev_conc_num = ncm
            ' ReDim without Preserve discards any earlier values, so every element restarts at 0.
            ' For ncm = 3 the indices are 0, 1 and 2; ncm = 0 gives empty arrays.
            ReDim m_elev_conc_h(0 To ncm - 1)
            ReDim m_elev_conc_y1(0 To ncm - 1)
            ReDim m_elev_conc_y2(0 To ncm - 1)

        End Sub

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

            wrt.WriteStartElement("EstMuriDatiMuro", ns_uri)
            ' The version must be the first attribute written, because ConvertiDaXml reads it with
            ' MoveToFirstAttribute and throws if the first attribute has another name.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("elev_conc_num", ns_uri, Xml.XmlConvert.ToString(m_elev_conc_num))
            ' The enum is stored as its number (0, 1 or 2) and read back with ToInt32, so
            ' renumbering TipoFondazione changes the meaning of saved files. The read assigns the
            ' integer without checking its range.
            wrt.WriteAttributeString("mensF_tipo", ns_uri, Xml.XmlConvert.ToString(m_mensF_tipo))
            wrt.WriteAttributeString("mensF_0_ls", ns_uri, Xml.XmlConvert.ToString(m_mensF_0_ls))
            wrt.WriteAttributeString("mensF_0_c", ns_uri, Xml.XmlConvert.ToString(m_mensF_0_c))
            wrt.WriteAttributeString("mensF_0_g", ns_uri, Xml.XmlConvert.ToString(m_mensF_0_g))
            wrt.WriteAttributeString("mensF_1_c", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_c))
            wrt.WriteAttributeString("mensF_1_d", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_d))
            wrt.WriteAttributeString("mensF_1_g", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_g))
            wrt.WriteAttributeString("mensF_1_ls", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_ls))
            wrt.WriteAttributeString("mensF_1_e", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_e))
            wrt.WriteAttributeString("mensF_1_f", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_f))
            wrt.WriteAttributeString("mensF_1_dmv", ns_uri, Xml.XmlConvert.ToString(m_mensF_1_dmv))
            wrt.WriteAttributeString("mensF_2_c", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_c))
            wrt.WriteAttributeString("mensF_2_g", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_g))
            wrt.WriteAttributeString("mensF_2_ls", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_ls))
            wrt.WriteAttributeString("mensF_2_e", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_e))
            wrt.WriteAttributeString("mensF_2_im", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_im))
            wrt.WriteAttributeString("mensF_2_is", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_is))
            wrt.WriteAttributeString("mensF_2_iv", ns_uri, Xml.XmlConvert.ToString(m_mensF_2_iv))

            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_elev_conc_h)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_elev_conc_y1)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_elev_conc_y2)

            ' Written after the arrays and in this order, because the reader takes the fourth
            ' child as point 0 and the fifth as point 1.
            m_f_pp0.ConvertiInXml(wrt, ns_uri)
            m_f_pp1.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()


        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            ' Controlla se sono posizionato sull'elemento iniziale
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiMuro" Then _
                Throw New ErrXmlConvNomeElementoException("EstMuriDatiMuro", rdr.LocalName)

            ' Leggi gli attributi classe
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then _
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiMuro", "versione")
            ' Only version 1.0 is known; any other value throws before any field is changed.
            Select Case rdr.Value
                Case "1.0"
                    ' After the version, attributes may come in any order. Unknown names are
                    ' ignored, and a missing attribute leaves its field with the value it had
                    ' before the call.
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            Case "elev_conc_num" : m_elev_conc_num = Xml.XmlConvert.ToInt32(rdr.Value)
                            Case "mensF_tipo" : m_mensF_tipo = Xml.XmlConvert.ToInt32(rdr.Value)
                            Case "mensF_0_ls" : m_mensF_0_ls = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_0_c" : m_mensF_0_c = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_0_g" : m_mensF_0_g = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_c" : m_mensF_1_c = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_d" : m_mensF_1_d = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_g" : m_mensF_1_g = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_ls" : m_mensF_1_ls = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_e" : m_mensF_1_e = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_f" : m_mensF_1_f = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_1_dmv" : m_mensF_1_dmv = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_c" : m_mensF_2_c = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_g" : m_mensF_2_g = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_ls" : m_mensF_2_ls = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_e" : m_mensF_2_e = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_im" : m_mensF_2_im = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_is" : m_mensF_2_is = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "mensF_2_iv" : m_mensF_2_iv = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                Case Else
                    Throw New ErrXmlConvVersioneException("EstMuriDatiMuro", rdr.Value)
            End Select
            ' Back on the element so that Depth and Read below start from it and not from the last
            ' attribute.
            rdr.MoveToElement() ' Ritorna l'elemento

            ' Memorizza la profondita' corrente
            Dim depth As Integer = rdr.Depth

            ' Entra nell'elemento, e ne verifica la presenza
            rdr.Read()
            ' An element with no content returns here, leaving the arrays and the two points as
            ' they were before the call.
            If rdr.Depth <= depth Then Exit Sub

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LEGGI I CONCI DI ELEVAZIONE
            m_elev_conc_h = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LEGGI I CONCI DI ELEVAZIONE
            m_elev_conc_y1 = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LEGGI I CONCI DI ELEVAZIONE
            m_elev_conc_y2 = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LEGGI ESTREMO 0
            m_f_pp0.ConvertiDaXml(rdr, ns_uri)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LEGGI ESTREMO 1
            m_f_pp1.ConvertiDaXml(rdr, ns_uri)

            ' Uses the depth saved at the start element; the early Exit Sub paths above return
            ' without reaching this call.
            XmlConv.XmlEsciDaElemento(rdr, depth)

        End Sub

        ''' <summary>
        ''' Builds the qualified element name. A Nothing or empty prefix gives the bare name, while
        ''' the prefix "m" gives "m:EstMuriDatiMuro".
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiMuro"
            Else
                Return ns_prefix & ":EstMuriDatiMuro"
            End If
        End Function

    End Class

    ''' <summary>
    ''' Classe che definisce i dati delle stratigrafie.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class EstMuriDatiStratigrafia
        Implements IXmlConvertibile

        ''' <summary>
        ''' Both controllers exist from construction, so ConvertiInXml and ConvertiDaXml can call
        ''' them directly. Setting either property to Nothing makes those calls throw
        ''' NullReferenceException.
        ''' </summary>
        Private m_sctl As New CtlStratigrafia
        Private m_pctl As New CtlProvaSpt

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Riferimento al controller che tiene le stratigrafie.
        ''' </summary>
        Public Property CtlStrati() As CtlStratigrafia
            Get
                Return m_sctl
            End Get
            Set(ByVal value As CtlStratigrafia)
                m_sctl = value
            End Set
        End Property
        ''' <summary>
        ''' Riferimento al controller che tiene le prove spt.
        ''' </summary>
        Public Property CtlProvaSpt() As CtlProvaSpt
            Get
                Return m_pctl
            End Get
            Set(ByVal value As CtlProvaSpt)
                m_pctl = value
            End Set
        End Property

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

            wrt.WriteStartElement("EstMuriDatiStratigrafia", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' Stratigraphy first, SPT tests second; ConvertiDaXml reads the two children in this
            ' order.
            m_sctl.ConvertiInXml(wrt, ns_uri)
            m_pctl.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()

        End Sub
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            ' Controlla se sono posizionato sull'elemento iniziale
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiStratigrafia" Then
                Throw New ErrXmlConvNomeElementoException("EstMuriDatiStratigrafia", rdr.LocalName)
            End If

            ' Leggi gli attributi classe
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiStratigrafia", "versione")
            End If
            ' Version 1.0 is the only one accepted, and no other attribute of this element is
            ' read.
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstMuriDatiStratigrafia", rdr.Value)
            End If
            rdr.MoveToElement() ' Ritorna l'elemento

            ' Memorizza la profondita' corrente
            Dim depth As Integer = rdr.Depth

            ' Entra nell'elemento, e ne verifica la presenza
            rdr.Read()
            ' With no content, both controllers keep what they held before the call.
            If rdr.Depth <= depth Then Exit Sub

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LETTURA DELLE STRATIGRAFIE
            Me.m_sctl.ConvertiDaXml(rdr, ns_uri)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LETTURA DELLE PROVE SPT
            Me.m_pctl.ConvertiDaXml(rdr, ns_uri)

            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiStratigrafia"
            Else
                Return ns_prefix & ":EstMuriDatiStratigrafia"
            End If
        End Function

    End Class

    ''' <summary>
    ''' Classe che definisce i dati geometrici di una singola fila di pali.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class EstMuriDatiFilaDiPali
        Implements IXmlConvertibile

        Private m_dst_P As Double ' Distanza fra i pali [cm]
        Private m_lung As Double  ' Lunghezza dei pali [cm]
        Private m_scos As Double  ' Distanza palo dal bordo del muro [cm]
        Private m_incl As Double  ' Inclinazione della fila rispetto alla verticale [1]
        Private m_dst_F As Double ' Distanza interna del palo dal bordo esterno della fondazione [cm] (negativo se è all'interno)

        Private m_tipo As Geo.ModEsecPalo  ' Tipologia del palo (c.a., misto oppure microufondazione)
        Private m_cern As Boolean ' Indica se il palo èincernierato con la fondazione
        ''' <summary>
        ''' All the diameter fields are saved and loaded whatever Tipo holds.
        ''' </summary>
        Private m_cls_diam As Double ' Diametro del palo in c.a. o misto [cm]
        Private m_micro_dI As Double ' Dim micropali: diametro interno [cm]
        Private m_micro_dE As Double ' Dim micropali: diametro esterno [cm]
        Private m_micro_dB As Double ' Dim micropali: diametro della perforazione [cm]

        Public Sub New()

        End Sub

        Public Property DistanzaPali() As Double
            Get
                Return Me.m_dst_P
            End Get
            Set(ByVal value As Double)
                Me.m_dst_P = value
            End Set
        End Property
        Public Property LunghezzaPalo() As Double
            Get
                Return Me.m_lung
            End Get
            Set(ByVal value As Double)
                Me.m_lung = value
            End Set
        End Property
        Public Property Scostamento() As Double
            Get
                Return Me.m_scos
            End Get
            Set(ByVal value As Double)
                Me.m_scos = value
            End Set
        End Property
        Public Property Inclinazione() As Double
            Get
                Return Me.m_incl
            End Get
            Set(ByVal value As Double)
                Me.m_incl = value
            End Set
        End Property
        Public Property DistanzaDaBordo() As Double
            Get
                Return Me.m_dst_F
            End Get
            Set(ByVal value As Double)
                Me.m_dst_F = value
            End Set
        End Property
        ''' <summary> Tipo del palo da utilizzare </summary>
        Public Property Tipo() As Geo.ModEsecPalo
            Get
                Return Me.m_tipo
            End Get
            Set(ByVal value As Geo.ModEsecPalo)
                Me.m_tipo = value
            End Set
        End Property
        Public Property Incernierato() As Boolean
            Get
                Return Me.m_cern
            End Get
            Set(ByVal value As Boolean)
                Me.m_cern = value
            End Set
        End Property
        ''' <summary> Diametro dei pali in cls o in cls + profilo </summary>
        Public Property TipoClsDiametro() As Double
            Get
                Return Me.m_cls_diam
            End Get
            Set(ByVal value As Double)
                Me.m_cls_diam = value
            End Set
        End Property
        ''' <summary> Diametro interno del palo </summary>
        Public Property TipoMicroDiametroInterno() As Double
            Get
                Return Me.m_micro_dI
            End Get
            Set(ByVal value As Double)
                Me.m_micro_dI = value
            End Set
        End Property
        ''' <summary> Diametro esterno del palo </summary>
        Public Property TipoMicroDiametroEsterno() As Double
            Get
                Return Me.m_micro_dE
            End Get
            Set(ByVal value As Double)
                Me.m_micro_dE = value
            End Set
        End Property
        ''' <summary> Diametro di perforazione della fondazione </summary>
        Public Property TipoMicroDiametroPerforazione() As Double
            Get
                Return Me.m_micro_dB
            End Get
            Set(ByVal value As Double)
                Me.m_micro_dB = value
            End Set
        End Property

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

            wrt.WriteStartElement("EstMuriDatiFilaDiPali", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("dst_P", ns_uri, Xml.XmlConvert.ToString(Me.m_dst_P))
            wrt.WriteAttributeString("lung", ns_uri, Xml.XmlConvert.ToString(Me.m_lung))
            wrt.WriteAttributeString("scos", ns_uri, Xml.XmlConvert.ToString(Me.m_scos))
            wrt.WriteAttributeString("incl", ns_uri, Xml.XmlConvert.ToString(Me.m_incl))
            wrt.WriteAttributeString("dst_F", ns_uri, Xml.XmlConvert.ToString(Me.m_dst_F))

            wrt.WriteAttributeString("tipo", ns_uri, Xml.XmlConvert.ToString(Me.m_tipo))
            ' XmlConvert writes "true" or "false"; ToBoolean also accepts "1" and "0".
            wrt.WriteAttributeString("cern", ns_uri, Xml.XmlConvert.ToString(Me.m_cern))
            wrt.WriteAttributeString("cls_diam", ns_uri, Xml.XmlConvert.ToString(Me.m_cls_diam))
            wrt.WriteAttributeString("micro_dI", ns_uri, Xml.XmlConvert.ToString(Me.m_micro_dI))
            wrt.WriteAttributeString("micro_dE", ns_uri, Xml.XmlConvert.ToString(Me.m_micro_dE))
            wrt.WriteAttributeString("micro_dB", ns_uri, Xml.XmlConvert.ToString(Me.m_micro_dB))

            wrt.WriteEndElement()


        End Sub
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Controlla se sono posizionato sull'elemento iniziale
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiFilaDiPali" Then
                Throw New ErrXmlConvNomeElementoException("EstMuriDatiFilaDiPali", rdr.LocalName)
            End If

            ' Leggi gli attributi classe
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiFilaDiPali", "versione")
            End If
            ' Any version other than 1.0 throws before any field is changed.
            Select Case rdr.Value
                Case "1.0"
                    ' Missing attributes keep their current value, which for a new instance is 0
                    ' or False.
                    Do While rdr.MoveToNextAttribute()
                        Select Case rdr.LocalName
                            Case "dst_P" : Me.m_dst_P = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "lung" : Me.m_lung = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "scos" : Me.m_scos = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "incl" : Me.m_incl = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "dst_F" : Me.m_dst_F = Xml.XmlConvert.ToDouble(rdr.Value)

                            ' Tipo is stored as its number and read back with ToInt32 without a
                            ' range check, so renumbering Geo.ModEsecPalo changes the meaning of
                            ' saved files.
                            Case "tipo" : Me.m_tipo = Xml.XmlConvert.ToInt32(rdr.Value)
                            Case "cern" : Me.m_cern = Xml.XmlConvert.ToBoolean(rdr.Value)
                            Case "cls_diam" : Me.m_cls_diam = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "micro_dI" : Me.m_micro_dI = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "micro_dE" : Me.m_micro_dE = Xml.XmlConvert.ToDouble(rdr.Value)
                            Case "micro_dB" : Me.m_micro_dB = Xml.XmlConvert.ToDouble(rdr.Value)
                        End Select
                    Loop
                Case Else
                    Throw New ErrXmlConvVersioneException("EstMuriDatiFilaDiPali", rdr.Value)
            End Select

            ' Skip moves past the whole element, so the reader ends just after it whether it is
            ' written empty or with an end tag. This element has no children, unlike the other
            ' classes here, which walk their content by depth.
            rdr.Skip() ' Salta elemento corrente
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiFilaDiPali"
            Else
                Return ns_prefix & ":EstMuriDatiFilaDiPali"
            End If
        End Function


    End Class

    ''' <summary>
    ''' Classe che definisce l'elenco dei dati dei pali.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class EstMuriDatiPali
        Implements IXmlConvertibile

        ''' <summary>
        ''' One entry per pile row. m_sol has one row per pile row and one column per load case, so
        ''' m_sol(ifp, icc) belongs to m_dfp(ifp).
        ''' </summary>
        Private m_dfp As SDaTBuffer(Of EstMuriDatiFilaDiPali)
        Private m_sol As SDaMatOggetti(Of SdcTernaSol)

        Public Sub New()
            m_dfp = New SDaTBuffer(Of EstMuriDatiFilaDiPali)
            m_sol = New SDaMatOggetti(Of SdcTernaSol)
        End Sub

        ''' <summary>
        ''' This constructor does not run the parameterless one; Imposta creates both containers
        ''' instead.
        ''' </summary>
        Public Sub New(ByVal nfp As Integer, ByVal ncc As Integer)
            Imposta(nfp, ncc)
        End Sub

        ' Dati delle file di pali
        Default Public Property FilaDiPali(ByVal i As Integer) As EstMuriDatiFilaDiPali
            Get
                Return m_dfp(i)
            End Get
            Set(ByVal value As EstMuriDatiFilaDiPali)
                m_dfp(i) = value
            End Set
        End Property
        ' Numero delle fila di pali
        Public ReadOnly Property NumeroFileDiPali() As Integer
            Get
                Return m_dfp.Numero
            End Get
        End Property

        ' Sollecitazione sui pali
        Public Property Sollecitazioni(ByVal ifp As Integer, ByVal icc As Integer) As SdcTernaSol
            Get
                ' ifp runs over pile rows and icc over load cases, both counted from 0.
                Return m_sol(ifp, icc)
            End Get
            Set(ByVal value As SdcTernaSol)
                m_sol(ifp, icc) = value
            End Set
        End Property

        Public Sub Imposta(ByVal nfp As Integer, ByVal ncc As Integer)


            ' Inizializza dati delle fila di pali
            m_dfp = New SDaTBuffer(Of EstMuriDatiFilaDiPali)(nfp)
            For ifp As Integer = 0 To nfp - 1
                ' Each row gets its own instance, so editing one row does not change another.
                m_dfp.Aggiungi(New EstMuriDatiFilaDiPali)
            Next ifp

            ' Inizializza sollecitazioni sui pali
            m_sol = New SDaMatOggetti(Of SdcTernaSol)(nfp, ncc)
            For ifp As Integer = 0 To nfp - 1
                For icm As Integer = 0 To ncc - 1
                    ' Every cell gets a new object, so after Imposta the Sollecitazioni getter
                    ' returns an object for any index in range until a cell is replaced through
                    ' the setter.
                    m_sol(ifp, icm) = New SdcTernaSol
                Next icm
            Next ifp

        End Sub

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

            wrt.WriteStartElement("EstMuriDatiPali", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' Rows are written before the forces; ConvertiDaXml reads the two children in this
            ' order.
            XmlConv.XmlTCollectionSalva(Of EstMuriDatiFilaDiPali)(wrt, ns_uri, m_dfp)

            m_sol.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()

        End Sub
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            ' Controlla se sono posizionato sull'elemento iniziale
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "EstMuriDatiPali" Then
                Throw New ErrXmlConvNomeElementoException("EstMuriDatiPali", rdr.LocalName)
            End If

            ' Leggi gli attributi classe
            If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("EstMuriDatiPali", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("EstMuriDatiPali", rdr.Value)
            End If
            rdr.MoveToElement() ' Ritorna l'elemento

            ' Memorizza la profondita' corrente
            Dim depth As Integer = rdr.Depth

            ' Entra nell'elemento, e ne verifica la presenza
            rdr.Read()
            ' With no content, the current rows and forces are left unchanged, since Svuota is not
            ' reached.
            If rdr.Depth <= depth Then Exit Sub

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop


            ' LETTURA DEI DATI DELLE FILE DI PALI
            m_dfp.Svuota()
            XmlConv.XmlTCollectionLeggi(Of EstMuriDatiFilaDiPali)(rdr, ns_uri, m_dfp)

            ' Salta eventuali spazi o commenti
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            ' LETTURA DELLE SOLLECITAZIONI
            m_sol.ConvertiDaXml(rdr, ns_uri)

            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "EstMuriDatiPali"
            Else
                Return ns_prefix & ":EstMuriDatiPali"
            End If
        End Function

    End Class

End Namespace
