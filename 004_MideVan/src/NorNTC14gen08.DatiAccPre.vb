' Three material-data classes live here, one for each material kind: DatiBar, DatiAcc and DatiPre.
' Each keeps its values in private fields and saves to or loads from a single XML element whose
' attributes mirror those fields. In DatiAcc and DatiPre, several getters return either the stored
' field or a value from a table function. The choice depends on whether Classe is Personalizzato,
' while setters always write the field. Design values such as Fyd, Ftd and G are computed on each
' call from those getters and are never stored. DatiAcc and DatiPre copy themselves with
' MemberwiseClone and compare field by field.
Option Strict On
Option Explicit On
Option Infer Off

Partial Public Module NorNTC14gen08

#Region "Genericà"

#Region "DatiBar"
    'TIPOS
    Partial Public NotInheritable Class DatiBar
        Implements System.ICloneable
        Implements IXmlConvertibile
        ''' <summary>
        ''' Each field below is saved as the XML attribute with the same name minus the m_ prefix,
        ''' so renaming an attribute string breaks existing files.
        ''' </summary>
        Private m_cla As ClasseBar
        Private m_tlc As TipoLeggeCostitutivaBar
        Private m_no As String
        Private m_fyk As Double
        Private m_euk As Double
        Private m_ftfyk As Double
        Private m_me As Double
        Private m_gs As Double
        Private m_pv As Double
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Writes one element with no child nodes and puts every attribute in the ns_uri namespace.
        ''' The versione attribute goes first because ConvertiDaXml rejects an element whose first
        ''' attribute is anything else.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorNTC14gen08_DatiBar", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            ' The enum widens to its underlying integer, so it is written as a number and read
            ' back with XmlConvert.ToInt32.
            wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(m_cla))
            wrt.WriteAttributeString("tlc", ns_uri, Xml.XmlConvert.ToString(m_tlc))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            ' XmlConvert formats doubles independently of the current culture, so a file written
            ' on a machine using a comma decimal separator still reads back elsewhere.
            wrt.WriteAttributeString("fyk", ns_uri, Xml.XmlConvert.ToString(m_fyk))
            wrt.WriteAttributeString("euk", ns_uri, Xml.XmlConvert.ToString(m_euk))
            wrt.WriteAttributeString("ftfyk", ns_uri, Xml.XmlConvert.ToString(m_ftfyk))
            wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
            wrt.WriteAttributeString("gs", ns_uri, Xml.XmlConvert.ToString(m_gs))
            wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The reader must be positioned on the start tag of the element. Attributes are matched by
        ''' local name only, so ns_uri is not consulted while reading. On return the reader has
        ''' moved past the whole element.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "NorNTC14gen08_DatiBar" Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(""), rdr.LocalName)
            ' Order matters: versione must be the first attribute. An element that carries
            ' versione in second place still throws the missing-attribute error.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(""), "versione")
            ' This is an exact text comparison, so "1.0" is accepted while "1.00" or "2.0" throws
            ' the version error.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(""), rdr.Value)
            ' The first pass of the loop sees versione itself, which matches no case. Unknown
            ' attributes are ignored, and any attribute that is absent leaves its field at the
            ' value it already held.
            Do
                Select Case rdr.LocalName
                    ' ToInt32 throws on non-integer text, and CType does not check whether the
                    ' number is a defined member of the enum.
                    Case "cla" : m_cla = CType(Xml.XmlConvert.ToInt32(rdr.Value), ClasseBar)
                    Case "tlc" : m_tlc = CType(Xml.XmlConvert.ToInt32(rdr.Value), TipoLeggeCostitutivaBar)
                    Case "no" : m_no = rdr.Value
                    Case "fyk" : m_fyk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "euk" : m_euk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "ftfyk" : m_ftfyk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "me" : m_me = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs" : m_gs = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' When the reader sits on an attribute, Skip moves past the whole owning element to
            ' the node after it.
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' A Nothing or empty prefix gives the bare name. A prefix "n" gives
        ''' "n:NorNTC14gen08_DatiBar". The readers pass "" so that error messages show the bare
        ''' name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If ns_prefix Is Nothing OrElse ns_prefix.Length = 0 Then
                Return "NorNTC14gen08_DatiBar"
            Else
                Return ns_prefix & ":NorNTC14gen08_DatiBar"
            End If
        End Function
#End Region
    End Class
#End Region

