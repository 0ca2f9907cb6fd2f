Imports MideVan.IS.Interop
Imports MideVan.IS.Base
Imports MideVan.IS.Geotecnica

Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello

#Region "Classi nidificate"
#Region "Sollecitazioni"
    '''<summary>Componenti delle sollecitazioni per il modello di Winkler</summary>
    Partial Friend Class ModSollecitazioni
        Implements ICloneable, IXmlConvertibile
#Region "XmlConvert"
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Only the local name is checked; the element's namespace is not compared against
            ' ns_uri.
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            ' The versione attribute must be the first attribute of the element. If any other
            ' attribute comes first, this line reports versione as missing even when it appears
            ' later.
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            ' The version is compared as an exact string, so values such as "1" or "2.00" are
            ' rejected.
            Select Case rdr.Value
                Case "1.0", "2.0" 'Ok
                Case Else : Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
            End Select
            ' Only "1.0" or "2.0" can reach this line, so the conversion cannot fail. XmlConvert
            ' is culture-independent, so the "." is read as a decimal point under any locale.
            Dim vers As Double = Xml.XmlConvert.ToDouble(rdr.Value)
            ' This step returns the reader from the versione attribute to the element itself. The
            ' depth recorded next must be the element's own depth, because every exit test below
            ' compares against it.
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth
            rdr.Read()
            ' An empty or self-closing element ends here. The three collections keep whatever they
            ' held before; they are not cleared.
            If rdr.Depth <= depth Then Exit Sub
            ' This loop skips whitespace, comments and other non-element nodes before the first
            ' child. Reaching the parent's depth means the element had no child elements.
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            ' The children are read by position, not by name: combination names first, then normal
            ' stresses, then, from version 2.0 on, the axis values. The order in the file must
            ' match this sequence.
            m_ncc.ConvertiDaXml(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                ' An exit here leaves m_ncc freshly read, while m_sfn and m_sfd keep their earlier
                ' contents.
                If rdr.Depth <= depth Then Exit Sub
            Loop
            m_sfn.ConvertiDaXml(rdr, ns_uri)
            ' Only version 2.0 stores the axis values as a third child element.
            If vers >= 2.0 Then
                Do Until rdr.NodeType = Xml.XmlNodeType.Element
                    rdr.Read()
                    ' An exit here leaves m_sfd with its earlier contents, so its count need not
                    ' match the freshly read m_sfn.
                    If rdr.Depth <= depth Then Exit Sub
                Loop
                m_sfd.ConvertiDaXml(rdr, ns_uri)
            Else
                ' Files of version 1.0 carry no per-foundation axis values. The array is rebuilt
                ' with one zero per entry of m_sfn, so both arrays always end with the same count.
                ' For example, three normal stresses give m_sfd = {0, 0, 0}, and an empty m_sfn
                ' gives an empty m_sfd. Svuota runs first so that old entries are not left in
                ' front of the zeros.
                m_sfd.Svuota()
                ' When m_sfn holds no entries, this loop runs zero times and m_sfd stays empty.
                For i As Integer = 0 To m_sfn.Numero - 1
                    m_sfd.Aggiungi(0)
                Next
            End If
            ' This is reached only when every expected child has been read. The early exits above
            ' return without making this call.
            XmlConv.XmlEsciDaElemento(rdr, depth)
        End Sub
        Friend Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With a null or empty prefix the unqualified name is returned. Readers compare
            ' LocalName against this unqualified form.
            If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoGran_ModSollecitazioni"
            Return ns_prefix & ":ModCedoGran_ModSollecitazioni"
        End Function
#End Region
    End Class
#End Region

#Region "Dati parametri"
    ''' <summary>Dati dei parametri secondo il metodo di Burland-Burbidge</summary>
    <Serializable()> Friend Class ModDatiBurlandBurbidge
        Implements ICloneable, IXmlConvertibile
