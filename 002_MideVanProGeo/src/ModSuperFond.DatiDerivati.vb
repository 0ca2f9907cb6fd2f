' Gives the ModSuperFond model its deep clone, versioned XML dispatch and structural equality, and
' defines three nested holders of factor sets labelled DM88, EC7p1 and NTC08. Clone duplicates the
' model's data, options and results, then rewires the copied results to the copied data and
' options. Reading XML checks the ModSuperFond element and its leading versione attribute and
' routes to the V1 or V2 reader, while writing goes through V2 only. Each nested holder takes its
' defaults from the norm classes or from literals, compares field by field, clones memberwise and
' writes itself as one element whose values are attributes. The DM88 and NTC08 holders can also be
' reset to preset combinations.
Imports MideVan.Norme
Imports MideVan.Geotecnica

Partial Public NotInheritable Class ModSuperFond
  Inherits ModModello

#Region "Variabili d'istanza"
#End Region

#Region "Interfaccia pubblica"

#Region "Clonazione"
  ''' <summary>
  ''' Starts from a shallow MemberwiseClone, which would leave m_d, m_o and m_r shared with the
  ''' source. Each is then replaced by its own Clone, so edits to the copy don't reach the original
  ''' model.
  ''' </summary>
  Public Overrides Function Clone() As ModModello
    Dim d_mod_cln As ModSuperFond = _
      DirectCast(MyBase.MemberwiseClone(), ModSuperFond)
    With d_mod_cln
      .m_d = DirectCast(m_d.Clone(), ModSuperFondDati)
      .m_o = DirectCast(m_o.Clone(), ModSuperFondOpzioni)
      .m_r = DirectCast(m_r.Clone(), ModSuperFondRisultati)
      ' The cloned results are pointed at the clone's own data and options, so the copy's three
      ' parts reference each other rather than the source model's objects. These assignments must
      ' come after the three Clone calls above.
      .m_r.Dati = .m_d
      .m_r.Opzioni = .m_o
    End With
    Return d_mod_cln
  End Function
#End Region

#Region "XML"
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, _
                                                ByVal ns_uri As String, _
                                                ByVal c As ModModello.Campi)

    ' Output uses only the V2 layout, so a model loaded from a 1.0 file is saved back as 2.0.
    ConvertiInXmlV2(wrt, ns_uri, c)

  End Sub

  ''' <summary>
  ''' Expects the reader to be positioned on the ModSuperFond start element and throws on any other
  ''' node or name.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, _
                                                ByVal ns_uri As String, _
                                                ByVal c As ModModello.Campi)
    Dim s_versione As String

    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
       rdr.LocalName <> "ModSuperFond" Then
      Throw New ErrXmlConvNomeElementoException("ModSuperFond", rdr.LocalName)
    End If
    ' versione must be the first attribute. If it is present but comes later, the
    ' missing-attribute exception is still thrown.
    If Not rdr.MoveToFirstAttribute() OrElse
       rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("ModSuperFond", "versione")
    End If
    s_versione = rdr.Value
    ' Version strings are compared exactly, so "1.0" and "2.0" are the only accepted values. Text
    ' such as "2" or "1.00" falls through to the version exception.
    If s_versione = "1.0" Then
      ConvertiDaXmlV1(rdr, ns_uri)
      ' The V1 reader is not given c, so c is reset through Reimposta after it returns. The V2
      ' reader fills c itself.
      c.Reimposta()
    ElseIf s_versione = "2.0" Then
      ConvertiDaXmlV2(rdr, ns_uri, c)
    Else
      Throw New ErrXmlConvVersioneException("ModSuperFond", rdr.Value)
    End If

  End Sub
#End Region

