' Holds two result containers and a bit-flag enumeration. RisPortate groups three sub-results, and
' RisVerifiche keeps one outcome record per entry along with whether each of two checks was run.
' Both write themselves to XML as an element carrying a "versione" attribute and then hand child
' content to the sub-objects or to XmlConv helpers. Reading them back requires the reader to sit
' on the matching start element with "versione" as its first attribute. The reader then walks
' child nodes, using the element's depth to know when it has left the element. In RisVerifiche's
' summary queries, a check that was not run counts as passed.
Imports IS_Risorse
Imports IS_MideVanBase
Imports IS_MideVanExtra
Imports IS_Norme
Imports IS_Geotecnica

Partial Public NotInheritable Class ModPortaPal
    Inherits ModModello

    Partial Friend Class RisPortate
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' MemberwiseClone copies only references. The three sub-results are therefore reassigned
        ''' from their own Clone calls rather than being left as the references shared with the
        ''' original.
        ''' </summary>
        Public Function Clone() As RisPortate
            Dim tmp As RisPortate = MemberwiseClone()

            tmp.m_vpt = m_vpt.Clone()
            tmp.m_pc = m_pc.Clone()
            tmp.m_cc = m_cc.Clone()

            Return tmp
        End Function

        'Conversione in XML per il salvataggio su file
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' Children are written in the fixed order m_vpt, m_pc, m_cc. ConvertiDaXml reads them
            ' by position, not by name, so this order must match the reading order.
            wrt.WriteStartElement("ModPortaPal_RisPortate", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "2.0")

            'Dati

            m_vpt.ConvertiInXml(wrt, ns_uri)

            m_pc.ConvertiInXml(wrt, ns_uri)
            m_cc.ConvertiInXml(wrt, ns_uri)

            wrt.WriteEndElement()
        End Sub

        'Lettura da XML del file
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            'Controllo che l'XmlReader sia posizionato su un nodo di inizio elemento
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
               rdr.LocalName <> "ModPortaPal_RisPortate" Then
                ' The caller must leave the reader on this element's start tag. Any other node,
                ' including an end tag or whitespace, throws here.
                Throw New ErrXmlConvNomeElementoException("ModPortaPal_RisPortate", rdr.LocalName)
            End If

            'Leggo gli attributi (solo il numero di versione)
            If rdr.MoveToFirstAttribute() = False OrElse _
               rdr.LocalName <> "versione" Then
                ' "versione" must be the first attribute. If another attribute comes first, this
                ' throws even when "versione" appears later.
                Throw New ErrXmlConvAttributoMancanteException("ModPortaPal_RisPortate", "versione")
            End If
            If rdr.Value <> "1.0" AndAlso _
               rdr.Value <> "2.0" Then
                Throw New ErrXmlConvVersioneException("ModPortaPal_RisPortate", rdr.Value)
            End If

            ' The version is parsed only after it has been checked, so it can be just 1 or 2. It
            ' then decides whether the third child is expected.
            Dim versione As Double = Xml.XmlConvert.ToDouble(rdr.Value)

            ' The reader was left on the attribute, whose Depth is one deeper than the element, so
            ' it returns to the element before recording depth.
            rdr.MoveToElement() 'Ritorna al nodo ModPortaPal_RisPortate
            Dim depth As Integer = rdr.Depth

            'Mi sposto al primo nodo figlio (può essere di commento)
            rdr.Read()

            ' For an empty or self-closing element, Read lands at the same depth or shallower. The
            ' method then returns with all three sub-results unchanged.
            If rdr.Depth <= depth Then Exit Sub 'se non ci sono figli interrompe

            ' Comments and whitespace before the first child are skipped by the Read at the bottom
            ' until an element is found. Only the first element child starts the positional read.
            Do
                If rdr.NodeType = Xml.XmlNodeType.Element Then

                    'Dati
                    m_vpt.ConvertiDaXml(rdr, ns_uri)

                    ' After m_vpt has read its part, non-element nodes are skipped up to the next
                    ' element. If the enclosing element ends first, the method returns and m_pc
                    ' and m_cc keep their previous values.
                    While rdr.NodeType <> Xml.XmlNodeType.Element
                        rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                    End While
                    m_pc.ConvertiDaXml(rdr, ns_uri)

                    ' m_cc is replaced before the version test. A "1.0" element, which has no
                    ' third child, therefore leaves a freshly constructed object rather than
                    ' whatever this instance held before.
                    m_cc = New GeoDatiPaloCurvaDiMobilitazione
                    If versione >= 2 Then
                        While rdr.NodeType <> Xml.XmlNodeType.Element
                            rdr.Read() : If rdr.Depth <= depth Then Exit Sub
                        End While
                        ' Only version 2 content carries this child. For example, "2.0" gives
                        ' versione = 2, so the third element is read into the new m_cc.
                        m_cc.ConvertiDaXml(rdr, ns_uri)
                    End If

                    'Esce
                    XmlConv.XmlEsciDaElemento(rdr, depth) : Exit Sub

                End If

                ' The read is complete once the first element child has been handled. This step
                ' only advances over leading non-element nodes and stops if the element closes
                ' with no element child.
                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
        End Sub

        'Nome dell'elemento per la conversione in XML
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' A null or empty prefix gives the bare local name. Otherwise the result is
            ' "prefix:ModPortaPal_RisPortate".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPortaPal_RisPortate"
            Else
                Return ns_prefix & ":ModPortaPal_RisPortate"
            End If
        End Function

    End Class

    <Serializable> _
    Friend Class RisVerifiche
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' Outcome of the two checks for one entry: the capacity check with its safety factor, and
        ''' the settlement check with its computed value. Each outcome is kept as a passed flag.
        ''' </summary>
        Friend Class VerDatiSol
            Implements ICloneable
            Implements IXmlConvertibile

            Private m_nor As Double 'Indice della normativa in norme

            Private m_vcp_ok As Boolean 'Vale True se la verifica della Capacità Portante è stata superata

            Private m_vcp_fs As Double 'Fattore di sicurezza risultante sulla portata portante verticale o investente

            Private m_ced As Double 'Cedimento calcolato
            Private m_vca_ok As Boolean 'Vale True se la verifica del Cedimento Ammissibile è stata superata

            ''' <summary>
            ''' A new entry counts as failed for both checks until a result is assigned. This
            ''' matters for the summary queries once a check is marked as run.
            ''' </summary>
            Public Sub New()
                m_nor = 0
                m_vcp_ok = False : m_vcp_fs = 0
                m_ced = 0 : m_vca_ok = False
            End Sub

            Friend Property SolNor() As Double
                Get
                    Return m_nor
                End Get
                Set(ByVal Value As Double)
                    m_nor = Value
                End Set
            End Property

            Friend Property VerCapPorSuperata() As Boolean
                Get
                    Return m_vcp_ok
                End Get
                Set(ByVal Value As Boolean)
                    m_vcp_ok = Value
                End Set
            End Property
            Friend Property VerCapPorFs() As Double
                Get
                    Return m_vcp_fs
                End Get
                Set(ByVal Value As Double)
                    m_vcp_fs = Value
                End Set
            End Property

            Friend Property Cedimento() As Double
                Get
                    Return m_ced
                End Get
                Set(ByVal Value As Double)
                    m_ced = Value
                End Set
            End Property
            Friend Property VerCedAmmSuperata() As Boolean
                Get
                    Return m_vca_ok
                End Get
                Set(ByVal Value As Boolean)
                    m_vca_ok = Value
                End Set
            End Property

            ''' <summary>
            ''' All five fields are compared exactly with &lt;&gt;. A NaN in any Double field makes
            ''' two entries unequal, even to a copy of themselves.
            ''' </summary>
            Public Overrides Function Equals(ByVal obj As Object) As Boolean
                If obj Is Nothing Then Return False
                If Not TypeOf obj Is VerDatiSol Then Return False
                Dim dat As VerDatiSol = obj
                If m_nor <> dat.m_nor Then Return False
                If m_vcp_ok <> dat.m_vcp_ok Then Return False
                If m_vcp_fs <> dat.m_vcp_fs Then Return False
                If m_ced <> dat.m_ced Then Return False
                If m_vca_ok <> dat.m_vca_ok Then Return False
                Return True
            End Function

            Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
                Return Clone()
            End Function
            ''' <summary>
            ''' Every field is a Double or a Boolean, so the shallow copy made by MemberwiseClone is
            ''' already fully independent.
            ''' </summary>
            Public Function Clone() As VerDatiSol
                Return MemberwiseClone()
            End Function

            'Conversione in XML per il salvataggio su file
            Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
                ' All data is written as attributes, so the element has no children. The reader
                ' relies on this when it skips the element.
                wrt.WriteStartElement("ModPortaPal_RisVerifiche_VerDatiSol", ns_uri)
                wrt.WriteAttributeString("versione", ns_uri, "1.0")

                wrt.WriteAttributeString("nor", ns_uri, Xml.XmlConvert.ToString(m_nor))

                wrt.WriteAttributeString("vcp_ok", ns_uri, Xml.XmlConvert.ToString(m_vcp_ok))
                wrt.WriteAttributeString("vcp_fs", ns_uri, Xml.XmlConvert.ToString(m_vcp_fs))

                wrt.WriteAttributeString("ced", ns_uri, Xml.XmlConvert.ToString(m_ced))
                wrt.WriteAttributeString("vca_ok", ns_uri, Xml.XmlConvert.ToString(m_vca_ok))

                wrt.WriteEndElement()
            End Sub

            'Lettura da XML del file
            Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

                'Controllo che l'XmlReader sia posizionato su un nodo di inizio elemento
                If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
                   rdr.LocalName <> "ModPortaPal_RisVerifiche_VerDatiSol" Then
                    Throw New ErrXmlConvNomeElementoException("ModPortaPal_RisVerifiche_VerDatiSol", rdr.LocalName)
                End If

                'Leggo gli attributi
                If rdr.MoveToFirstAttribute() = False OrElse _
                   rdr.LocalName <> "versione" Then
                    Throw New ErrXmlConvAttributoMancanteException("ModPortaPal_RisVerifiche_VerDatiSol", "versione")
                End If
                ' Only version "1.0" is accepted for this element.
                If rdr.Value <> "1.0" Then
                    Throw New ErrXmlConvVersioneException("ModPortaPal_RisVerifiche_VerDatiSol", rdr.Value)
                End If

                ' The loop starts on the "versione" attribute, which no Case matches. Unknown
                ' attributes are ignored, and a missing attribute leaves that field at its current
                ' value.
                Do
                    Select Case rdr.LocalName
                        Case "nor" : m_nor = Xml.XmlConvert.ToDouble(rdr.Value)

                        Case "vcp_ok" : m_vcp_ok = Xml.XmlConvert.ToBoolean(rdr.Value)
                        Case "vcp_fs" : m_vcp_fs = Xml.XmlConvert.ToDouble(rdr.Value)

                        Case "ced" : m_ced = Xml.XmlConvert.ToDouble(rdr.Value)
                        Case "vca_ok" : m_vca_ok = Xml.XmlConvert.ToBoolean(rdr.Value)

                    End Select
                Loop While rdr.MoveToNextAttribute()

                ' The reader is positioned on an attribute at this point. Skip moves it past this
                ' element so the caller continues at the following node.
                rdr.Skip()
            End Sub

            'Nome dell'elemento per la conversione in XML
            Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
                If String.IsNullOrEmpty(ns_prefix) Then
                    Return "ModPortaPal_RisVerifiche_VerDatiSol"
                Else
                    Return ns_prefix & ":ModPortaPal_RisVerifiche_VerDatiSol"
                End If
            End Function

        End Class

        ''' <summary>
        ''' The two flags record whether each check was run. The summary methods below treat a check
        ''' that was not run as passed and as having no failing indices.
        ''' </summary>
        Private m_vcp_ese As Boolean = False
        Private m_vca_ese As Boolean = False
        ''' <summary>
        ''' One VerDatiSol per entry. Its position in the list is the index used by
        ''' DatiSollecitazione and returned by the IndiciNonVerifica methods.
        ''' </summary>
        Private m_ds As New List(Of VerDatiSol)

        Friend Sub New()
        End Sub

        Friend Property VerCapPorEseguita() As Boolean
            Get
                Return m_vcp_ese
            End Get
            Set(ByVal value As Boolean)
                m_vcp_ese = value
            End Set
        End Property
        Friend Property VerCedAmmEseguita() As Boolean
            Get
                Return m_vca_ese
            End Get
            Set(ByVal value As Boolean)
                m_vca_ese = value
            End Set
        End Property

        Friend ReadOnly Property DatiNumero() As Integer
            Get
                Return m_ds.Count
            End Get
        End Property
        ''' <summary>
        ''' Indexing outside 0 to DatiNumero - 1 throws from the underlying List.
        ''' </summary>
        Default Friend Property DatiSollecitazione(ByVal i As Integer) As VerDatiSol
            Get
                Return m_ds(i)
            End Get
            Set(ByVal value As VerDatiSol)
                m_ds(i) = value
            End Set
        End Property

        ''' <summary>
        ''' Appends an entry in the default state of not passed with zero values, so it counts as
        ''' failing for any check already marked as run.
        ''' </summary>
        Friend Sub DatiAggiungi()
            m_ds.Add(New VerDatiSol)
        End Sub
        Friend Sub DatiElimina(ByVal i As Integer)
            m_ds.RemoveAt(i)
        End Sub
        Friend Sub DatiSvuota()
            m_ds.Clear()
        End Sub

        ''' <summary>
        ''' Returns True without looking at the entries when the check was not run, and also when
        ''' the list is empty. For example, run with entries [passed, not passed] gives False.
        ''' </summary>
        Friend Function VerCapPorTutteSuperate() As Boolean
            If m_vcp_ese = False Then Return True
            For i As Integer = 0 To m_ds.Count - 1
                If m_ds(i).VerCapPorSuperata = False Then Return False
            Next
            Return True
        End Function
        Friend Function VerCedAmmTutteSuperate() As Boolean
            If m_vca_ese = False Then Return True
            For i As Integer = 0 To m_ds.Count - 1
                If m_ds(i).VerCedAmmSuperata = False Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Both checks must pass under the same rule: a check that was not run counts as passed.
        ''' </summary>
        Friend Function VerTutteSuperate() As Boolean
            If VerCapPorTutteSuperate() = False Then Return False
            If VerCedAmmTutteSuperate() = False Then Return False
            Return True
        End Function

        ''' <summary>
        ''' For example, run with entries [passed, not passed, not passed] gives {1, 2}. If the
        ''' check was not run, the result is empty even though default entries are flagged as not
        ''' passed.
        ''' </summary>
        Friend Function VerCapPorIndiciNonVerifica() As Integer()
            If m_vcp_ese = False Then Return New Integer() {}
            Dim ind As New List(Of Integer)
            For i As Integer = 0 To m_ds.Count - 1
                If m_ds(i).VerCapPorSuperata = False Then ind.Add(i)
            Next
            Return ind.ToArray
        End Function
        ''' <summary>
        ''' The settlement counterpart of VerCapPorIndiciNonVerifica, with the same rule for a check
        ''' that was not run.
        ''' </summary>
        Friend Function VerCedAmmIndiciNonVerifica() As Integer()
            If m_vca_ese = False Then Return New Integer() {}
            Dim ind As New List(Of Integer)
            For i As Integer = 0 To m_ds.Count - 1
                If m_ds(i).VerCedAmmSuperata = False Then ind.Add(i)
            Next
            Return ind.ToArray
        End Function

        ''' <summary>
        ''' The entries are compared in order with Object.Equals, which returns True when both are
        ''' Nothing. The same entries in a different order count as unequal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is RisVerifiche Then Return False
            Dim dat As RisVerifiche = obj
            If m_vcp_ese <> dat.m_vcp_ese Then Return False
            If m_vca_ese <> dat.m_vca_ese Then Return False
            If m_ds.Count <> dat.m_ds.Count Then Return False
            For i As Integer = 0 To m_ds.Count - 1
                If Not Object.Equals(m_ds(i), dat.m_ds(i)) Then Return False
            Next
            Return True
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        ''' <summary>
        ''' The list is rebuilt and each entry cloned, so adding, removing or editing entries in the
        ''' copy does not affect the original.
        ''' </summary>
        Public Function Clone() As RisVerifiche
            Dim tmp As RisVerifiche = MemberwiseClone()
            tmp.m_ds = New List(Of VerDatiSol)(m_ds.Count)
            For i As Integer = 0 To m_ds.Count - 1
                tmp.m_ds.Add(m_ds(i).Clone)
            Next
            Return tmp
        End Function

        'Conversione in XML per il salvataggio su file
        Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' The two run flags are written as attributes, followed by the entries as a collection
            ' through XmlConv.
            wrt.WriteStartElement("ModPortaPal_RisVerifiche", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteAttributeString("vcp_ese", ns_uri, Xml.XmlConvert.ToString(m_vcp_ese))
            wrt.WriteAttributeString("vca_ese", ns_uri, Xml.XmlConvert.ToString(m_vca_ese))

            XmlConv.XmlTCollectionSalva(wrt, ns_uri, m_ds)

            wrt.WriteEndElement()
        End Sub

        'Lettura da XML del file
        Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            'Controllo che l'XmlReader sia posizionato su un nodo di inizio elemento
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
               rdr.LocalName <> "ModPortaPal_RisVerifiche" Then
                Throw New ErrXmlConvNomeElementoException("ModPortaPal_RisVerifiche", rdr.LocalName)
            End If

            'Leggo gli attributi (solo il numero di versione)
            If rdr.MoveToFirstAttribute() = False OrElse _
               rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModPortaPal_RisVerifiche", "versione")
            End If
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("ModPortaPal_RisVerifiche", rdr.Value)
            End If

            ' Reading starts on "versione", which is ignored here. A missing flag attribute keeps
            ' the current value of that flag.
            Do
                Select Case rdr.LocalName
                    Case "vcp_ese" : m_vcp_ese = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "vca_ese" : m_vca_ese = Xml.XmlConvert.ToBoolean(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()

            ' The reader must return from the attribute to the element before its depth is taken,
            ' because an attribute's Depth is one level deeper.
            rdr.MoveToElement() 'Ritorna al nodo ModPortaPal_RisVerifiche
            Dim depth As Integer = rdr.Depth

            'Mi sposto al primo nodo figlio (può essere di commento)
            rdr.Read()

            If rdr.Depth <= depth Then Exit Sub 'se non ci sono figli interrompe

            Do
                If rdr.NodeType = Xml.XmlNodeType.Element Then

                    ' The list is cleared only once an element child is found. An element with no
                    ' children keeps the existing entries instead of emptying them.
                    m_ds.Clear()
                    XmlConv.XmlTCollectionLeggi(rdr, ns_uri, m_ds)

                    'Esce
                    XmlConv.XmlEsciDaElemento(rdr, depth) : Exit Sub

                End If

                rdr.Read() : If rdr.Depth <= depth Then Exit Sub
            Loop
        End Sub

        'Nome dell'elemento per la conversione in XML
        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModPortaPal_RisVerifiche"
            Else
                Return ns_prefix & ":ModPortaPal_RisVerifiche"
            End If
        End Function

    End Class

    ''' <summary>
    ''' The values are distinct bits, so they can be combined. For example, Portata Or Cedimento is
    ''' 3, and a test such as (v And Cedimento) &lt;&gt; 0 checks for one of them.
    ''' </summary>
    <Serializable(), Flags()> _
    Public Enum ModTipoVerifica
        Nessuna = 0
        Portata = 1 << 0
        Cedimento = 1 << 1
    End Enum

End Class
