Imports System.Drawing.Printing
Imports System.Xml

Public Module AppStampa

    '''<summary>
    ''' Classe che memorizza le impostazioni generali su come stampare:
    ''' stampante, formato carta, orientamento, eccetera
    '''</summary>
    Public Class Impostazioni
        Implements ICloneable, IXmlConvertibile

        ''':<summary>Costruttore: inizializza le impostazioni leggendo quelle della stampante predefinita di Windows.</summary>
        Public Sub New()
            Try
                Dim prov As New PrintDocument
                m_nstmp = prov.DefaultPageSettings.PrinterSettings.PrinterName
                m_psouk = prov.DefaultPageSettings.PaperSource.Kind
                m_psizk = prov.DefaultPageSettings.PaperSize.Kind
                m_oco = prov.DefaultPageSettings.Landscape
                m_sac = prov.DefaultPageSettings.Color
                ' Windows Forms margins are in hundredths of an inch, so they are turned into
                ' millimetres here: a margin of 100 gives 100 * 25.4 / 100 = 25.4 mm.
                m_msup = prov.DefaultPageSettings.Margins.Top * 25.4F / 100.0F
                m_minf = prov.DefaultPageSettings.Margins.Bottom * 25.4F / 100.0F
                m_msin = prov.DefaultPageSettings.Margins.Left * 25.4F / 100.0F
                m_mdes = prov.DefaultPageSettings.Margins.Right * 25.4F / 100.0F
                prov.Dispose()
            Catch e As Exception
                ' Any exception while reading the default printer replaces every value, including
                ' those already read, with automatic feed, A4, portrait, colour and 10 mm margins.
                m_nstmp = String.Empty
                m_psouk = PaperSourceKind.AutomaticFeed
                m_psizk = PaperKind.A4
                m_oco = False
                m_sac = True
                m_msup = 10.0F
                m_minf = 10.0F
                m_msin = 10.0F
                m_mdes = 10.0F
            End Try
            ' Set outside the Try, so it starts as False whichever path was taken.
            m_sim = False
        End Sub

        '''<summary>
        ''' Nome della stampante
        '''</summary>
        Public Property NomeStampante() As String
            Get
                Return m_nstmp
            End Get
            Set(ByVal value As String)
                m_nstmp = value
            End Set
        End Property

        '''<summary>
        ''' Provenienza della carta nella stampante
        '''</summary>
        Public Property OrigineCarta() As PaperSourceKind
            Get
                Return m_psouk
            End Get
            Set(ByVal value As PaperSourceKind)
                m_psouk = value
            End Set
        End Property

        '''<summary>
        ''' Formato della carta
        '''</summary>
        Public Property FormatoCarta() As PaperKind
            Get
                Return m_psizk
            End Get
            Set(ByVal value As PaperKind)
                m_psizk = value
            End Set
        End Property

        '''<summary>
        ''' Orientamento della carta orizzontale o verticale
        '''</summary>
        Public Property OrientamentoOrizzontale() As Boolean
            Get
                Return m_oco
            End Get
            Set(ByVal value As Boolean)
                m_oco = value
            End Set
        End Property

        '''<summary>
        ''' Vero se deve essere effettuata una stampa a colori, Falso
        ''' se deve essere effettuata una stampa in scala di grigi.
        '''</summary>
        Public Property StampaAColori() As Boolean
            Get
                Return m_sac
            End Get
            Set(ByVal value As Boolean)
                m_sac = value
            End Set
        End Property

        '''<summary>
        ''' Vero se deve essere stampato il testo e il disegno entro
        ''' determinati margini sulla pagina, Falso se deve essere
        ''' stampata l'intera area della pagina (generalmente
        ''' corrisponde a non stampare vicino ai bordi fisici della
        ''' stampante)
        '''</summary>
        Public Property StampaMargini() As Boolean
            Get
                Return m_sim
            End Get
            Set(ByVal value As Boolean)
                m_sim = value
            End Set
        End Property

        '''<summary>
        ''' Margine superiore espresso in millimetri
        '''</summary>
        Public Property MargineSupMm() As Single
            Get
                Return m_msup
            End Get
            Set(ByVal value As Single)
                m_msup = value
            End Set
        End Property

        '''<summary>
        ''' Margine inferiore espresso in millimetri
        '''</summary>
        Public Property MargineInfMm() As Single
            Get
                Return m_minf
            End Get
            Set(ByVal value As Single)
                m_minf = value
            End Set
        End Property

        '''<summary>
        ''' Margine sinistro espresso in millimetri
        '''</summary>
        Public Property MargineSinMm() As Single
            Get
                Return m_msin
            End Get
            Set(ByVal value As Single)
                m_msin = value
            End Set
        End Property

        '''<summary>
        ''' Margine destro espresso in millimetri
        '''</summary>
        Public Property MargineDesMm() As Single
            Get
                Return m_mdes
            End Get
            Set(ByVal value As Single)
                m_mdes = value
            End Set
        End Property

        '''<summary>
        ''' Margine superiore espresso in centesimi di pollice
        '''</summary>
        Public Property MargineSupCp() As Integer
            Get
                ' CInt rounds to the nearest integer, so 10 mm gives 100 * 10 / 25.4 = 39.37, read
                ' as 39. Writing 39 back stores 9.906 mm, so a round trip through the
                ' hundredths-of-inch properties can change the value in millimetres.
                Return CInt(100.0F * m_msup / 25.4F)
            End Get
            Set(ByVal value As Integer)
                m_msup = 25.4F * value / 100.0F
            End Set
        End Property

        '''<summary>
        ''' Margine inferiore espresso in centesimi di pollice
        '''</summary>
        Public Property MargineInfCp() As Integer
            Get
                Return CInt(100.0F * m_minf / 25.4F)
            End Get
            Set(ByVal value As Integer)
                m_minf = 25.4F * value / 100.0F
            End Set
        End Property

        '''<summary>
        ''' Margine sinistro espresso in centesimi di pollice
        '''</summary>
        Public Property MargineSinCp() As Integer
            Get
                Return CInt(100.0F * m_msin / 25.4F)
            End Get
            Set(ByVal value As Integer)
                m_msin = 25.4F * value / 100.0F
            End Set
        End Property

        '''<summary>
        ''' Margine destro espresso in centesimi di pollice
        '''</summary>
        Public Property MargineDesCp() As Integer
            Get
                Return CInt(100.0F * m_mdes / 25.4F)
            End Get
            Set(ByVal value As Integer)
                m_mdes = 25.4F * value / 100.0F
            End Set
        End Property

        ' Nome della stampante
        Private m_nstmp As String

        ' Provenienza della carta nella stampante
        Private m_psouk As PaperSourceKind

        ' Formato della carta
        Private m_psizk As PaperKind

        ' Orientamento della carta verticale o orizzontale
        Private m_oco As Boolean

        ' Stampa a colori
        Private m_sac As Boolean

        ' Deve essere stampato anche il testo ed il disegno entro dei
        ' margini
        Private m_sim As Boolean

        ' Margine superiore, inferiore, sinistro, destro espresso in
        ' millimetri
        Private m_msup As Single
        Private m_minf As Single
        Private m_msin As Single
        Private m_mdes As Single

        ''':<summary>Clona l'istanza di Impostazioni creando un nuovo oggetto</summary>
        Public Overloads Function Clone() As Impostazioni
            ' The copy is shallow, but every field is a value type or a String, so changing the
            ' copy does not alter this instance.
            Return DirectCast(Me.MemberwiseClone(), Impostazioni)
        End Function

        ''':<summary>Clona l'istanza di Impostazioni creando un nuovo oggetto</summary>
        Private Function clona() As Object _
                Implements ICloneable.Clone
            ' The ICloneable version only forwards to the typed Clone, so both always give the
            ' same result.
            Return Clone()
        End Function

        ''' <summary>
        ''' Margins are compared as exact Single values, so two settings that differ only by
        ''' rounding from the hundredths-of-inch setters are not equal.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) = True Then
                Return False
            End If
            If (TypeOf obj Is Impostazioni) = False Then
                Return False
            End If

            Dim it As Impostazioni = DirectCast(obj, Impostazioni)
            If (m_nstmp <> it.m_nstmp) = True Then
                Return False
            End If
            If (m_psouk <> it.m_psouk) = True Then
                Return False
            End If
            If (m_psizk <> it.m_psizk) = True Then
                Return False
            End If
            If (m_oco <> it.m_oco) = True Then
                Return False
            End If
            If (m_sac <> it.m_sac) = True Then
                Return False
            End If
            If (m_sim <> it.m_sim) = True Then
                Return False
            End If
            If (m_msup <> it.m_msup) = True Then
                Return False
            End If
            If (m_minf <> it.m_minf) = True Then
                Return False
            End If
            If (m_msin <> it.m_msin) = True Then
                Return False
            End If
            If (m_mdes <> it.m_mdes) = True Then
                Return False
            End If
            Return True
        End Function

        ''':<summary>Confronta due oggetti Impostazioni</summary>
        Public Overloads Shared Operator =(ByVal a As Impostazioni, _
                                           ByVal b As Impostazioni) As Boolean
            ' A Nothing on the left gives True only when the right side is Nothing as
            ' well. A Nothing on the right is handled by Equals, which returns False.
            If (DirectCast(a, Object) Is Nothing) = True Then
                Return (DirectCast(b, Object) Is Nothing)
            End If
            Return a.Equals(b)
        End Operator

        ''':<summary>Confronta due oggetti Impostazioni</summary>
        Public Overloads Shared Operator <>(ByVal a As Impostazioni, _
                                            ByVal b As Impostazioni) As Boolean
            ' Defined as the negation of =, so two Nothing operands give False here.
            Return (Not (a = b))
        End Operator

        '''<summary>
        ''' Scrive l'oggetto nell'XmlWriter specificato
        '''</summary>
        Public Overloads Sub ConvertiInXml(ByVal wrt As XmlWriter, _
                                           ByVal ns_uri As String) _
                Implements IXmlConvertibile.ConvertiInXml

            ' The element name must stay equal to the one checked in ConvertiDaXml and returned by
            ' NomeElementoXml.
            wrt.WriteStartElement("AppStampa_Impostazioni", ns_uri)
            ' The version must be the first attribute written, because the reader requires it in
            ' first position.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("nstmp", ns_uri, m_nstmp)
            ' Enumerations are stored as their integer values.
            wrt.WriteAttributeString("psouk", ns_uri, _
                                     XmlConvert.ToString(CInt(m_psouk)))
            wrt.WriteAttributeString("psizk", ns_uri, _
                                     XmlConvert.ToString(CInt(m_psizk)))
            wrt.WriteAttributeString("oco", ns_uri, _
                                     XmlConvert.ToString(m_oco))
            wrt.WriteAttributeString("sac", ns_uri, _
                                     XmlConvert.ToString(m_sac))
            wrt.WriteAttributeString("sim", ns_uri, _
                                     XmlConvert.ToString(m_sim))
            ' XmlConvert is culture-independent, so the file reads back the same whatever the
            ' locale's decimal separator is.
            wrt.WriteAttributeString("msup", ns_uri, _
                                     XmlConvert.ToString(m_msup))
            wrt.WriteAttributeString("minf", ns_uri, _
                                     XmlConvert.ToString(m_minf))
            wrt.WriteAttributeString("msin", ns_uri, _
                                     XmlConvert.ToString(m_msin))
            wrt.WriteAttributeString("mdes", ns_uri, _
                                     XmlConvert.ToString(m_mdes))
            wrt.WriteEndElement()
        End Sub

        '''<summary>
        ''' Legge l'oggetto dall'XmlReader specificato
        '''</summary>
        Public Overloads Sub ConvertiDaXml(ByVal rdr As XmlReader, _
                                           ByVal ns_uri As String) _
                Implements IXmlConvertibile.ConvertiDaXml

            ' The reader must already be positioned on the element itself, not before it.
            If (rdr.NodeType <> XmlNodeType.Element) OrElse _
                    (rdr.LocalName <> "AppStampa_Impostazioni") Then
                Throw New ErrXmlConvNomeElementoException( _
                    "AppStampa_Impostazioni", rdr.LocalName)
            End If

            ' The version is accepted only as the first attribute. One found later is treated as
            ' missing.
            If (rdr.MoveToFirstAttribute() = False) OrElse _
                    (rdr.LocalName <> "versione") Then
                Throw New ErrXmlConvAttributoMancanteException( _
                    "AppStampa_Impostazioni", "versione")
            ElseIf (rdr.Value <> "1.0") Then
                Throw New ErrXmlConvVersioneException( _
                    "AppStampa_Impostazioni", rdr.Value)
            End If
            ' The first pass sees "versione", which matches no Case. Attributes are matched by
            ' local name only. Unknown ones are ignored. Missing ones leave the current values,
            ' such as those set by the constructor, unchanged.
            Do
                Select Case rdr.LocalName
                    Case "nstmp"
                        m_nstmp = rdr.Value
                    Case "psouk"
                        m_psouk = CType( _
                            XmlConvert.ToInt32(rdr.Value), PaperSourceKind)
                    Case "psizk"
                        m_psizk = CType( _
                            XmlConvert.ToInt32(rdr.Value), PaperKind)
                    Case "oco"
                        m_oco = XmlConvert.ToBoolean(rdr.Value)
                    Case "sac"
                        m_sac = XmlConvert.ToBoolean(rdr.Value)
                    Case "sim"
                        m_sim = XmlConvert.ToBoolean(rdr.Value)
                    Case "msup"
                        m_msup = XmlConvert.ToSingle(rdr.Value)
                    Case "minf"
                        m_minf = XmlConvert.ToSingle(rdr.Value)
                    Case "msin"
                        m_msin = XmlConvert.ToSingle(rdr.Value)
                    Case "mdes"
                        m_mdes = XmlConvert.ToSingle(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' Called while positioned on an attribute, Skip moves past the owning element, so the
            ' caller continues with the following node.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Gives the element name with an optional prefix, matching the name written by
        ''' ConvertiInXml. With a Nothing or empty prefix there is no colon.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) _
                As String
            If String.IsNullOrEmpty(ns_prefix) = True Then
                Return "AppStampa_Impostazioni"
            End If
            Return ns_prefix & ":AppStampa_Impostazioni"
        End Function


    End Class

End Module