#Region "Confronto"
  ''' <summary>
  ''' The base comparison runs first, so two models that differ in inherited state are unequal
  ''' before their data, options and results are looked at.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is ModSuperFond Then
      Return False
    End If
    Dim mc As ModSuperFond = DirectCast(obj, ModSuperFond)
    ' Object.Equals returns True when both sides are Nothing and False when only one is; otherwise
    ' it defers to the parts' own Equals.
    If Not Object.Equals(m_d, mc.m_d) Then
      Return False
    End If
    If Not Object.Equals(m_o, mc.m_o) Then
      Return False
    End If
    If Not Object.Equals(m_r, mc.m_r) Then
      Return False
    End If

    Return True

  End Function
#End Region
#End Region

#Region "Tipi innestati private"

#Region "Dati derivati DM88 per la classe ModSuperFond"
  ''' <summary>
  ''' Holds three values: two factors that default to NorDM11mar88 constants, and a coefficient kh
  ''' that starts at 0. All fields are Doubles, so the memberwise Clone gives a fully independent
  ''' copy.
  ''' </summary>
  <Serializable()>
  Friend Class DatiDM88
    Implements ICloneable
    Implements IXmlConvertibile

    Private m_fsqamm As Double
    Private m_fsslit As Double
    Private m_kh As Double

    Friend Sub New()
      m_fsqamm = NorDM11mar88.C_4_2_FSQamm
      m_fsslit = NorDM11mar88.D_4_2_RappTrasl
      m_kh = 0.0
    End Sub
    Friend Property FsQAmm() As Double
      Get
        Return m_fsqamm
      End Get
      Set(ByVal v As Double)
        m_fsqamm = v
      End Set
    End Property
    Friend Property FsSlit() As Double
      Get
        Return m_fsslit
      End Get
      Set(ByVal v As Double)
        m_fsslit = v
      End Set
    End Property
    Friend Property SismaKh() As Double
      Get
        Return m_kh
      End Get
      Set(ByVal value As Double)
        m_kh = value
      End Set
    End Property
    ''' <summary>
    ''' Restores both factors to their NorDM11mar88 constants and derives kh from the zone: 0 for
    ''' NonSismica, otherwise the coefficient that NorDM16gen96 gives for the zone's degree of
    ''' seismicity. Any values set earlier through the properties are overwritten.
    ''' </summary>
    Friend Sub ImpostaTA(ByVal zn As NorDM16gen96.ZonaSismica)
      m_fsqamm = NorDM11mar88.C_4_2_FSQamm
      m_fsslit = NorDM11mar88.D_4_2_RappTrasl
      If (zn = NorDM16gen96.ZonaSismica.NonSismica) Then
        m_kh = 0.0
      Else
        m_kh = NorDM16gen96.CoeffIntSismica(NorDM16gen96.GradoDiSismicita(zn))
      End If
    End Sub

    'Equals
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then
        Return False
      End If
      If Not TypeOf obj Is ModSuperFond.DatiDM88 Then
        Return False
      End If
      Dim dat As ModSuperFond.DatiDM88 =
        DirectCast(obj, ModSuperFond.DatiDM88)
      ' Fields are compared with exact Double equality and no tolerance, so values that differ
      ' only by rounding make the holders unequal.
      If Not m_fsqamm = dat.m_fsqamm Then
        Return False
      End If
      If Not m_fsslit = dat.m_fsslit Then
        Return False
      End If
      If Not m_kh = dat.m_kh Then
        Return False
      End If

      Return True


    End Function

    'ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone()
    End Function
    ''' <summary>
    ''' Typed copy for Friend callers. The ICloneable member above returns this same copy as Object.
    ''' </summary>
    Friend Function Clone() As ModSuperFond.DatiDM88
      Return DirectCast(MyBase.MemberwiseClone(), ModSuperFond.DatiDM88)
    End Function

    'IXmlConvertibile
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                             ByVal ns_uri As String)

      ' Attributes are written in the ns_uri namespace, and XmlConvert formats the Doubles with
      ' invariant culture, so the file never depends on the locale's decimal separator. versione
      ' is written first because ConvertiDaXml requires it as the first attribute.
      wrt.WriteStartElement("ModSuperFond_DatiDM88", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("fsqamm", ns_uri, Xml.XmlConvert.ToString(m_fsqamm))
      wrt.WriteAttributeString("fsslit", ns_uri, Xml.XmlConvert.ToString(m_fsslit))
      wrt.WriteAttributeString("kh", ns_uri, Xml.XmlConvert.ToString(m_kh))
      wrt.WriteEndElement()

    End Sub
    Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter,
                                               ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      Me.ConvertiInXml(wrt, ns_uri)
    End Sub

    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, _
                             ByVal ns_uri As String)

      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
         rdr.LocalName <> "ModSuperFond_DatiDM88" Then
        Throw New ErrXmlConvNomeElementoException("ModSuperFond_DatiDM88", rdr.LocalName)
      End If
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("ModSuperFond_DatiDM88", "versione")
      End If
      If rdr.Value <> "1.0" Then
        Throw New ErrXmlConvVersioneException("ModSuperFond_DatiDM88", rdr.Value)
      End If
      ' kh is reset before the loop so that an element without a kh attribute reads as 0 instead
      ' of keeping an earlier value. fsqamm and fsslit get no such reset and keep their current
      ' values when absent.
      m_kh = 0.0
      Do While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "fsqamm"
            m_fsqamm = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "fsslit"
            m_fsslit = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "kh"
            m_kh = Xml.XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop
      ' Moves the reader past this element so the caller resumes at whatever follows it.
      rdr.Skip()

    End Sub
    Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Me.ConvertiDaXml(rdr, ns_uri)
    End Sub

    ''' <summary>
    ''' A null or empty prefix gives the bare element name, while the prefix "p" gives
    ''' "p:ModSuperFond_DatiDM88".
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModSuperFond_DatiDM88"
      Else
        Return ns_prefix + ":" + "ModSuperFond_DatiDM88"
      End If

    End Function
  End Class
#End Region

#Region "Dati derivati EC7 parte 1 per la classe ModSuperFond"
  ''' <summary>
  ''' Seven factors with literal defaults. GammaFi, GammaCoe and GammaSu are applied to input values
  ''' through Fid, Coed and Sud; in this class the other four are only stored, compared and
  ''' serialized.
  ''' </summary>
  <Serializable()>
  Friend Class DatiEC7p1
    Implements ICloneable
    Implements IXmlConvertibile

    Private m_gag As Double
    Private m_gfi As Double
    Private m_gcoe As Double
    Private m_gsu As Double
    Private m_grv As Double
    Private m_grh As Double
    Private m_gre As Double

    Friend Sub New()
      m_gag = 1.35
      m_gfi = 1.25
      m_gcoe = 1.25
      m_gsu = 1.4
      m_grv = 1.4
      m_grh = 1.1
      m_gre = 1.4
    End Sub
    Friend Property GammaAzG() As Double
      Get
        Return m_gag
      End Get
      Set(ByVal v As Double)
        m_gag = v
      End Set
    End Property
    Friend Property GammaFi() As Double
      Get
        Return m_gfi
      End Get
      Set(ByVal v As Double)
        m_gfi = v
      End Set
    End Property
    Friend Property GammaCoe() As Double
      Get
        Return m_gcoe
      End Get
      Set(ByVal v As Double)
        m_gcoe = v
      End Set
    End Property
    Friend Property GammaSu() As Double
      Get
        Return m_gsu
      End Get
      Set(ByVal v As Double)
        m_gsu = v
      End Set
    End Property
    Friend Property GammaRv() As Double
      Get
        Return m_grv
      End Get
      Set(ByVal v As Double)
        m_grv = v
      End Set
    End Property
    Friend Property GammaRh() As Double
      Get
        Return m_grh
      End Get
      Set(ByVal v As Double)
        m_grh = v
      End Set
    End Property
    Friend Property GammaRe() As Double
      Get
        Return m_gre
      End Get
      Set(ByVal v As Double)
        m_gre = v
      End Set
    End Property
    ''' <summary>
    ''' Works on the tangent, not the angle: the input in degrees is converted to radians, its
    ''' tangent is divided by GammaFi, and the arctangent is returned in degrees. For fik = 30 and
    ''' GammaFi = 1.25: tan 30° ≈ 0.5774, divided by 1.25 ≈ 0.4619, atan ≈ 24.79°. A factor of 1
    ''' returns the input unchanged.
    ''' </summary>
    Friend Function Fid(ByVal fik As Double) As Double
      Return Math.Atan(Math.Tan(fik * Math.PI / 180.0) / m_gfi) * 180.0 / Math.PI
    End Function
    ''' <summary>
    ''' Plain division by GammaCoe, for example 10 / 1.25 = 8. As with any Double division, a zero
    ''' factor yields Infinity (or NaN for 0/0) rather than an exception.
    ''' </summary>
    Friend Function Coed(ByVal coek As Double) As Double
      Return coek / m_gcoe
    End Function
    ''' <summary>
    ''' Same rule as Coed but with GammaSu, for example 14 / 1.4 = 10.
    ''' </summary>
    Friend Function Sud(ByVal suk As Double) As Double
      Return suk / m_gsu
    End Function

    'Equals
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then
        Return False
      End If
      If Not TypeOf obj Is ModSuperFond.DatiEC7p1 Then
        Return False
      End If
      Dim dat As ModSuperFond.DatiEC7p1 =
        DirectCast(obj, ModSuperFond.DatiEC7p1)
      ' All seven factors must match exactly. The order of the checks only decides which mismatch
      ' returns first.
      If Not m_gag = dat.m_gag Then
        Return False
      End If
      If Not m_gfi = dat.m_gfi Then
        Return False
      End If
      If Not m_gcoe = dat.m_gcoe Then
        Return False
      End If
      If Not m_gsu = dat.m_gsu Then
        Return False
      End If
      If Not m_grv = dat.m_grv Then
        Return False
      End If
      If Not m_grh = dat.m_grh Then
        Return False
      End If
      If Not m_gre = dat.m_gre Then
        Return False
      End If

      Return True


    End Function

    'ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone()
    End Function
    Friend Function Clone() As ModSuperFond.DatiEC7p1
      Return DirectCast(MyBase.MemberwiseClone(), ModSuperFond.DatiEC7p1)
    End Function

    'IXmlConvertibile
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                             ByVal ns_uri As String)

      ' Same layout as the DM88 writer: versione first, then one invariant-formatted attribute per
      ' factor.
      wrt.WriteStartElement("ModSuperFond_DatiEC7p1", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("gag", ns_uri, Xml.XmlConvert.ToString(m_gag))
      wrt.WriteAttributeString("gfi", ns_uri, Xml.XmlConvert.ToString(m_gfi))
      wrt.WriteAttributeString("gcoe", ns_uri, Xml.XmlConvert.ToString(m_gcoe))
      wrt.WriteAttributeString("gsu", ns_uri, Xml.XmlConvert.ToString(m_gsu))
      wrt.WriteAttributeString("grv", ns_uri, Xml.XmlConvert.ToString(m_grv))
      wrt.WriteAttributeString("grh", ns_uri, Xml.XmlConvert.ToString(m_grh))
      wrt.WriteAttributeString("gre", ns_uri, Xml.XmlConvert.ToString(m_gre))
      wrt.WriteEndElement()

    End Sub
    Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter,
                                               ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      Me.ConvertiInXml(wrt, ns_uri)
    End Sub

    Friend Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, _
                             ByVal ns_uri As String)

      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
         rdr.LocalName <> "ModSuperFond_DatiEC7p1" Then
        Throw New ErrXmlConvNomeElementoException("ModSuperFond_DatiEC7p1", rdr.LocalName)
      End If
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
        Throw New ErrXmlConvAttributoMancanteException("ModSuperFond_DatiEC7p1", "versione")
      End If
      If rdr.Value <> "1.0" Then
        Throw New ErrXmlConvVersioneException("ModSuperFond_DatiEC7p1", rdr.Value)
      End If
      ' Unlike the DM88 reader, nothing is reset here. Any factor whose attribute is absent keeps
      ' its current value, which on a fresh instance is the constructor default.
      Do While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "gag"
            m_gag = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "gfi"
            m_gfi = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "gcoe"
            m_gcoe = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "gsu"
            m_gsu = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "grv"
            m_grv = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "grh"
            m_grh = Xml.XmlConvert.ToDouble(rdr.Value)
          Case "gre"
            m_gre = Xml.XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop
      rdr.Skip()

    End Sub
    Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Me.ConvertiDaXml(rdr, ns_uri)
    End Sub

    ''' <summary>
    ''' Same rule as DatiDM88.NomeElementoXml: a null or empty prefix gives the bare name, otherwise
    ''' the result is prefix, colon, name.
    ''' </summary>
    Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

      If String.IsNullOrEmpty(ns_prefix) Then
        Return "ModSuperFond_DatiEC7p1"
      Else
        Return ns_prefix + ":" + "ModSuperFond_DatiEC7p1"
      End If

    End Function
  End Class
#End Region

#Region "Dati derivati NTC08 per la classe ModSuperFond"
  <Serializable()>
  Partial Friend Class DatiNTC08
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' m_dap holds the readable label of the current preset and is rewritten by each Imposta
    ''' method. The other fields are table factors plus kh.
    ''' </summary>
    Private m_dap As String
    Private m_fsa_g1f As Double
    Private m_fsa_g1s As Double
    Private m_fsm_gfi As Double
    Private m_fsm_gcoe As Double
    Private m_fsm_gsu As Double
    Private m_fsm_ggt As Double
    Private m_fsr_grv As Double
    Private m_fsr_grh As Double
    Private m_kh As Double

    ''' <summary>
    ''' Initialises exactly as ImpostaSluAppr1Comb1 does, so a new instance already holds that
    ''' preset. A change to one should be mirrored in the other.
    ''' </summary>
    Friend Sub New()
      m_dap = "NTC 08, SLU Appr. 1, Comb. 1"
      m_fsa_g1f = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsa_g1s = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
      m_kh = 0.0
    End Sub
    Friend Property DescrAppr() As String
      Get
        Return m_dap
      End Get
      Set(ByVal value As String)
        m_dap = value
      End Set
    End Property
    Friend Property FsAzG1f() As Double
      Get
        Return m_fsa_g1f
      End Get
      Set(ByVal value As Double)
        m_fsa_g1f = value
      End Set
    End Property
    Friend Property FsAzG1s() As Double
      Get
        Return m_fsa_g1s
      End Get
      Set(ByVal value As Double)
        m_fsa_g1s = value
      End Set
    End Property
    Friend Property FsMatFi() As Double
      Get
        Return m_fsm_gfi
      End Get
      Set(ByVal value As Double)
        m_fsm_gfi = value
      End Set
    End Property
    Friend Property FsMatCoe() As Double
      Get
        Return m_fsm_gcoe
      End Get
      Set(ByVal value As Double)
        m_fsm_gcoe = value
      End Set
    End Property
    Friend Property FsMatSu() As Double
      Get
        Return m_fsm_gsu
      End Get
      Set(ByVal value As Double)
        m_fsm_gsu = value
      End Set
    End Property
    Friend Property FsMatGt() As Double
      Get
        Return m_fsm_ggt
      End Get
      Set(ByVal value As Double)
        m_fsm_ggt = value
      End Set
    End Property
    Friend Property FsResCPo() As Double
      Get
        Return m_fsr_grv
      End Get
      Set(ByVal value As Double)
        m_fsr_grv = value
      End Set
    End Property
    Friend Property FsResSco() As Double
      Get
        Return m_fsr_grh
      End Get
      Set(ByVal value As Double)
        m_fsr_grh = value
      End Set
    End Property
    Friend Property SismaKh() As Double
      Get
        Return m_kh
      End Get
      Set(ByVal value As Double)
        m_kh = value
      End Set
    End Property
    ''' <summary>
    ''' Same tangent-based reduction as DatiEC7p1.Fid, but divided by FsMatFi. With FsMatFi = 1 the
    ''' angle comes back unchanged.
    ''' </summary>
    Friend Function Fid(ByVal fik As Double) As Double
      Return Math.Atan(Math.Tan(fik * Math.PI / 180.0) / m_fsm_gfi) * 180.0 / Math.PI
    End Function
    Friend Function Coed(ByVal coek As Double) As Double
      Return coek / m_fsm_gcoe
    End Function
    Friend Function Sud(ByVal suk As Double) As Double
      Return suk / m_fsm_gsu
    End Function
    ''' <summary>
    ''' Reciprocal of FsMatGt; for example, a factor of 1.25 gives 0.8.
    ''' </summary>
    Friend Function CoefGtGf() As Double
      Return 1.0 / m_fsm_ggt
    End Function
    ''' <summary>
    ''' Ratio of FsAzG1f to FsMatGt, for example 1.0 / 1.25 = 0.8. The seismic presets fix FsAzG1f
    ''' at 1.0, so there this equals CoefGtGf.
    ''' </summary>
    Friend Function CoefQt() As Double
      Return m_fsa_g1f / m_fsm_ggt
    End Function
    ''' <summary>
    ''' Each non-seismic preset rewrites every field, reads the factors from the NorNTC14gen08
    ''' tables by column, and clears kh to 0. The presets differ only in label and columns: this one
    ''' uses STR, M1 and R1.
    ''' </summary>
    Friend Sub ImpostaSluAppr1Comb1()
      m_dap = "NTC 08, SLU Appr. 1, Comb. 1"
      m_fsa_g1f = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsa_g1s = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
      m_kh = 0.0
    End Sub
    ''' <summary>
    ''' Switches to GEO action factors and to the M2 and R2 columns.
    ''' </summary>
    Friend Sub ImpostaSluAppr1Comb2()
      m_dap = "NTC 08, SLU Appr. 1, Comb. 2"
      m_fsa_g1f = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole, NorNTC14gen08.TipoSLU.GEO)
      m_fsa_g1s = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole, NorNTC14gen08.TipoSLU.GEO)
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
      m_kh = 0.0
    End Sub
    ''' <summary>
    ''' Takes STR and M1 like Comb. 1, but uses the R3 resistance column.
    ''' </summary>
    Friend Sub ImpostaSluAppr2()
      m_dap = "NTC 08, SLU Appr. 2"
      m_fsa_g1f = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Favorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsa_g1s = NorNTC14gen08.TabCap6p2pI.GammaG1(NorNTC14gen08.TipoEffetto.Sfavorevole, NorNTC14gen08.TipoSLU.STR)
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
      m_kh = 0.0
    End Sub

    ''' <summary>
    ''' Seismic counterpart of Comb. 1, with the same M1 and R1 columns. Both action factors are
    ''' fixed at 1.0 instead of being read from the table, and kh comes from
    ''' CoeffKhPendiiCap7p11p3p5p2 using the categories, fo and ag passed in.
    ''' </summary>
    Friend Sub ImpostaSluSismaAppr1Comb1(ByVal ct As NorNTC14gen08.CategoriaTopografica,
                                         ByVal cs As NorNTC14gen08.CategoriaSottosuolo,
                                         ByVal fo As Double,
                                         ByVal ag As Double)

      m_dap = "NTC 08, SLU Appr. 1, Comb. 1, Sismico"
      m_fsa_g1f = 1.0 : m_fsa_g1s = 1.0
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
      m_kh = NorNTC14gen08.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)

    End Sub
    ''' <summary>
    ''' Seismic version of Comb. 2 with M2 and R2. Unlike its non-seismic twin it never reads the
    ''' GEO action factors, since both are set to 1.0.
    ''' </summary>
    Friend Sub ImpostaSluSismaAppr1Comb2(ByVal ct As NorNTC14gen08.CategoriaTopografica,
                                         ByVal cs As NorNTC14gen08.CategoriaSottosuolo,
                                         ByVal fo As Double,
                                         ByVal ag As Double)
      m_dap = "NTC 08, SLU Appr. 1, Comb. 2, Sismico"
      m_fsa_g1f = 1.0 : m_fsa_g1s = 1.0
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
      m_kh = NorNTC14gen08.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)
    End Sub
    ''' <summary>
    ''' Seismic version of Appr. 2: M1 and R3 columns, action factors at 1.0, and kh computed from
    ''' the arguments.
    ''' </summary>
    Friend Sub ImpostaSluSismaAppr2(ByVal ct As NorNTC14gen08.CategoriaTopografica,
                                    ByVal cs As NorNTC14gen08.CategoriaSottosuolo,
                                    ByVal fo As Double,
                                    ByVal ag As Double)

      m_dap = "NTC 08, SLU Appr. 2, Sismico"
      m_fsa_g1f = 1.0 : m_fsa_g1s = 1.0
      m_fsm_gfi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gcoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_gsu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsm_ggt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
      m_fsr_grv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
      m_fsr_grh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
      m_kh = NorNTC14gen08.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)

    End Sub
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

      If obj Is Nothing Then
        Return False
      End If
      If Not TypeOf obj Is ModSuperFond.DatiNTC08 Then
        Return False
      End If
      Dim dat As ModSuperFond.DatiNTC08 =
        DirectCast(obj, ModSuperFond.DatiNTC08)
      ' The label takes part in equality, so two holders with identical factors but different
      ' DescrAppr text are unequal.
      If Not m_dap = dat.m_dap Then
        Return False
      End If
      If Not m_fsa_g1f = dat.m_fsa_g1f Then
        Return False
      End If
      If Not m_fsa_g1s = dat.m_fsa_g1s Then
        Return False
      End If
      If Not m_fsm_gfi = dat.m_fsm_gfi Then
        Return False
      End If
      If Not m_fsm_gcoe = dat.m_fsm_gcoe Then
        Return False
      End If
      If Not m_fsm_gsu = dat.m_fsm_gsu Then
        Return False
      End If
      If Not m_fsm_ggt = dat.m_fsm_ggt Then
        Return False
      End If
      If Not m_fsr_grv = dat.m_fsr_grv Then
        Return False
      End If
      If Not m_fsr_grh = dat.m_fsr_grh Then
        Return False
      End If
      If Not m_kh = dat.m_kh Then
        Return False
      End If

      Return True

    End Function

    'ICloneable
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone()
    End Function
    ''' <summary>
    ''' MemberwiseClone is enough here: the factors are Doubles and the String label is immutable,
    ''' so assigning a new label to one copy replaces only that copy's reference.
    ''' </summary>
    Friend Function Clone() As ModSuperFond.DatiNTC08
      Return DirectCast(MyBase.MemberwiseClone(), ModSuperFond.DatiNTC08)
    End Function

    'IXmlConvertibile
    Friend Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, _
                             ByVal ns_uri As String)

      ' m_dap is written verbatim as an attribute, so the label round-trips with its text.
      ' versione still comes first, as in the other holders.
      wrt.WriteStartElement("ModSuperFond_DatiNTC08", ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("dap", ns_uri, m_dap)
      wrt.WriteAttributeString("fsa_g1f", ns_uri, Xml.XmlConvert.ToString(m_fsa_g1f))
      wrt.WriteAttributeString("fsa_g1s", ns_uri, Xml.XmlConvert.ToString(m_fsa_g1s))
      wrt.WriteAttributeString("fsm_gfi", ns_uri, Xml.XmlConvert.ToString(m_fsm_gfi))
      wrt.WriteAttributeString("fsm_gcoe", ns_uri, Xml.XmlConvert.ToString(m_fsm_gcoe))
      wrt.WriteAttributeString("fsm_gsu", ns_uri, Xml.XmlConvert.ToString(m_fsm_gsu))
      wrt.WriteAttributeString("fsm_ggt", ns_uri, Xml.XmlConvert.ToString(m_fsm_ggt))
      wrt.WriteAttributeString("fsr_grv", ns_uri, Xml.XmlConvert.ToString(m_fsr_grv))
      wrt.WriteAttributeString("fsr_grh", ns_uri, Xml.XmlConvert.ToString(m_fsr_grh))
      wrt.WriteAttributeString("kh", ns_uri, Xml.XmlConvert.ToString(m_kh))
      wrt.WriteEndElement()

    End Sub
    Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As System.Xml.XmlWriter,
                                               ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      Me.ConvertiInXml(wrt, ns_uri)
    End Sub

  End Class
#End Region

#End Region

End Class