#Region "DatiAcc"
    'TIPOS
    Public NotInheritable Class DatiAcc
        Implements System.ICloneable
        Implements IXmlConvertibile
        ''' <summary>
        ''' The fields m_no, m_nn, m_tp, m_fyk0, m_fyk1, m_ftk0 and m_ftk1 are seen through their
        ''' getters only while m_cla is Personalizzato. The remaining fields are returned as stored
        ''' whatever the class.
        ''' </summary>
        Private m_cla As ClasseAcc
        Private m_no As String
        Private m_nn As String
        Private m_tp As TipoProfiloAcc
        Private m_fyk0 As Double
        Private m_fyk1 As Double
        Private m_ftk0 As Double
        Private m_ftk1 As Double
        Private m_me As Double
        Private m_nu As Double
        Private m_gm0 As Double
        Private m_gm1 As Double
        Private m_gm2 As Double
        Private m_gm3 As Double
        Private m_pv As Double
        ''' <summary>
        ''' The constructor starts from S235 and copies its table values into the custom fields. If
        ''' Classe is later switched to Personalizzato, those values show until they are
        ''' overwritten.
        ''' </summary>
        Public Sub New()
            m_cla = ClasseAcc.UNI_EN_10025_2_S235
            m_no = AccNome(m_cla)
            m_nn = AccNomeNorma(m_cla)
            m_tp = AccTipoProfilo(m_cla)
            m_fyk0 = AccFyk(m_cla, SpessoreProfiloAcc.Da0a40mm)
            m_fyk1 = AccFyk(m_cla, SpessoreProfiloAcc.Da40a80mm)
            m_ftk0 = AccFtk(m_cla, SpessoreProfiloAcc.Da0a40mm)
            m_ftk1 = AccFtk(m_cla, SpessoreProfiloAcc.Da40a80mm)
            m_me = AccE
            m_nu = AccNu
            m_gm0 = AccGammaM0
            m_gm1 = AccGammaM1
            m_gm2 = AccGammaM2
            m_gm3 = AccGammaM3
            m_pv = AccPesoVol
        End Sub
        ''' <summary>
        ''' Setting Classe does not copy table values into the fields. Switching to Personalizzato
        ''' exposes whatever the fields currently hold, and switching away hides them without
        ''' erasing them.
        ''' </summary>
        Public Property Classe() As ClasseAcc
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseAcc)
                m_cla = value
            End Set
        End Property
        ''' <summary>
        ''' For a table class the name comes from AccNome every time, so a value assigned through
        ''' the setter is stored and saved to XML but not returned.
        ''' </summary>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato
                        Return m_no
                    Case Else
                        Return AccNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                ' The setter stores the value even while a table class is active. The same holds
                ' for NomeNorma and TipoProfilo.
                m_no = value
            End Set
        End Property
        Public Property NomeNorma() As String
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato
                        Return m_nn
                    Case Else
                        Return AccNomeNorma(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_nn = value
            End Set
        End Property
        Public Property TipoProfilo() As TipoProfiloAcc
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato
                        Return m_tp
                    Case Else
                        Return AccTipoProfilo(m_cla)
                End Select
            End Get
            Set(ByVal value As TipoProfiloAcc)
                m_tp = value
            End Set
        End Property
        ''' <summary>
        ''' This is the default property, so obj(SpessoreProfiloAcc.Da0a40mm) reads it. For a table
        ''' class the result is AccFyk for that thickness band.
        ''' </summary>
        Default Public Property Fyk(ByVal spes As SpessoreProfiloAcc) As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato
                        Select Case spes
                            Case SpessoreProfiloAcc.Da0a40mm
                                Return m_fyk0
                            Case SpessoreProfiloAcc.Da40a80mm
                                Return m_fyk1
                            ' Only the two known thickness bands have custom storage. Any other
                            ' enum value reads as 0 for Personalizzato.
                            Case Else
                                Return 0
                        End Select
                    Case Else
                        Return AccFyk(m_cla, spes)
                End Select
            End Get
            Set(ByVal value As Double)
                ' A thickness value outside the two known bands is silently ignored by the setter.
                ' A stored value takes effect only while Classe is Personalizzato.
                Select Case spes
                    Case SpessoreProfiloAcc.Da0a40mm
                        m_fyk0 = value
                    Case SpessoreProfiloAcc.Da40a80mm
                        m_fyk1 = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' From 0 up to 4 inclusive, the first range is used; above 4 up to 8 inclusive, the
        ''' second; above 8, the result is 0. For example, 4 gives the Da0a40mm value, 4.1 and 8
        ''' give the Da40a80mm value, and 8.5 gives 0. Under Option Strict an Integer cannot become
        ''' the enum implicitly, so Fyk(5) calls this overload.
        ''' </summary>
        Default Public ReadOnly Property Fyk(ByVal spes As Double) As Double
            Get
                ' A NaN thickness fails both comparisons and falls through to 0.
                If spes >= 0 AndAlso spes <= 4 Then
                    Return Fyk(SpessoreProfiloAcc.Da0a40mm)
                ElseIf spes <= 8 Then
                    Return Fyk(SpessoreProfiloAcc.Da40a80mm)
                End If
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Ftk follows the same class and thickness rules as Fyk, but it is not the default
        ''' property, so it has to be called by name.
        ''' </summary>
        Public Property Ftk(ByVal spes As SpessoreProfiloAcc) As Double
            Get
                Select Case m_cla
                    Case ClasseAcc.Personalizzato
                        Select Case spes
                            Case SpessoreProfiloAcc.Da0a40mm
                                Return m_ftk0
                            Case SpessoreProfiloAcc.Da40a80mm
                                Return m_ftk1
                            Case Else
                                Return 0
                        End Select
                    Case Else
                        Return AccFtk(m_cla, spes)
                End Select
            End Get
            Set(ByVal value As Double)
                Select Case spes
                    Case SpessoreProfiloAcc.Da0a40mm
                        m_ftk0 = value
                    Case SpessoreProfiloAcc.Da40a80mm
                        m_ftk1 = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' The thickness is split as in Fyk(Double). For example, Ftk(6.0) gives the Da40a80mm
        ''' value and Ftk(9.0) gives 0.
        ''' </summary>
        Public ReadOnly Property Ftk(ByVal spes As Double) As Double
            Get
                If spes >= 0 AndAlso spes <= 4 Then
                    Return Ftk(SpessoreProfiloAcc.Da0a40mm)
                ElseIf spes <= 8 Then
                    Return Ftk(SpessoreProfiloAcc.Da40a80mm)
                End If
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' E, Nu, the four gamma factors and PesoVol have no table lookup. They return the stored
        ''' field for every class, and the constructor fills them from the Acc constants.
        ''' </summary>
        Public Property E() As Double
            Get
                Return m_me
            End Get
            Set(ByVal value As Double)
                m_me = value
            End Set
        End Property
        Public Property Nu() As Double
            Get
                Return m_nu
            End Get
            Set(ByVal value As Double)
                m_nu = value
            End Set
        End Property
        Public Property GammaM0() As Double
            Get
                Return m_gm0
            End Get
            Set(ByVal value As Double)
                m_gm0 = value
            End Set
        End Property
        Public Property GammaM1() As Double
            Get
                Return m_gm1
            End Get
            Set(ByVal value As Double)
                m_gm1 = value
            End Set
        End Property
        Public Property GammaM2() As Double
            Get
                Return m_gm2
            End Get
            Set(ByVal value As Double)
                m_gm2 = value
            End Set
        End Property
        Public Property GammaM3() As Double
            Get
                Return m_gm3
            End Get
            Set(ByVal value As Double)
                m_gm3 = value
            End Set
        End Property
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
        ''' <summary>
        ''' G is recomputed on each call from the current E and Nu, so it follows later changes to
        ''' either. It is not stored or saved to XML.
        ''' </summary>
        Public Function G() As Double
            Return AccG(E, Nu)
        End Function
        ''' <summary>
        ''' Maps the requested factor to its field. Any value of TipoGammaAcc outside the four
        ''' listed ones returns 1.
        ''' </summary>
        Public Function Gammam(ByVal tgm As TipoGammaAcc) As Double
            Select Case tgm
                Case TipoGammaAcc.GammaM0
                    Return m_gm0
                Case TipoGammaAcc.GammaM1
                    Return m_gm1
                Case TipoGammaAcc.GammaM2
                    Return m_gm2
                Case TipoGammaAcc.GammaM3
                    Return m_gm3
                Case Else
                    Return 1
            End Select
        End Function
        ''' <summary>
        ''' Combines the class-dependent Fyk for the thickness band with the chosen gamma factor.
        ''' For Personalizzato with an unlisted band, Fyk is 0 before AccFyd is applied.
        ''' </summary>
        Public Function Fyd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
            Return AccFyd(Fyk(spes), Gammam(tgm))
        End Function
        ''' <summary>
        ''' Works like Fyd, but starts from Ftk and passes the result through AccFtd.
        ''' </summary>
        Public Function Ftd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
            Return AccFtd(Ftk(spes), Gammam(tgm))
        End Function