#Region "Variabili e proprietà"
        ''' <summary>Indicatore dell'applicazione dell'indice dello stato di addensamento (Is)</summary>
        Private m_afs As Boolean
        ''' <summary>indicatore dell'applicazione dal fattore d'influenza dell'altezza compressibile (Ih)</summary>
        Private m_afh As Boolean
        ''' <summary>Altezza compressibile Zc</summary>
        Private m_afh_H As Double
        ''' <summary>indicatore dell'applicazione dal fattore di influenza nel tempo (It)</summary>
        Private m_aft As Boolean
        ''' <summary>Vita utile della fondazione in anni (It)</summary>
        Private m_aft_a As Double
        ''' <summary>Indicatore di applicazione dei carihi ciclici</summary>
        Private m_cci As Boolean
        ''' <summary>Indicatore di applicazione del fattore d'influena secondo lo schema di Terzaghi-Peak</summary>
        Private m_actp As Boolean
        ''' <summary>Metodo di calcolo della profondità d'influenza</summary>
        Private m_mcpf As ProfonditaInfluenza
        ''' <summary>Profondità d'influenza definita dall'utente</summary>
        Private m_mcpf1_zi As Double
        ''' <summary>Indicatore dell'applicazione dell'indice dello stato di addensamento (Is)</summary>
        Friend Property ApplicaFs As Boolean
            Get
                Return m_afs
            End Get
            Set(ByVal value As Boolean)
                m_afs = value
            End Set
        End Property
        ''' <summary>indicatore dell'applicazione dal fattore d'influenza dell'altezza compressibile (Ih)</summary>
        Friend Property ApplicaFh() As Boolean
            Get
                Return m_afh
            End Get
            Set(ByVal value As Boolean)
                m_afh = value
            End Set
        End Property
        ''' <summary>Altezza compressibile Zc</summary>
        Friend Property ApplicaFhHcomp As Double
            Get
                Return m_afh_H
            End Get
            Set(ByVal value As Double)
                m_afh_H = value
            End Set
        End Property
        ''' <summary>indicatore dell'applicazione dal fattore di influenza nel tempo (It)</summary>
        Friend Property ApplicaFt As Boolean
            Get
                Return m_aft
            End Get
            Set(ByVal value As Boolean)
                m_aft = value
            End Set
        End Property
        ''' <summary>Vita utile della fondazione in anni (It)</summary>
        Friend Property ApplicaFtAnni As Double
            Get
                Return m_aft_a
            End Get
            Set(ByVal value As Double)
                m_aft_a = value
            End Set
        End Property
        ''' <summary>Indicatore di applicazione dei carihi ciclici</summary>
        Friend Property CarichiCiclici As Boolean
            Get
                Return m_cci
            End Get
            Set(ByVal value As Boolean)
                m_cci = value
            End Set
        End Property
        ''' <summary>Indicatore di applicazione del fattore d'influena secondo lo schema di Terzaghi-Peak</summary>
        Friend Property ApplicaTerzaghiPeck As Boolean
            Get
                Return m_actp
            End Get
            Set(ByVal value As Boolean)
                m_actp = value
            End Set
        End Property
        ''' <summary>Metodo di calcolo della profondità d'influenza</summary>
        ''' <remarks>Parametro utilizzato solo se il metodo (di Burland-Burbidge) è attivo</remarks>
        Friend Property MetodoProfonditaInfluenza As ProfonditaInfluenza
            Get
                Return m_mcpf
            End Get
            Set(ByVal value As ProfonditaInfluenza)
                m_mcpf = value
            End Set
        End Property
        ''' <summary>Profondità d'influenza definita dall'utente (Zi)</summary>
        Friend Property ProfonditaInfluenzaUtente As Double
            Get
                Return m_mcpf1_zi
            End Get
            Set(ByVal value As Double)
                m_mcpf1_zi = value
            End Set
        End Property
#End Region
#Region "Metodi costruttori"
        ''' <summary>
        ''' These are the values of a new object. On reading, only mcpf and mcpf1_zi are reset to
        ''' these defaults; the other fields keep their current values when their attribute is
        ''' absent.
        ''' </summary>
        Friend Sub New()
            m_afs = True
            m_afh = False
            m_afh_H = 400
            m_aft = True
            m_aft_a = 30
            m_cci = False
            m_actp = False
            m_mcpf = ProfonditaInfluenza.Automatico
            m_mcpf1_zi = 400
        End Sub
#End Region
#Region "Operatori"
        ''' <summary>verifica dell'uguaglianza logica fra l'oggetto corrente e quello passato come parametro</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' All nine fields must match. Doubles are compared exactly, so values that differ only
            ' by rounding make the objects unequal.
            If obj Is Nothing Then Return False
            If TypeOf (obj) IsNot ModDatiBurlandBurbidge Then Return False
            Dim x As ModDatiBurlandBurbidge = DirectCast(obj, ModDatiBurlandBurbidge)
            If Me.m_afs <> x.m_afs Then Return False
            If Me.m_afh <> x.m_afh Then Return False
            If Me.m_afh_H <> x.m_afh_H Then Return False
            If Me.m_aft <> x.m_aft Then Return False
            If Me.m_aft_a <> x.m_aft_a Then Return False
            If Me.m_cci <> x.m_cci Then Return False
            If Me.m_actp <> x.m_actp Then Return False
            If Me.m_mcpf <> x.m_mcpf Then Return False
            If Me.m_mcpf1_zi <> x.m_mcpf1_zi Then Return False
            Return True
        End Function
        ''' <summary>creazione di una copia indipendente</summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' The untyped ICloneable path returns the same copy as the typed Clone below.
            Return Me.Clone
        End Function
        ''' <summary>
        ''' MemberwiseClone copies every field. The Booleans and Doubles are copied by value, so
        ''' changing the copy's flags or numbers does not touch the original.
        ''' </summary>
        Public Shadows Function Clone() As ModDatiBurlandBurbidge
            Return DirectCast(Me.MemberwiseClone, ModDatiBurlandBurbidge)
        End Function
