' Holds material data records for three kinds of items and moves them to and from XML. DatiAcc and
' DatiPre each keep a class selector plus stored values. For a predefined class, several getters
' read module-level tables such as AccNome, AccFyk or PreFpykMin; for Personalizzato they return
' the stored fields. Derived-value methods such as Fyd or Fpyd go through those getters, so the
' class choice decides which numbers feed each calculation. Every class shown writes one element
' whose first attribute is versione, and reads it back only when that attribute comes first;
' DatiAcc and DatiPre also give member-wise copies and field-by-field equality.
Option Explicit On
Option Strict On
Imports System.Math

Partial Public Module NorNTC17gen18
  Partial Public NotInheritable Class DatiBar
    Implements IXmlConvertibile, ICloneable
    ''' <summary>
    ''' Writes a single empty element with every field as an attribute in namespace ns_uri. versione
    ''' goes first because ConvertiDaXml only accepts the element when its first attribute is
    ''' versione. Enumerations go out as integers, and doubles go through XmlConvert, which is
    ''' culture-invariant, so files read back the same under any locale.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiInXml
      ' [versione 1.0]
      wrt.WriteStartElement( _
        "NorNTC17gen18_DatiBar", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(CInt(m_cla)))
      wrt.WriteAttributeString("tlc", ns_uri, Xml.XmlConvert.ToString(CInt(m_tlc)))
      ' m_no is written as raw text, with no conversion.
      wrt.WriteAttributeString("no", ns_uri, m_no)
      wrt.WriteAttributeString("fyk", ns_uri, Xml.XmlConvert.ToString(m_fyk))
      wrt.WriteAttributeString("euk", ns_uri, Xml.XmlConvert.ToString(m_euk))
      wrt.WriteAttributeString("ftfyk", ns_uri, Xml.XmlConvert.ToString(m_ftfyk))
      wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
      wrt.WriteAttributeString("gs", ns_uri, Xml.XmlConvert.ToString(m_gs))
      wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
      wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Expects the reader on this element's start tag; anything else throws before any field is
    ''' touched.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
          rdr.LocalName <> "NorNTC17gen18_DatiBar" Then _
        Throw New ErrXmlConvNomeElementoException( _
          "NorNTC17gen18_DatiBar", rdr.LocalName)
      ' The version must be the very first attribute. An element with no attributes, or with
      ' versione later in the list, throws the missing-attribute exception.
      If rdr.MoveToFirstAttribute() AndAlso _
          rdr.LocalName = "versione" Then
        If rdr.Value = "1.0" Then
          ' [versione 1.0]
          Do While rdr.MoveToNextAttribute()
            ' Attributes are matched by local name only, and unknown names are ignored. A field
            ' whose attribute is absent keeps the value it had before the call.
            Select Case rdr.LocalName
              ' CType to an enumeration does not check that the integer is a defined member, so
              ' any number is accepted. A non-numeric value makes XmlConvert throw a
              ' FormatException, and fields assigned before that point stay changed.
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
          Loop
        Else
          Throw New ErrXmlConvVersioneException( _
            "NorNTC17gen18_DatiBar", rdr.Value)
        End If
      Else
        Throw New ErrXmlConvAttributoMancanteException( _
          "NorNTC17gen18_DatiBar", "versione")
      End If
      ' When the reader is on an attribute, Skip moves past the whole element, so the caller
      ' resumes at the following node.
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' A prefix of ns gives ns:NorNTC17gen18_DatiBar, while Nothing or an empty prefix gives the
    ''' bare name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "NorNTC17gen18_DatiBar"
      Else
        Return ns_prefix & ":" & "NorNTC17gen18_DatiBar"
      End If
    End Function
  End Class
  ''' <summary>
  ''' Keeps a class selector plus a full set of stored values. For a predefined class, the name,
  ''' norm name, profile type and both Fyk and Ftk bands come from the Acc tables. E, Nu, the four
  ''' gamma factors and PesoVol always come from the stored fields, whatever the class.
  ''' </summary>
  Public NotInheritable Class DatiAcc
    Implements IXmlConvertibile, ICloneable
    Private m_cla As ClasseAcc
    Private m_no As String
    Private m_nn As String
    Private m_tp As TipoProfiloAcc
    ' Queste variabili sono sempre usate per la classe "Personalizzato"
    '  ma possono essere usate (per modificare i valori precaricati)
    '  anche con le classi predefinite
    Private m_fyk0, m_fyk1 As Double
    ''' <summary>
    ''' Index 0 holds the Da0a40mm band and index 1 the Da40a80mm band, for both pairs. The getters
    ''' return these fields only while Classe is Personalizzato; with a predefined class they read
    ''' AccFyk or AccFtk instead.
    ''' </summary>
    Private m_ftk0, m_ftk1 As Double
    Private m_me As Double    ' Modulo di Young
    Private m_nu As Double    ' Coefficiente di Poisson
    ''' <summary>
    ''' Picked by Gammam according to the requested kind, and returned as stored for every class.
    ''' </summary>
    Private m_gm0, m_gm1, m_gm2, m_gm3 As Double
    Private m_pv As Double    ' Peso Volumico
    ' COSTRUTTORI
    Public Sub New()
      ' Every stored field is preloaded from the S235 entries. If Classe is later set to
      ' Personalizzato, the getters therefore start from those table values instead of zeros or
      ' Nothing.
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
    ' PROPRIETA'
    Public Property Classe() As ClasseAcc
      Get
        Return m_cla
      End Get
      Set(ByVal value As ClasseAcc)
        ' Changing the class does not reload the stored fields. A switch to Personalizzato exposes
        ' whatever was stored last, whether by the constructor, a setter or ConvertiDaXml.
        m_cla = value
      End Set
    End Property
    Public Property Nome() As String
      Get
        If m_cla = ClasseAcc.Personalizzato Then
          Return m_no
        Else
          Return AccNome(m_cla)
        End If
      End Get
      Set(ByVal value As String)
        ' The text is stored whatever the class, but Nome returns it only while Classe is
        ' Personalizzato. With a predefined class the assignment has no visible effect until then.
        m_no = value
      End Set
    End Property
    Public Property NomeNorma() As String
      Get
        If m_cla = ClasseAcc.Personalizzato Then
          Return m_nn
        Else
          Return AccNomeNorma(m_cla)
        End If
      End Get
      Set(ByVal value As String)
        m_nn = value
      End Set
    End Property
    Public Property TipoProfilo() As TipoProfiloAcc
      Get
        If m_cla = ClasseAcc.Personalizzato Then
          Return m_tp
        Else
          Return AccTipoProfilo(m_cla)
        End If
      End Get
      Set(ByVal value As TipoProfiloAcc)
        m_tp = value
      End Set
    End Property
    ''' <summary>
    ''' Default indexer. With a predefined class the value comes from AccFyk for the given band.
    ''' With Personalizzato, the two bands map to the stored pair and any other value gives 0.
    ''' </summary>
    Default Public Property Fyk(ByVal spes As SpessoreProfiloAcc) As Double
      Get
        If m_cla = ClasseAcc.Personalizzato Then
          Select Case spes
            Case SpessoreProfiloAcc.Da0a40mm : Return m_fyk0
            Case SpessoreProfiloAcc.Da40a80mm : Return m_fyk1
            Case Else : Return 0.0#
          End Select
        Else
          Return AccFyk(m_cla, spes)
        End If
      End Get
      Set(ByVal value As Double)
        ' The setter always writes the stored field and ignores thickness values other than the
        ' two bands.
        Select Case spes
          Case SpessoreProfiloAcc.Da0a40mm : m_fyk0 = value
          Case SpessoreProfiloAcc.Da40a80mm : m_fyk1 = value
        End Select
      End Set
    End Property
    ''' <summary>
    ''' Maps a numeric thickness onto the two bands, then goes through the enumeration indexer, so
    ''' the class rules above still apply. For example, 6 fails the first test, passes spes &lt;= 8
    ''' and returns Fyk(Da40a80mm).
    ''' </summary>
    Default Public ReadOnly Property Fyk(ByVal spes As Double) As Double
      Get
        ' A thickness of exactly 4 still falls in the first band, and anything above 8 gives 0.
        ' NaN fails every comparison and also gives 0.
        If 0 <= spes AndAlso spes <= 4 Then
          Return Fyk(SpessoreProfiloAcc.Da0a40mm)
        ElseIf spes <= 8 Then
          Return Fyk(SpessoreProfiloAcc.Da40a80mm)
        Else
          Return 0.0#
        End If
      End Get
    End Property
    ''' <summary>
    ''' Uses the same selection as Fyk: AccFtk for a predefined class, the stored pair for
    ''' Personalizzato, and 0 for any other band.
    ''' </summary>
    Public Property Ftk(ByVal spes As SpessoreProfiloAcc) As Double
      Get
        If m_cla = ClasseAcc.Personalizzato Then
          Select Case spes
            Case SpessoreProfiloAcc.Da0a40mm : Return m_ftk0
            Case SpessoreProfiloAcc.Da40a80mm : Return m_ftk1
            Case Else : Return 0.0#
          End Select
        Else
          Return AccFtk(m_cla, spes)
        End If
      End Get
      Set(ByVal value As Double)
        Select Case spes
          Case SpessoreProfiloAcc.Da0a40mm : m_ftk0 = value
          Case SpessoreProfiloAcc.Da40a80mm : m_ftk1 = value
        End Select
      End Set
    End Property
    ''' <summary>
    ''' For example, 3.5 passes both tests of the first branch and returns Ftk(Da0a40mm).
    ''' </summary>
    Public ReadOnly Property Ftk(ByVal spes As Double) As Double
      Get
        ' Same bands as the Fyk overload taking a Double: exactly 4 reads the first band, and
        ' above 8 gives 0.
        If 0 <= spes AndAlso spes <= 4 Then
          Return Ftk(SpessoreProfiloAcc.Da0a40mm)
        ElseIf spes <= 8 Then
          Return Ftk(SpessoreProfiloAcc.Da40a80mm)
        Else
          Return 0.0#
        End If
      End Get
    End Property
    ''' <summary>
    ''' Returned as stored for every class, unlike the table-backed properties above.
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
    ' METODI
    Public Function G() As Double
      ' Built from the E and Nu properties on each call with nothing cached, so a change to either
      ' shows up at once.
      Return AccG(E, Nu)
    End Function
    ''' <summary>
    ''' Any TipoGammaAcc value outside the four listed ones gives 1.0 rather than a stored factor.
    ''' </summary>
    Public Function Gammam(ByVal tgm As TipoGammaAcc) As Double
      Select Case tgm
        Case TipoGammaAcc.GammaM0 : Return m_gm0
        Case TipoGammaAcc.GammaM1 : Return m_gm1
        Case TipoGammaAcc.GammaM2 : Return m_gm2
        Case TipoGammaAcc.GammaM3 : Return m_gm3
        Case Else : Return 1.0#
      End Select
    End Function
    Public Function Fyd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
      ' Goes through the class-aware Fyk indexer. Under Personalizzato with an unlisted band, the
      ' value passed to AccFyd is 0.
      Return AccFyd(Fyk(spes), Gammam(tgm))
    End Function
    Public Function Ftd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
      ' Mirrors Fyd, reading Ftk through its class-aware getter and the factor from Gammam.
      Return AccFtd(Ftk(spes), Gammam(tgm))
    End Function
    ' METODI Memberwise
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      ' The interface member is private and forwards to the typed Clone, so both paths return the
      ' same kind of copy.
      Return Me.Clone()
    End Function
    Public Shadows Function Clone() As DatiAcc
      ' MemberwiseClone copies each field, and every field is a value type or an immutable string,
      ' so changing the copy never affects the source.
      Return DirectCast(Me.MemberwiseClone(), DatiAcc)
    End Function
    ' Override Equals/==/!=
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' Compares stored fields one by one, not what the getters return. Two objects with the same
      ' predefined Classe but different stored values are unequal even though every property reads
      ' the same. A NaN in any double field makes the comparison fail, even against the same
      ' instance.
      If obj Is Nothing Then Return False
      ' The class is NotInheritable, so this test matches only DatiAcc itself.
      If Not (TypeOf obj Is DatiAcc) Then Return False
      Dim oth As DatiAcc = DirectCast(obj, DatiAcc)
      If Me.m_cla <> oth.m_cla Then Return False
      ' Visual Basic string comparison treats Nothing and an empty string as equal, so a name of
      ' Nothing matches a name of "".
      If Me.m_no <> oth.m_no Then Return False
      If Me.m_nn <> oth.m_nn Then Return False
      If Me.m_tp <> oth.m_tp Then Return False
      If Me.m_fyk0 <> oth.m_fyk0 Then Return False
      If Me.m_fyk1 <> oth.m_fyk1 Then Return False
      If Me.m_ftk0 <> oth.m_ftk0 Then Return False
      If Me.m_ftk1 <> oth.m_ftk1 Then Return False
      If Me.m_me <> oth.m_me Then Return False
      If Me.m_nu <> oth.m_nu Then Return False
      If Me.m_gm0 <> oth.m_gm0 Then Return False
      If Me.m_gm1 <> oth.m_gm1 Then Return False
      If Me.m_gm2 <> oth.m_gm2 Then Return False
      If Me.m_gm3 <> oth.m_gm3 Then Return False
      If Me.m_pv <> oth.m_pv Then Return False
      Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
      ' The Is test handles a left-hand Nothing without calling Equals. A non-Nothing a with a
      ' Nothing b reaches Equals, which returns False.
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
      ' Defined as the negation of =, so the two operators always agree.
      Return Not (a = b)
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiInXml
      ' [versione 1.0]
      wrt.WriteStartElement( _
        "NorNTC17gen18_DatiAcc", ns_uri)
      ' versione is written first for the reader's check. Stored fields, including m_no and m_nn,
      ' are written even under a predefined class, so they survive a round trip. The gamma fields
      ' go out as gs0 to gs3, the names ConvertiDaXml matches.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(CInt(m_cla)))
      wrt.WriteAttributeString("no", ns_uri, m_no)
      wrt.WriteAttributeString("nn", ns_uri, m_nn)
      wrt.WriteAttributeString("tp", ns_uri, Xml.XmlConvert.ToString(CInt(m_tp)))
      wrt.WriteAttributeString("fyk0", ns_uri, Xml.XmlConvert.ToString(m_fyk0))
      wrt.WriteAttributeString("fyk1", ns_uri, Xml.XmlConvert.ToString(m_fyk1))
      wrt.WriteAttributeString("ftk0", ns_uri, Xml.XmlConvert.ToString(m_ftk0))
      wrt.WriteAttributeString("ftk1", ns_uri, Xml.XmlConvert.ToString(m_ftk1))
      wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
      wrt.WriteAttributeString("nu", ns_uri, Xml.XmlConvert.ToString(m_nu))
      wrt.WriteAttributeString("gs0", ns_uri, Xml.XmlConvert.ToString(m_gm0))
      wrt.WriteAttributeString("gs1", ns_uri, Xml.XmlConvert.ToString(m_gm1))
      wrt.WriteAttributeString("gs2", ns_uri, Xml.XmlConvert.ToString(m_gm2))
      wrt.WriteAttributeString("gs3", ns_uri, Xml.XmlConvert.ToString(m_gm3))
      wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
      wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiDaXml
      ' Reads by the same rules as DatiBar: the start tag must be current, versione must be the
      ' first attribute, unknown attributes are ignored and missing ones leave fields unchanged.
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
          rdr.LocalName <> "NorNTC17gen18_DatiAcc" Then _
        Throw New ErrXmlConvNomeElementoException( _
          "NorNTC17gen18_DatiAcc", rdr.LocalName)
      If rdr.MoveToFirstAttribute() AndAlso _
          rdr.LocalName = "versione" Then
        If rdr.Value = "1.0" Then
          ' [versione 1.0]
          Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
              ' The order of the attributes does not matter, since each one sets only its own
              ' field; cla arriving after the stored values is still applied.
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
          Loop
        Else
          Throw New ErrXmlConvVersioneException( _
            "NorNTC17gen18_DatiAcc", rdr.Value)
        End If
      Else
        Throw New ErrXmlConvAttributoMancanteException( _
          "NorNTC17gen18_DatiAcc", "versione")
      End If
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' For example, a prefix p gives p:NorNTC17gen18_DatiAcc.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "NorNTC17gen18_DatiAcc"
      Else
        Return ns_prefix & ":" & "NorNTC17gen18_DatiAcc"
      End If
    End Function
  End Class
  ''' <summary>
  ''' Only Nome, Fpyk, Fptk and Epsuk switch between the Pre tables and the stored fields.
  ''' TipoLeggeCostitutiva, Es, Gammas and PesoVol always return the stored values.
  ''' </summary>
  Public NotInheritable Class DatiPre
    Implements IXmlConvertibile, ICloneable
    Private m_cla As ClassePre
    Private m_tlc As TipoLeggeCostitutivaPre
    Private m_no As String
    Private m_fyk As Double
    Private m_ftk As Double
    Private m_euk As Double
    Private m_me As Double
    Private m_gs As Double
    Private m_pv As Double
    ' COSTRUTTORI
    Public Sub New()
      ' The object starts as Personalizzato, yet its stored name and values are loaded from the
      ' Trefoli entries. Until they are changed, the getters return those Trefoli values through
      ' the stored-field branch.
      m_cla = ClassePre.Personalizzato
      m_tlc = TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
      m_no = PreNome(ClassePre.Trefoli)
      m_fyk = PreFpykMin(ClassePre.Trefoli)
      m_ftk = PreFptkMin(ClassePre.Trefoli)
      m_euk = PreEpsukMin(ClassePre.Trefoli)
      ' Es is set from a literal rather than from a table, unlike the other fields.
      m_me = 2000000.0#
      m_gs = PreGammas
      m_pv = PrePesoVol
    End Sub
    ' PROPRIETA'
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
    Public Property Nome() As String
      Get
        If m_cla = ClassePre.Personalizzato Then
          Return m_no
        Else
          Return PreNome(m_cla)
        End If
      End Get
      Set(ByVal value As String)
        m_no = value
      End Set
    End Property
    Public Property Fpyk() As Double
      Get
        If m_cla = ClassePre.Personalizzato Then
          Return m_fyk
        Else
          Return PreFpykMin(m_cla)
        End If
      End Get
      Set(ByVal value As Double)
        ' As in DatiAcc, the stored value is read back only while Classe is Personalizzato.
        m_fyk = value
      End Set
    End Property
    Public Property Fptk() As Double
      Get
        If m_cla = ClassePre.Personalizzato Then
          Return m_ftk
        Else
          Return PreFptkMin(m_cla)
        End If
      End Get
      Set(ByVal value As Double)
        m_ftk = value
      End Set
    End Property
    Public Property Epsuk() As Double
      Get
        If m_cla = ClassePre.Personalizzato Then
          Return m_euk
        Else
          Return PreEpsukMin(m_cla)
        End If
      End Get
      Set(ByVal value As Double)
        m_euk = value
      End Set
    End Property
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
    ' METODI
    Public Function Fpyd() As Double
      ' Passes through the Fpyk and Gammas properties, so the class choice decides which value is
      ' used.
      Return PreFpyd(Fpyk, Gammas)
    End Function
    Public Function Fptd() As Double
      Return PreFptd(Fptk, Gammas)
    End Function
    Public Function Epsyd() As Double
      ' Depends on Fpyd, which depends on Fpyk and Gammas, so changing Classe, Fpyk or Gammas also
      ' changes this result; Es enters only here.
      Return PreEpsyd(Fpyd(), Es)
    End Function
    Public Function Epsud() As Double
      ' Only Epsuk is passed, so this object's Gammas and Es play no part.
      Return PreEpsud(Epsuk)
    End Function
    ' METODI Memberwise
    ' ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone()
    End Function
    Public Shadows Function Clone() As DatiPre
      ' Copies enums, strings and doubles, so the clone is independent of the source.
      Return DirectCast(Me.MemberwiseClone(), DatiPre)
    End Function
    ' Override Equals/==/!=
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' Compares stored fields rather than getter results, as DatiAcc does. Stale stored values
      ' under a predefined class still count, and so does m_tlc.
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is DatiPre) Then Return False
      Dim oth As DatiPre = DirectCast(obj, DatiPre)
      If Me.m_cla <> oth.m_cla Then Return False
      If Me.m_tlc <> oth.m_tlc Then Return False
      If Me.m_no <> oth.m_no Then Return False
      If Me.m_fyk <> oth.m_fyk Then Return False
      If Me.m_ftk <> oth.m_ftk Then Return False
      If Me.m_euk <> oth.m_euk Then Return False
      If Me.m_me <> oth.m_me Then Return False
      If Me.m_gs <> oth.m_gs Then Return False
      If Me.m_pv <> oth.m_pv Then Return False
      Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As DatiPre, ByVal b As DatiPre) As Boolean
      ' A left-hand Nothing equals only a right-hand Nothing; otherwise the result comes from
      ' Equals.
      If a Is Nothing Then Return b Is Nothing
      Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As DatiPre, ByVal b As DatiPre) As Boolean
      Return Not (a = b)
    End Operator
    ' IXmlConvertibile
    Public Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiInXml
      ' [versione 1.0]
      wrt.WriteStartElement( _
        "NorNTC17gen18_DatiPre", ns_uri)
      ' versione is written first for the reader's check, and stored fields are written whatever
      ' the class.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("cla", ns_uri, Xml.XmlConvert.ToString(CInt(m_cla)))
      wrt.WriteAttributeString("tlc", ns_uri, Xml.XmlConvert.ToString(CInt(m_tlc)))
      wrt.WriteAttributeString("no", ns_uri, m_no)
      wrt.WriteAttributeString("fyk", ns_uri, Xml.XmlConvert.ToString(m_fyk))
      wrt.WriteAttributeString("ftk", ns_uri, Xml.XmlConvert.ToString(m_ftk))
      wrt.WriteAttributeString("euk", ns_uri, Xml.XmlConvert.ToString(m_euk))
      wrt.WriteAttributeString("me", ns_uri, Xml.XmlConvert.ToString(m_me))
      wrt.WriteAttributeString("gs", ns_uri, Xml.XmlConvert.ToString(m_gs))
      wrt.WriteAttributeString("pv", ns_uri, Xml.XmlConvert.ToString(m_pv))
      wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, _
                               ByVal ns_uri As String) _
                           Implements IXmlConvertibile.ConvertiDaXml
      ' Reads by the same rules as the other two classes. Because missing attributes keep their
      ' values, a fresh object fills any absent ones from the constructor's Trefoli defaults.
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
          rdr.LocalName <> "NorNTC17gen18_DatiPre" Then _
        Throw New ErrXmlConvNomeElementoException( _
          "NorNTC17gen18_DatiPre", rdr.LocalName)
      If rdr.MoveToFirstAttribute() AndAlso _
          rdr.LocalName = "versione" Then
        If rdr.Value = "1.0" Then
          ' [versione 1.0]
          Do While rdr.MoveToNextAttribute()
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
          Loop
        Else
          Throw New ErrXmlConvVersioneException( _
            "NorNTC17gen18_DatiPre", rdr.Value)
        End If
      Else
        Throw New ErrXmlConvAttributoMancanteException( _
          "NorNTC17gen18_DatiPre", "versione")
      End If
      ' Leaves the reader after this element.
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' Nothing or an empty prefix yields just NorNTC17gen18_DatiPre; any other prefix is joined
    ''' with a colon.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "NorNTC17gen18_DatiPre"
      Else
        Return ns_prefix & ":" & "NorNTC17gen18_DatiPre"
      End If
    End Function
  End Class
End Module