#Region "Framework"
        ''' <summary>
        ''' The interface member is private and routes to the typed Clone, so callers holding a
        ''' DatiAcc need no cast.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        Public Function Clone() As DatiAcc
            ' Every field is an enum, a Double or an immutable String, so the shallow copy shares
            ' no state that could change underneath either object.
            Return DirectCast(MemberwiseClone(), DatiAcc)
        End Function
        ''' <summary>
        ''' Equals compares the raw fields, not the getters. Two S235 objects with different stored
        ''' m_no values are unequal even though Nome returns the same text for both.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiAcc Then Return False
            Dim x As DatiAcc = DirectCast(obj, DatiAcc)
            If m_cla <> x.m_cla Then Return False
            If m_no <> x.m_no Then Return False
            If m_nn <> x.m_nn Then Return False
            If m_tp <> x.m_tp Then Return False
            ' A NaN in any Double field makes Equals return False, even for an object compared
            ' with itself, because NaN <> NaN is True.
            If m_fyk0 <> x.m_fyk0 Then Return False
            If m_fyk1 <> x.m_fyk1 Then Return False
            If m_ftk0 <> x.m_ftk0 Then Return False
            If m_ftk1 <> x.m_ftk1 Then Return False
            If m_me <> x.m_me Then Return False
            If m_nu <> x.m_nu Then Return False
            If m_gm0 <> x.m_gm0 Then Return False
            If m_gm1 <> x.m_gm1 Then Return False
            If m_gm2 <> x.m_gm2 Then Return False
            If m_gm3 <> x.m_gm3 Then Return False
            If m_pv <> x.m_pv Then Return False
            Return True
        End Function
        ''' <summary>
        ''' A Nothing left operand equals only Nothing. So Nothing = Nothing is True and Nothing
        ''' &lt;&gt; Nothing is False.
        ''' </summary>
        Public Shared Operator =(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            ' When a is not Nothing, the check goes to Equals, which returns False for a Nothing
            ' b.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Shared Operator <>(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            ' Not binds more loosely than =, so this negates the whole comparison and keeps <>
            ' consistent with = for Nothing operands.
            Return Not a = b
        End Operator
#End Region

#Region "IXmlConvertibile"
        ''' <summary>
        ''' Only the raw fields are written, so a table class is saved by its number together with
        ''' whatever custom values the fields hold. Computed values such as G are not saved.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorNTC14gen08_DatiAcc", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(m_cla))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("nn", ns_uri, m_nn)
            wrt.WriteAttributeString("tp", ns_uri, Xml.XmlConvert.ToString(m_tp))
            wrt.WriteAttributeString("fyk0", ns_uri, Xml.XmlConvert.ToString(m_fyk0))
            wrt.WriteAttributeString("fyk1", ns_uri, Xml.XmlConvert.ToString(m_fyk1))
            wrt.WriteAttributeString("ftk0", ns_uri, Xml.XmlConvert.ToString(m_ftk0))
            wrt.WriteAttributeString("ftk1", ns_uri, Xml.XmlConvert.ToString(m_ftk1))
            wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
            wrt.WriteAttributeString("nu", ns_uri, Xml.XmlConvert.ToString(m_nu))
            ' The gamma fields m_gm0 to m_gm3 are saved under the names gs0 to gs3, and
            ' ConvertiDaXml uses the same mapping.
            wrt.WriteAttributeString("gs0", ns_uri, Xml.XmlConvert.ToString(m_gm0))
            wrt.WriteAttributeString("gs1", ns_uri, Xml.XmlConvert.ToString(m_gm1))
            wrt.WriteAttributeString("gs2", ns_uri, Xml.XmlConvert.ToString(m_gm2))
            wrt.WriteAttributeString("gs3", ns_uri, Xml.XmlConvert.ToString(m_gm3))
            wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The same rules as the other readers apply: the start tag of the element, versione as the
        ''' first attribute with exactly "1.0", and matching by local name. Missing attributes keep
        ''' the values set by the constructor or by earlier assignments.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "NorNTC14gen08_DatiAcc" Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(""), rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(""), "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(""), rdr.Value)
            Do
                Select Case rdr.LocalName
                    ' The class number is stored without any check. The table-backed getters then
                    ' use it directly in AccNome, AccFyk and the other table functions.
                    Case "cla" : m_cla = CType(Xml.XmlConvert.ToInt32(rdr.Value), ClasseAcc)
                    Case "no" : m_no = rdr.Value
                    Case "nn" : m_nn = rdr.Value
                    Case "tp" : m_tp = CType(Xml.XmlConvert.ToInt32(rdr.Value), TipoProfiloAcc)
                    Case "fyk0" : m_fyk0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "fyk1" : m_fyk1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "ftk0" : m_ftk0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "ftk1" : m_ftk1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "me" : m_me = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "nu" : m_nu = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs0" : m_gm0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs1" : m_gm1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs2" : m_gm2 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs3" : m_gm3 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' Skip leaves the reader after this element, ready for the caller's next sibling.
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' For example, the prefix "x" gives "x:NorNTC14gen08_DatiAcc", while Nothing gives the
        ''' bare name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If ns_prefix Is Nothing OrElse ns_prefix.Length = 0 Then
                Return "NorNTC14gen08_DatiAcc"
            Else
                Return ns_prefix & ":NorNTC14gen08_DatiAcc"
            End If
        End Function
#End Region
    End Class
#End Region

#Region "DatiPre"
    'TIPOS
    Public NotInheritable Class DatiPre
        Implements System.ICloneable
        Implements IXmlConvertibile
        ''' <summary>
        ''' The fields m_no, m_fyk, m_ftk and m_euk are returned through their getters only while
        ''' m_cla is Personalizzato. m_tlc, m_me, m_gs and m_pv are always returned as stored.
        ''' </summary>
        Private m_cla As ClassePre
        Private m_tlc As TipoLeggeCostitutivaPre
        Private m_no As String
        Private m_fyk As Double
        Private m_ftk As Double
        Private m_euk As Double
        Private m_me As Double
        Private m_gs As Double
        Private m_pv As Double
        ''' <summary>
        ''' The object starts as Personalizzato with the Trefoli values copied in. Its getters
        ''' therefore return these copies, and the caller can edit them until Classe is changed.
        ''' </summary>
        Public Sub New()
            m_cla = ClassePre.Personalizzato
            m_tlc = TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
            m_no = PreNome(ClassePre.Trefoli)
            m_fyk = PreFykMin(ClassePre.Trefoli)
            m_ftk = PreFtkMin(ClassePre.Trefoli)
            m_euk = PreEpsukMin(ClassePre.Trefoli)
            ' This value is not taken from a table function like the others. Es returns it
            ' unchanged.
            m_me = 2000000
            m_gs = PreGammas
            m_pv = PrePesoVol
        End Sub
        ''' <summary>
        ''' Changing Classe does not copy table values. It only decides whether the Nome, Fyk, Ftk
        ''' and Epsuk getters read the fields or the Pre table functions.
        ''' </summary>
        Public Property Classe() As ClassePre
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClassePre)
                m_cla = value
            End Set
        End Property
        Public Property TipoLeggeCostitutiva() As TipoLeggeCostitutivaPre
            Get
                Return m_tlc
            End Get
            Set(ByVal value As TipoLeggeCostitutivaPre)
                m_tlc = value
            End Set
        End Property
        ''' <summary>
        ''' For a table class, Nome comes from PreNome, and a value assigned through the setter is
        ''' stored but not returned.
        ''' </summary>
        Public Property Nome() As String
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato
                        Return m_no
                    Case Else
                        Return PreNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' For a table class the getter returns PreFykMin for that class, not m_fyk.
        ''' </summary>
        Public Property Fyk() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato
                        Return m_fyk
                    Case Else
                        Return PreFykMin(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_fyk = value
            End Set
        End Property
        Public Property Ftk() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato
                        Return m_ftk
                    Case Else
                        Return PreFtkMin(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_ftk = value
            End Set
        End Property
        ''' <summary>
        ''' For a table class the getter returns PreEpsukMin for that class, not m_euk.
        ''' </summary>
        Public Property Epsuk() As Double
            Get
                Select Case m_cla
                    Case ClassePre.Personalizzato
                        Return m_euk
                    Case Else
                        Return PreEpsukMin(m_cla)
                End Select
            End Get
            Set(ByVal value As Double)
                m_euk = value
            End Set
        End Property
        ''' <summary>
        ''' Es has no table lookup, so its value is the same for every class.
        ''' </summary>
        Public Property Es() As Double
            Get
                Return m_me
            End Get
            Set(ByVal value As Double)
                m_me = value
            End Set
        End Property
        Public Property Gammas() As Double
            Get
                Return m_gs
            End Get
            Set(ByVal value As Double)
                m_gs = value
            End Set
        End Property
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property
        ''' <summary>
        ''' Uses the Fyk getter, so for a table class the result starts from PreFykMin rather than
        ''' from m_fyk.
        ''' </summary>
        Public Function Fyd() As Double
            Return PreFyd(Fyk, Gammas)
        End Function
        Public Function Ftd() As Double
            Return PreFtd(Ftk, Gammas)
        End Function
        ''' <summary>
        ''' This value depends on Fyd(), which depends on Fyk and Gammas. A change to Classe, Fyk,
        ''' Gammas or Es therefore changes it on the next call.
        ''' </summary>
        Public Function Epsyd() As Double
            Return PreEpsyd(Fyd(), Es)
        End Function
        ''' <summary>
        ''' This value depends on Epsuk alone, which is the stored value or the table minimum
        ''' depending on Classe.
        ''' </summary>
        Public Function Epsud() As Double
            Return PreEpsud(Epsuk)
        End Function
#Region "Framework"
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        ''' <summary>
        ''' All fields are value types or strings, so the copy is independent of the source.
        ''' </summary>
        Public Function Clone() As DatiPre
            Return DirectCast(MemberwiseClone(), DatiPre)
        End Function
        ''' <summary>
        ''' Compares the raw fields, including those hidden by a table class. A NaN in any Double
        ''' field makes the result False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiPre Then Return False
            Dim x As DatiPre = DirectCast(obj, DatiPre)
            If m_cla <> x.m_cla Then Return False
            If m_tlc <> x.m_tlc Then Return False
            If m_no <> x.m_no Then Return False
            If m_fyk <> x.m_fyk Then Return False
            If m_ftk <> x.m_ftk Then Return False
            If m_euk <> x.m_euk Then Return False
            If m_me <> x.m_me Then Return False
            If m_gs <> x.m_gs Then Return False
            If m_pv <> x.m_pv Then Return False
            Return True
        End Function
        ''' <summary>
        ''' A Nothing left operand equals only Nothing.
        ''' </summary>
        Public Shared Operator =(ByVal a As DatiPre, ByVal b As DatiPre) As Boolean
            ' When a is not Nothing, Equals handles a Nothing b by returning False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Shared Operator <>(ByVal a As DatiPre, ByVal b As DatiPre) As Boolean
            ' This is Not (a = b), because Not binds more loosely than the comparison.
            Return Not a = b
        End Operator