#End Region
#Region "XmlConvert"
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement(NomeElementoXml(Nothing), ns_uri)
            ' The reader accepts only "1.0" and requires versione to be the first attribute. This
            ' attribute must therefore be written before all others, and the version must change
            ' on both sides together.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("afs", ns_uri, Xml.XmlConvert.ToString(m_afs))
            wrt.WriteAttributeString("afh", ns_uri, Xml.XmlConvert.ToString(m_afh))
            ' XmlConvert formats Doubles independently of the current culture, so files read back
            ' the same under any locale.
            wrt.WriteAttributeString("afh_H", ns_uri, Xml.XmlConvert.ToString(m_afh_H))
            wrt.WriteAttributeString("aft", ns_uri, Xml.XmlConvert.ToString(m_aft))
            wrt.WriteAttributeString("aft_a", ns_uri, Xml.XmlConvert.ToString(m_aft_a))
            wrt.WriteAttributeString("cci", ns_uri, Xml.XmlConvert.ToString(m_cci))
            wrt.WriteAttributeString("actp", ns_uri, Xml.XmlConvert.ToString(m_actp))
            ' The enumeration is stored as its integer value. Renumbering its members changes the
            ' meaning of values already saved in files.
            wrt.WriteAttributeString("mcpf", ns_uri, Xml.XmlConvert.ToString(CInt(m_mcpf)))
            wrt.WriteAttributeString("mcpf1_zi", ns_uri, Xml.XmlConvert.ToString(m_mcpf1_zi))
            wrt.WriteEndElement()
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            Select Case rdr.Value
                Case "1.0" 'Ok
                Case Else : Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
            End Select
            ' These two fields are reset before the attributes are read. An element lacking mcpf
            ' or mcpf1_zi therefore gets the same values as a new object, not the values this
            ' instance held before. The other seven fields have no such reset and keep their
            ' current values when their attribute is absent.
            m_mcpf = ProfonditaInfluenza.Automatico
            m_mcpf1_zi = 400
            ' After versione, attributes are matched by local name in any order. Unknown names are
            ' ignored, and a malformed value throws from XmlConvert.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "afs" : m_afs = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "afh" : m_afh = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "afh_H" : m_afh_H = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "aft" : m_aft = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "aft_a" : m_aft_a = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "cci" : m_cci = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "actp" : m_actp = Xml.XmlConvert.ToBoolean(rdr.Value)
                    ' The stored integer is cast straight to the enumeration.
                    Case "mcpf" : m_mcpf = CType(Xml.XmlConvert.ToInt32(rdr.Value), ProfonditaInfluenza)
                    Case "mcpf1_zi" : m_mcpf1_zi = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' The reader sits on an attribute here; Skip moves past the whole element, including
            ' any child content, which is ignored.
            rdr.Skip()
        End Sub
        Friend Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With a null or empty prefix the unqualified name is returned; otherwise it is
            ' qualified with the prefix.
            If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoGran_ModDatiBurlandBurbidge"
            Return ns_prefix & ":ModCedoGran_ModDatiBurlandBurbidge"
        End Function
#End Region
    End Class
    ''' <summary>Dati dei parametri secondo il metodo di Schmertmann</summary>
    <Serializable()> Friend Class ModDatiSchmertmann
        Implements ICloneable, IXmlConvertibile
#Region "Variabili e proprietà"
        ''' <summary>Indicatore di applicazione del fattore di influenza nel tempo [C2]</summary>
        Private m_ac2 As Boolean
        ''' <summary>Vita utile della fondazione in anni (C2)</summary>
        Private m_ac2_a As Double
        ''' <summary>Passo di discretizzazione della profondità in [m]</summary>
        Private m_dz As Double
        ''' <summary>Valore del rapporto Cr/C3</summary>
        Private m_crs As Double
        ''' <summary>Indicatore di applicazione del fattore di influenza nel tempo [C2]</summary>
        Friend Property ApplicaC2 As Boolean
            Get
                Return m_ac2
            End Get
            Set(ByVal value As Boolean)
                m_ac2 = value
            End Set
        End Property
        ''' <summary>Vita utile della fondazione in anni (C2)</summary>
        Friend Property ApplicaC2Anni As Double
            Get
                Return m_ac2_a
            End Get
            Set(ByVal value As Double)
                m_ac2_a = value
            End Set
        End Property
        ''' <summary>Passo di discretizzazione della profondità in [m]</summary>
        Friend Property Passo As Double
            Get
                Return m_dz
            End Get
            Set(ByVal value As Double)
                m_dz = value
            End Set
        End Property
        ''' <summary>Valore del rapporto Cr/C3 da applicare nel calcolo dei cedimenti in caso di fondazioni poste a quote diverisificate</summary>
        Friend Property RiduzioneOC As Double
            Get
                Return m_crs
            End Get
            Set(ByVal value As Double)
                m_crs = value
            End Set
        End Property
#End Region
#Region "Metodi costruttori"
        ''' <summary>
        ''' These are the values a new object starts with. They remain in place on reading for any
        ''' attribute the element omits.
        ''' </summary>
        Friend Sub New()
            m_ac2 = True
            m_ac2_a = 30
            m_dz = 10
            m_crs = 2
        End Sub
#End Region
#Region "Operatori"
        ''' <summary>verifica dell'uguaglianza logica fra l'oggetto corrente e quello passato come parametro</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' All four fields must match, and the Doubles are compared exactly.
            If obj Is Nothing Then Return False
            If TypeOf (obj) IsNot ModDatiSchmertmann Then Return False
            Dim x As ModDatiSchmertmann = DirectCast(obj, ModDatiSchmertmann)
            If Me.m_ac2 <> x.m_ac2 Then Return False
            If Me.m_ac2_a <> x.m_ac2_a Then Return False
            If Me.m_dz <> x.m_dz Then Return False
            If Me.m_crs <> x.m_crs Then Return False
            Return True
        End Function
        ''' <summary>creazione di una copia indipendente</summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary>
        ''' MemberwiseClone copies the two Booleans and two Doubles by value.
        ''' </summary>
        Public Shadows Function Clone() As ModDatiSchmertmann
            Return DirectCast(Me.MemberwiseClone, ModDatiSchmertmann)
        End Function
#End Region
#Region "XmlConvert"
        ''' <summary>
        ''' versione is written first because the reader requires it as the first attribute.
        ''' </summary>
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement(NomeElementoXml(Nothing), ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ac2", ns_uri, Xml.XmlConvert.ToString(m_ac2))
            wrt.WriteAttributeString("ac2_a", ns_uri, Xml.XmlConvert.ToString(m_ac2_a))
            wrt.WriteAttributeString("dz", ns_uri, Xml.XmlConvert.ToString(m_dz))
            wrt.WriteAttributeString("crs", ns_uri, Xml.XmlConvert.ToString(m_crs))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The element must carry versione as its first attribute, with the exact value "1.0".
        ''' </summary>
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            Select Case rdr.Value
                Case "1.0" 'Ok
                Case Else : Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
            End Select
            ' Unlike the Burland-Burbidge reader, nothing is reset here. An attribute missing from
            ' the element leaves the current value of its field unchanged.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "ac2" : m_ac2 = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "ac2_a" : m_ac2_a = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "dz" : m_dz = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "crs" : m_crs = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' Skip advances past the whole element from the attribute position.
            rdr.Skip()
        End Sub
        Friend Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With a null or empty prefix the unqualified name is returned; otherwise it is
            ' qualified with the prefix.
            If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoGran_ModDatiSchmertmann"
            Return ns_prefix & ":ModCedoGran_ModDatiSchmertmann"
        End Function
#End Region
    End Class
    ''' <summary>Tipologia di dati dei parametri secondo il metodo di Berardi-Lancellotta</summary>
    <Serializable()> Friend Class ModDatiBerardiLancellotta
        Implements ICloneable, IXmlConvertibile

#Region "Variabili e Proprietà"
        ''' <summary>
        ''' This is the backing field of MetodoDR.
        ''' </summary>
        Private m_mdr As CorrelazioneDR
        ''' <summary>
        ''' This is the backing field of TipoSabbiaSkempton.
        ''' </summary>
        Private m_tsb As TipoSabbia
        ''' <summary>Metodo di caricamento del terreno sabbioso</summary>
        Friend Property MetodoDR As CorrelazioneDR
            Get
                Return m_mdr
            End Get
            Set(ByVal value As CorrelazioneDR)
                m_mdr = value
            End Set
        End Property
        ''' <summary>Tipo di sabbia</summary>
        Friend Property TipoSabbiaSkempton As TipoSabbia
            Get
                Return m_tsb
            End Get
            Set(ByVal value As TipoSabbia)
                m_tsb = value
            End Set
        End Property
#End Region
#Region "Metodi costruttori"
        ''' <summary>
        ''' These are the defaults for new objects. They also remain in place when the element omits
        ''' mdr or tsb.
        ''' </summary>
        Friend Sub New()
            m_mdr = CorrelazioneDR.Media
            m_tsb = TipoSabbia.SabbieFini
        End Sub
#End Region
#Region "Operatori"
        ''' <summary>verifica dell'uguaglianza logica fra l'oggetto corrente e quello passato come parametro</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Both enumeration values must match.
            If obj Is Nothing Then Return False
            If TypeOf (obj) IsNot ModDatiBerardiLancellotta Then Return False
            Dim x As ModDatiBerardiLancellotta = DirectCast(obj, ModDatiBerardiLancellotta)
            If Me.m_mdr <> x.m_mdr Then Return False
            If Me.m_tsb <> x.m_tsb Then Return False
            Return True
        End Function
        ''' <summary>creazione di una copia indipendente</summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone
        End Function
        ''' <summary>
        ''' MemberwiseClone copies both enumeration fields.
        ''' </summary>
        Public Shadows Function Clone() As ModDatiBerardiLancellotta
            Return DirectCast(Me.MemberwiseClone, ModDatiBerardiLancellotta)
        End Function
#End Region
#Region "XmlConvert"
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement(NomeElementoXml(Nothing), ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            ' Both enumerations are written as integers. Changing the numeric value of a member
            ' alters how existing files load.
            wrt.WriteAttributeString("mdr", ns_uri, Xml.XmlConvert.ToString(CInt(m_mdr)))
            wrt.WriteAttributeString("tsb", ns_uri, Xml.XmlConvert.ToString(CInt(m_tsb)))
            wrt.WriteEndElement()
        End Sub
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(Nothing), rdr.LocalName)
            If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(Nothing), "versione")
            Select Case rdr.Value
                Case "1.0" 'Ok
                Case Else : Throw New ErrXmlConvVersioneException(NomeElementoXml(Nothing), rdr.Value)
            End Select
            ' Attributes after versione are matched by local name in any order, and unknown names
            ' are ignored.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    ' The integer is cast straight to the enumeration. An attribute the element
                    ' omits keeps the current value.
                    Case "mdr" : m_mdr = CType(Xml.XmlConvert.ToInt32(rdr.Value), CorrelazioneDR)
                    Case "tsb" : m_tsb = CType(Xml.XmlConvert.ToInt32(rdr.Value), TipoSabbia)
                End Select
            Loop
            rdr.Skip()
        End Sub
        Friend Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With a null or empty prefix the unqualified name is returned; otherwise it is
            ' qualified with the prefix.
            If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoGran_ModDatiBerardiLancellotta"
            Return ns_prefix & ":ModCedoGran_ModDatiBerardiLancellotta"
        End Function
#End Region
    End Class
#End Region

    ''' <summary>Risultati del Modello dei cedimenti agli strati</summary>
    <Serializable()> Partial Friend Class RisCedimenti
        Implements ICloneable, IXmlConvertibile

#Region "Variabili e proprietà"
        ''' <summary>Profondità alla quale viene verificato l'indice Is; la copresenza di un livello sabbioso ed uno argilloso porta a due valori differenti</summary>
        Private m_rbur_zi As Double
        ''' <summary>Indicatore di tratttamento statistico della serie dei valori NSpt</summary>
        Private m_rbur_nspt_dim As Boolean
        ''' <summary>Numero di sondaggi utilizzati per determinare il valore medio del parametro NSpt</summary>
        Private m_rbur_nspt_n As Integer
        ''' <summary>Valore medio del parametro NSpt</summary>
        Private m_rbur_nspt_med As Double
        ''' <summary>Indice di addensamento dei terreni sabbiosi -Is- o indice di consistenza dei terreni limosi \ argillosi</summary>
        Private m_rbur_ic As Double
        ''' <summary>Nstanziazione del punto di applicazione della forza -q1- in mezzeria della fondazione</summary>
        Private m_rbur_q1 As Double
        ''' <summary>Cdp originale tensione efficace litostatica in verticale lungo l'asse della fondazione ed in corrispondenza del punto q1</summary>
        Private m_rbur_s1v0 As Double
        ''' <summary>Cdp originale tensione efficace litostatica finale in verticale lungo l'asse della fondazione ed in corrispondenza del punto q1</summary>
        Private m_rbur_s1vp As Double
        ''' <summary>Cediemento sul punto q1</summary>
        Private m_rbur_s As Double
        ''' <summary>Fattore di correzione -Fs- per il cedimento immediato dovuto allo stato di addensamento del terreno</summary>
        Private m_rbur_fs As Double
        ''' <summary>Fattore di correzione -Fh- per il cedimento immediato dovuto all'altezza compressibile</summary>
        Private m_rbur_fh As Double
        ''' <summary>Fattore di correzione -Ft- per il cedimento immediato dovuto ai tempi di applicazione dei carichi permanenti</summary>
        Private m_rbur_ft As Double
        ''' <summary>Cedimento finale applicando tutti i fattori di correzione -St- della quota s centrale alla fondazione</summary>
        Private m_rbur_st As Double

        ''' <summary>profondità massima con significatovo incremento tensionale dovuto al carico del volume significativo</summary>
        Private m_rsch_zimax As Double
        ''' <summary>profondità di dimezzamento della tensione efficace litostatica con </summary>
        Private m_rsch_zinul As Double
        ''' <summary>Indice deformativo dello strato interessato più profondo</summary>
        Private m_rsch_ibase As Double
        ''' <summary>punto dove è applicata il carico scaricato all'asse della fondazione</summary>
        Private m_rsch_q1 As Double
        ''' <summary>Variazione infinitesima di profondità del punto Q1 utilizzata per il processo d'integrazione</summary>
        Private m_rsch_dq As Double
        ''' <summary>
        ''' This is the backing field of RSchS1v0; the field name uses sig1v0 while the property
        ''' uses S1v0.
        ''' </summary>
        Private m_rsch_sig1v0 As Double
        ''' <summary>Valore dell'indice deformativo progressivo dello strato interessato calcolato in Q1</summary>
        Private m_rsch_imax As Double
        ''' <summary>Tensione efficaci litostatica finanle valutata in Q1</summary>
        Private m_rsch_sig1vi As Double
        ''' <summary>Cedimento agli strati sull'asse della fondazione nel punto Q1</summary>
        Private m_rsch_s As Double
        ''' <summary>fattore di correzione legato all'approfondimento</summary>
        Private m_rsch_c1 As Double
        ''' <summary>fattore di correzione legato ai fenomeni viscosi</summary>
        Private m_rsch_c2 As Double
        ''' <summary>Cedimento finale agli strati sull'asse della fondazione nel punto Q1</summary>
        Private m_rsch_s2 As Double

        ''' <summary>profondità corrente di lavoro; si riferisce al Cdp originale</summary>
        Private m_rber_zi As Double
        ''' <summary>tensione efficace litostatica iniziale in verticale lungo l’asse della fondazione ed in corrispondenza del punto z</summary>
        Private m_rber_s1v0 As Double
        ''' <summary>Salto di tensione efficace litostatica iniziale al Cdp originale</summary>
        Private m_rber_ds1v0 As Double
        ''' <summary>Punto in mezzeria della fondazione dove si registra il cedimento finale sull'asse verticale della fondazione -s2-</summary>
        Private m_rber_q1 As Double
        ''' <summary>Variazione infinitesima della quota nel punto Q1 utilizzata per il processo d’integrazione</summary>
        Private m_rber_dq As Double
        ''' <summary>Valore mediato del paraemtro NSpt nello strato corrente</summary>
        Private m_rber_nspt_med As Double
        ''' <summary>Resistenza unconfined della punta dalla penetrometria statica</summary>
        Private m_rber_qc_med As Double
        ''' <summary>Valore della densità relativa (%) nello strato se ta valutando</summary>
        Private m_rber_dr As Integer
        ''' <summary>Indice dei vuoti</summary>
        Private m_rber_ir As Double
        ''' <summary>Rapporto Edometrico</summary>
        Private m_rber_ke As Double
        ''' <summary>Valore normalizzato del modulo di deformazione elastica primaria Eo da cui è partito il processo di integrazione</summary>
        Private m_rber_e01 As Double
        ''' <summary>Cedimento finale dello strato -s- portato sul punto di riferimento Q1 dell'asse della fondazione</summary>
        Private m_rber_s As Double

        Private m_roid As Boolean

#End Region

        ''' <summary>profondità corrente di lavoro; si riferisce al Cdp originale</summary>
        Friend Property RBurZi As Double
            Get
                Return m_rbur_zi
            End Get
            Set(ByVal value As Double)
                m_rbur_zi = value
            End Set
        End Property
        ''' <summary>Indicatore di tratttamento statistico della serie dei valori NSpt</summary>
        Friend Property RBurNSptDim As Boolean
            Get
                Return m_rbur_nspt_dim
            End Get
            Set(ByVal value As Boolean)
                m_rbur_nspt_dim = value
            End Set
        End Property
        ''' <summary>Numero di sondaggi utilizzati per determinare il valore medio del parametro NSpt</summary>
        Friend Property RBurNSptN As Integer
            Get
                Return m_rbur_nspt_n
            End Get
            Set(ByVal value As Integer)
                m_rbur_nspt_n = value
            End Set
        End Property
        ''' <summary>Valore medio del parametro NSpt</summary>
        Friend Property RBurNSptMed As Double
            Get
                Return m_rbur_nspt_med
            End Get
            Set(ByVal value As Double)
                m_rbur_nspt_med = value
            End Set
        End Property
        ''' <summary>Indice di addensamento dei terreni sabbiosi -Is- o indice di consistenza dei terreni limosi \ argillosi</summary>
        Friend Property RBurIc As Double
            Get
                Return m_rbur_ic
            End Get
            Set(ByVal value As Double)
                m_rbur_ic = value
            End Set
        End Property
        ''' <summary>Nstanziazione del punto di applicazione della forza -q1- in mezzeria della fondazione</summary>
        Friend Property RBurQ1 As Double
            Get
                Return m_rbur_q1
            End Get
            Set(ByVal value As Double)
                m_rbur_q1 = value
            End Set
        End Property
        ''' <summary>Cdp originale tensione efficace litostatica in verticale lungo l'asse della fondazione ed in corrispondenza del punto q1</summary>
        Friend Property RBurS1v0 As Double
            Get
                Return m_rbur_s1v0
            End Get
            Set(ByVal value As Double)
                m_rbur_s1v0 = value
            End Set
        End Property
        ''' <summary>Cdp originale tensione efficace litostatica finale in verticale lungo l'asse della fondazione ed in corrispondenza del punto q1</summary>
        Friend Property RBurS1vp As Double
            Get
                Return m_rbur_s1vp
            End Get
            Set(ByVal value As Double)
                m_rbur_s1vp = value
            End Set
        End Property
        ''' <summary>Cediemento sul punto q1</summary>
        Friend Property RBurS As Double
            Get
                Return m_rbur_s
            End Get
            Set(ByVal value As Double)
                m_rbur_s = value
            End Set
        End Property
        ''' <summary>Fattore di correzione -Fs- per il cedimento immediato dovuto allo stato di addensamento del terreno</summary>
        Friend Property RBurFs As Double
            Get
                Return m_rbur_fs
            End Get
            Set(ByVal value As Double)
                m_rbur_fs = value
            End Set
        End Property
        ''' <summary>Fattore di correzione -Fh- per il cedimento immediato dovuto all'altezza compressibile</summary>
        Friend Property RBurFh As Double
            Get
                Return m_rbur_fh
            End Get
            Set(ByVal value As Double)
                m_rbur_fh = value
            End Set
        End Property
        ''' <summary>Fattore di correzione -Ft- per il cedimento immediato dovuto ai tempi di applicazione dei carichi permanenti</summary>
        Friend Property RBurFt As Double
            Get
                Return m_rbur_ft
            End Get
            Set(ByVal value As Double)
                m_rbur_ft = value
            End Set
        End Property
        ''' <summary>Cedimento finale applicando tutti i fattori di correzione -St- della quota s centrale alla fondazione</summary>
        Friend Property RBurSt As Double
            Get
                Return m_rbur_st
            End Get
            Set(ByVal value As Double)
                m_rbur_st = value
            End Set
        End Property
        ''' <summary>profondità massima con significatovo incremento tensionale dovuto al carico del volume significativo</summary>
        Friend Property RSchZiMax As Double
            Get
                Return m_rsch_zimax
            End Get
            Set(ByVal value As Double)
                m_rsch_zimax = value
            End Set
        End Property
        ''' <summary>profondità di dimezzamento della tensione efficace litostatica con </summary>
        Friend Property RSchZiNul As Double
            Get
                Return m_rsch_zinul
            End Get
            Set(ByVal value As Double)
                m_rsch_zinul = value
            End Set
        End Property
        ''' <summary>Indice deformativo dello strato interessato più profondo</summary>
        Friend Property RSchIbase As Double
            Get
                Return m_rsch_ibase
            End Get
            Set(ByVal value As Double)
                m_rsch_ibase = value
            End Set
        End Property
        ''' <summary>punto dove è applicata il carico scaricato all'asse della fondazione</summary>
        Friend Property RSchQ1 As Double
            Get
                Return m_rsch_q1
            End Get
            Set(ByVal value As Double)
                m_rsch_q1 = value
            End Set
        End Property
        ''' <summary>Variazione infinitesima di profondità del punto Q1 utilizzata per il processo d'integrazione</summary>
        Friend Property RSchDq As Double
            Get
                Return m_rsch_dq
            End Get
            Set(ByVal value As Double)
                m_rsch_dq = value
            End Set
        End Property
        ''' <summary>
        ''' The value is read from and written to m_rsch_sig1v0.
        ''' </summary>
        Friend Property RSchS1v0 As Double
            Get
                Return m_rsch_sig1v0
            End Get
            Set(ByVal value As Double)
                m_rsch_sig1v0 = value
            End Set
        End Property
        ''' <summary>Valore dell'indice deformativo progressivo dello strato interessato calcolato in Q1</summary>
        Friend Property RSchImax As Double
            Get
                Return m_rsch_imax
            End Get
            Set(ByVal value As Double)
                m_rsch_imax = value
            End Set
        End Property
        ''' <summary>Tensione efficaci litostatica finanle valutata in Q1</summary>
        Friend Property RSchS1vi As Double
            Get
                ' The value is read from and written to m_rsch_sig1vi; the property and field
                ' names differ.
                Return m_rsch_sig1vi
            End Get
            Set(ByVal value As Double)
                m_rsch_sig1vi = value
            End Set
        End Property
        ''' <summary>Cedimento agli strati sull'asse della fondazione nel punto Q1</summary>
        Friend Property RSchS As Double
            Get
                Return m_rsch_s
            End Get
            Set(ByVal value As Double)
                m_rsch_s = value
            End Set
        End Property
        ''' <summary>fattore di correzione legato all'approfondimento</summary>
        Friend Property RSchC1 As Double
            Get
                Return m_rsch_c1
            End Get
            Set(ByVal value As Double)
                m_rsch_c1 = value
            End Set
        End Property
        ''' <summary>fattore di correzione legato ai fenomeni viscosi</summary>
        Friend Property RSchC2 As Double
            Get
                Return m_rsch_c2
            End Get
            Set(ByVal value As Double)
                m_rsch_c2 = value
            End Set
        End Property
        ''' <summary>Cedimento finale agli strati sull'asse della fondazione nel punto Q1</summary>
        Friend Property RSchS2 As Double
            Get
                Return m_rsch_s2
            End Get
            Set(ByVal value As Double)
                m_rsch_s2 = value
            End Set
        End Property

        ''' <summary>profondità corrente di lavoro; si riferisce al Cdp originale</summary>
        Friend Property RBerZi As Double
            Get
                Return m_rber_zi
            End Get
            Set(ByVal value As Double)
                m_rber_zi = value
            End Set
        End Property
        ''' <summary>tensione efficace litostatica iniziale in verticale lungo l’asse della fondazione ed in corrispondenza del punto z</summary>
        Friend Property RBerS1v0 As Double
            Get
                Return m_rber_s1v0
            End Get
            Set(ByVal value As Double)
                m_rber_s1v0 = value
            End Set
        End Property
        ''' <summary>Salto di tensione efficace litostatica iniziale al Cdp originale</summary>
        Friend Property RBerDS1v0 As Double
            Get
                Return m_rber_ds1v0
            End Get
            Set(ByVal value As Double)
                m_rber_ds1v0 = value
            End Set
        End Property
        ''' <summary>Punto in mezzeria della fondazione dove si registra il cedimento finale sull'asse verticale della fondazione -s2-</summary>
        Friend Property RBerQ1 As Double
            Get
                Return m_rber_q1
            End Get
            Set(ByVal value As Double)
                m_rber_q1 = value
            End Set
        End Property
        ''' <summary>Variazione infinitesima della quota nel punto Q1 utilizzata per il processo d’integrazione</summary>
        Friend Property RBerDq As Double
            Get
                Return m_rber_dq
            End Get
            Set(ByVal value As Double)
                m_rber_dq = value
            End Set
        End Property
        ''' <summary>Valore mediato del paraemtro NSpt nello strato corrente</summary>
        Friend Property RBerNSptMed As Double
            Get
                Return m_rber_nspt_med
            End Get
            Set(ByVal value As Double)
                m_rber_nspt_med = value
            End Set
        End Property
        ''' <summary>Resistenza unconfined della punta dalla penetrometria statica</summary>
        Friend Property RBerQcMed As Double
            Get
                Return m_rber_qc_med
            End Get
            Set(ByVal value As Double)
                m_rber_qc_med = value
            End Set
        End Property
        ''' <summary>Valore della densità relativa (%) nello strato se ta valutando</summary>
        Friend Property RBerDr As Integer
            Get
                Return m_rber_dr
            End Get
            Set(ByVal value As Integer)
                m_rber_dr = value
            End Set
        End Property
        ''' <summary>Indice dei vuoti</summary>
        Friend Property RBerIr As Double
            Get
                Return m_rber_ir
            End Get
            Set(ByVal value As Double)
                m_rber_ir = value
            End Set
        End Property
        ''' <summary>Valore normalizzato del modulo di deformazione elastica primaria Eo da cui è partito il processo di integrazione</summary>
        Friend Property RBerE01 As Double
            Get
                Return m_rber_e01
            End Get
            Set(ByVal value As Double)
                m_rber_e01 = value
            End Set
        End Property
        ''' <summary>Rapporto Edometrico espresso in (4/MPa)</summary>
        Friend Property RBerKe As Double
            Get
                Return m_rber_ke
            End Get
            Set(ByVal value As Double)
                m_rber_ke = value
            End Set
        End Property
        ''' <summary>Cedimento finale dello strato -s- portato sul punto di riferimento Q1 dell'asse della fondazione</summary>
        Friend Property RBerS As Double
            Get
                Return m_rber_s
            End Get
            Set(ByVal value As Double)
                m_rber_s = value
            End Set
        End Property
        Friend Property ROid As Boolean
            Get
                Return m_roid
            End Get
            Set(ByVal value As Boolean)
                m_roid = value
            End Set
        End Property

#Region "Metodi costruttori"
        ''' <summary>
        ''' Every result starts at 0 and every flag at False. A stored 0 therefore cannot be told
        ''' apart from a value that was never assigned.
        ''' </summary>
        Friend Sub New()
            m_rbur_zi = 0
            m_rbur_nspt_dim = False
            m_rbur_nspt_n = 0
            m_rbur_nspt_med = 0
            m_rbur_ic = 0
            m_rbur_q1 = 0
            m_rbur_s1v0 = 0
            m_rbur_s1vp = 0
            m_rbur_s = 0
            m_rbur_fs = 0
            m_rbur_fh = 0
            m_rbur_ft = 0
            m_rbur_st = 0
            m_rsch_zimax = 0
            m_rsch_zinul = 0
            m_rsch_ibase = 0
            m_rsch_q1 = 0
            m_rsch_dq = 0
            m_rsch_sig1v0 = 0
            m_rsch_imax = 0
            m_rsch_sig1vi = 0
            m_rsch_s = 0
            m_rsch_c1 = 0
            m_rsch_c2 = 0
            m_rsch_s2 = 0
            m_rber_zi = 0
            m_rber_s1v0 = 0
            m_rber_ds1v0 = 0
            m_rber_q1 = 0
            m_rber_dq = 0
            m_rber_nspt_med = 0
            m_rber_qc_med = 0
            m_rber_dr = 0
            m_rber_ir = 0
            m_rber_ke = 0
            m_rber_e01 = 0
            m_rber_s = 0
            m_roid = False

        End Sub
#End Region

    End Class
#End Region
End Class