#End Region
#Region "IXmlConvertibile"
        ''' <summary>
        ''' Writes the raw fields, with the class and the constitutive-law type saved as numbers,
        ''' and puts versione first as the reader requires.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("NorNTC14gen08_DatiPre", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(m_cla))
            wrt.WriteAttributeString("tlc", ns_uri, Xml.XmlConvert.ToString(m_tlc))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("fyk", ns_uri, Xml.XmlConvert.ToString(m_fyk))
            wrt.WriteAttributeString("ftk", ns_uri, Xml.XmlConvert.ToString(m_ftk))
            wrt.WriteAttributeString("euk", ns_uri, Xml.XmlConvert.ToString(m_euk))
            wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
            wrt.WriteAttributeString("gs", ns_uri, Xml.XmlConvert.ToString(m_gs))
            wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The reader must start on the element's start tag with versione as its first attribute
        ''' and a value of exactly "1.0". Attributes that are absent leave the constructor's values,
        ''' including Personalizzato, in place.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "NorNTC14gen08_DatiPre" Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(""), rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(""), "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(""), rdr.Value)
            Do
                Select Case rdr.LocalName
                    Case "cla" : m_cla = CType(Xml.XmlConvert.ToInt32(rdr.Value), ClassePre)
                    Case "tlc" : m_tlc = CType(Xml.XmlConvert.ToInt32(rdr.Value), TipoLeggeCostitutivaPre)
                    Case "no" : m_no = rdr.Value
                    Case "fyk" : m_fyk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "ftk" : m_ftk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "euk" : m_euk = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "me" : m_me = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs" : m_gs = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : m_pv = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop While rdr.MoveToNextAttribute()
            ' Moves from the current attribute past the whole element.
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' A Nothing or empty prefix gives "NorNTC14gen08_DatiPre". Any other prefix is joined to
        ''' the name with a colon.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If ns_prefix Is Nothing OrElse ns_prefix.Length = 0 Then
                Return "NorNTC14gen08_DatiPre"
            Else
                Return ns_prefix & ":NorNTC14gen08_DatiPre"
            End If
        End Function
#End Region
    End Class
#End Region

#End Region

End Module
