' Holds the partial safety factors used by the geotechnical checks, in four classes: multipliers
' for permanent and variable actions, divisors for soil strength parameters and unit weight,
' factors that depend on the number of tests or surveys, and factors for equilibrium and hydraulic
' checks. Each class checks itself through Controlla. Controlla reports each value below its limit
' to an error listener and returns how many errors it added. The first three classes read and
' write one XML element each. On reading, the versione attribute must come first and must equal
' 1.0. The friction angle is the one value corrected on its tangent rather than directly.
Option Explicit On
Option Strict On

Imports System.Xml
Imports MideVan.Sda
Imports MideVan.XmlConv
Imports MideVan.Carichi

Partial Public Module Geo

   ' *******************************************************
   ' **                                                   **
   ' **              FATTORI DI SICUREZZA                 **
   ' **                                                   **
   ' *******************************************************

#Region "Fattori di sicurezza Azioni"

   ' *************************************************
   ' ***  Fattori sicurezza sulle Azioni           ***
   ' *************************************************

   Partial Public Class FsAzioni
      Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

      ''' <summary>
      ''' The six action factors form favourable and unfavourable pairs for G1, G2 and Qi loads. The
      ''' properties store any value, and Controlla is what flags negatives.
      ''' </summary>
      Public Property GammaG1Fav() As Double
         Get
            Return Me.m_gg1_fav
         End Get
         Set(ByVal value As Double)
            Me.m_gg1_fav = value
         End Set
      End Property

      Public Property GammaG1Sfa() As Double
         Get
            Return Me.m_gg1_sfa
         End Get
         Set(ByVal value As Double)
            Me.m_gg1_sfa = value
         End Set
      End Property

      Public Property GammaG2Fav() As Double
         Get
            Return Me.m_gg2_fav
         End Get
         Set(ByVal value As Double)
            Me.m_gg2_fav = value
         End Set
      End Property

      Public Property GammaG2Sfa() As Double
         Get
            Return Me.m_gg2_sfa
         End Get
         Set(ByVal value As Double)
            Me.m_gg2_sfa = value
         End Set
      End Property

      Public Property GammaQiFav() As Double
         Get
            Return Me.m_gqi_fav
         End Get
         Set(ByVal value As Double)
            Me.m_gqi_fav = value
         End Set
      End Property

      Public Property GammaQiSfa() As Double
         Get
            Return Me.m_gqi_sfa
         End Get
         Set(ByVal value As Double)
            Me.m_gqi_sfa = value
         End Set
      End Property

      ''' <summary>
      ''' Each action correction returns the input times the matching factor, e.g. 10.0 with a
      ''' factor of 1.3 gives 13.0. Unlike FsTerreno, these factors multiply rather than divide.
      ''' </summary>
      Public Function G1FavCorretto(ByVal v As Double) As Double
         Return v * Me.m_gg1_fav
      End Function
      Public Function G1SfaCorretto(ByVal v As Double) As Double
         Return v * Me.m_gg1_sfa
      End Function
      Public Function G2FavCorretto(ByVal v As Double) As Double
         Return v * Me.m_gg2_fav
      End Function
      Public Function G2SfaCorretto(ByVal v As Double) As Double
         Return v * Me.m_gg2_sfa
      End Function
      Public Function QiFavCorretto(ByVal v As Double) As Double
         Return v * Me.m_gqi_fav
      End Function
      Public Function QiSfaCorretto(ByVal v As Double) As Double
         Return v * Me.m_gqi_sfa
      End Function

      ' ************************************************************
      ' ***  Implementazione dell'interfaccia IErrAutoDiagnosi   ***
      ' ************************************************************

      Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
         ' A fresh listener is built so that a caller without one still gets the checks. The
         ' overload below does the work.
         Dim aee As New ErrAscoltaEccezione(Nothing, False)
         Return Controlla(aee)
      End Function

      Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
         ' The result is the number of errors this call added. The listener's count is taken
         ' before the checks and subtracted from the count after them, so a listener already
         ' holding errors from other objects still gives the right number.
         Dim numerr_prec As Integer = aee.NumeroErrori
         ' Zero is accepted for action factors and only strictly negative values are reported.
         ' Each one is reported separately, so up to six errors can be added.
         If Me.m_gg1_fav < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi permanenti favorevoli minore 0.0.", Me.m_gg1_fav, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gg1_sfa < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi permanenti sfavorevoli minore 0.0.", Me.m_gg1_sfa, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gg2_fav < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi permanenti non strutturali favorevoli minore 0.0.", Me.m_gg2_fav, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gg2_sfa < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi permanenti non strutturali sfavorevoli minore 0.0.", Me.m_gg2_sfa, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gqi_fav < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi variabili favorevoli minore 0.0.", Me.m_gqi_fav, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gqi_sfa < 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato ai carichi variabili sfavorevoli minore 0.0.", Me.m_gqi_sfa, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         Return aee.NumeroErrori - numerr_prec
      End Function

      ' **********************************************
      ' ***  Implementazione dell'interfaccia ICloneable
      ' **********************************************

      Private Function Dami_Clone() As Object Implements ICloneable.Clone
         ' Routes the untyped ICloneable.Clone to the typed Clone below, so callers through either
         ' path get a FsAzioni built by the copy constructor.
         Return Clone()
      End Function

      Public Function Clone() As FsAzioni
         Return New FsAzioni(Me)
      End Function

      ' ************************************************************
      ' ***  Operatori  ==, !=, Equals, GetHashCode, ...         ***
      ' ************************************************************

      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         ' Equality is field by field with exact Double comparison, so values that differ only by
         ' rounding compare unequal.
         If obj Is Nothing Then
            Return False
         End If
         If TypeOf (obj) IsNot FsAzioni Then
            Return False
         End If
         Dim b As FsAzioni = CType(obj, FsAzioni)
         If Me.m_gg1_fav <> b.m_gg1_fav Then
            Return False
         End If
         If Me.m_gg1_sfa <> b.m_gg1_sfa Then
            Return False
         End If
         If Me.m_gg2_fav <> b.m_gg2_fav Then
            Return False
         End If
         If Me.m_gg2_sfa <> b.m_gg2_sfa Then
            Return False
         End If
         If Me.m_gqi_fav <> b.m_gqi_fav Then
            Return False
         End If
         If Me.m_gqi_sfa <> b.m_gqi_sfa Then
            Return False
         End If
         Return True
      End Function

      Public Shared Operator =(ByVal a As FsAzioni, ByVal b As FsAzioni) As Boolean
         ' A Nothing left operand is handled before calling Equals, so Nothing = Nothing is True
         ' and Nothing compared with an instance is False. A Nothing right operand reaches Equals,
         ' which returns False.
         If a Is Nothing Then
            Return b Is Nothing
         End If
         Return a.Equals(b)
      End Operator
      Public Shared Operator <>(ByVal a As FsAzioni, ByVal b As FsAzioni) As Boolean
         Return Not (a = b)
      End Operator

      ' ********************************************************
      ' ***  Implemetazione dell'interfaccia IXmlConvertibile
      ' ********************************************************

      Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
         ' Writes one empty element with the version first and each factor as an attribute.
         ' XmlConvert keeps the text culture-invariant, so ConvertiDaXml reads the same numbers
         ' back on any machine.
         wrt.WriteStartElement("Geo_FsAzioni", ns_uri)
         wrt.WriteAttributeString("versione", ns_uri, "1.0")
         wrt.WriteAttributeString("gg1_fav", ns_uri, XmlConvert.ToString(Me.m_gg1_fav))
         wrt.WriteAttributeString("gg1_sfa", ns_uri, XmlConvert.ToString(Me.m_gg1_sfa))
         wrt.WriteAttributeString("gg2_fav", ns_uri, XmlConvert.ToString(Me.m_gg2_fav))
         wrt.WriteAttributeString("gg2_sfa", ns_uri, XmlConvert.ToString(Me.m_gg2_sfa))
         wrt.WriteAttributeString("gqi_fav", ns_uri, XmlConvert.ToString(Me.m_gqi_fav))
         wrt.WriteAttributeString("gqi_sfa", ns_uri, XmlConvert.ToString(Me.m_gqi_sfa))
         wrt.WriteEndElement()
      End Sub

      Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
         ' The reader must sit on the Geo_FsAzioni start element, and its first attribute must be
         ' versione with value 1.0. Any other name, order or value throws before any field
         ' changes.
         If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "Geo_FsAzioni" Then
            Throw New ErrXmlConvNomeElementoException("Geo_FsAzioni", rdr.LocalName)
         End If
         If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("Geo_FsAzioni", "versione")
         End If
         If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("Geo_FsAzioni", rdr.Value)
         End If
         ' Attributes after the version are matched by local name in any order. Unknown ones are
         ' ignored, and missing ones leave the current field values untouched.
         Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
               Case "gg1_fav" : Me.m_gg1_fav = XmlConvert.ToDouble(rdr.Value)
               Case "gg1_sfa" : Me.m_gg1_sfa = XmlConvert.ToDouble(rdr.Value)
               Case "gg2_fav" : Me.m_gg2_fav = XmlConvert.ToDouble(rdr.Value)
               Case "gg2_sfa" : Me.m_gg2_sfa = XmlConvert.ToDouble(rdr.Value)
               Case "gqi_fav" : Me.m_gqi_fav = XmlConvert.ToDouble(rdr.Value)
               Case "gqi_sfa" : Me.m_gqi_sfa = XmlConvert.ToDouble(rdr.Value)
               Case Else : ' IGNORA
            End Select
         Loop
         ' Moves the reader past this element so that the caller's next read continues after it.
         rdr.Skip()
      End Sub

      ''' <summary>
      ''' Returns the element name, qualified with the prefix and a colon when a prefix is given,
      ''' e.g. "x" gives "x:Geo_FsAzioni". Nothing or an empty prefix gives the bare name.
      ''' </summary>
      Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then Return "Geo_FsAzioni"
         Return ns_prefix & ":" & "Geo_FsAzioni"
      End Function

   End Class

#End Region

#Region "Fattori di sicurezza terreno"

   ' *************************************************
   ' ***  Fattori sicurezza sul Terreno            ***
   ' *************************************************

   <Serializable()> _
   Public Class FsTerreno
      Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

      ''' <summary>
      ''' Divisors for, in order: the tangent of the friction angle, effective cohesion, undrained
      ''' shear strength, uniaxial compressive strength and soil unit weight, as the Controlla
      ''' messages describe them.
      ''' </summary>
      Private m_gfi As Double
      Private m_gc1 As Double
      Private m_gsu As Double
      Private m_gqu As Double
      Private m_ggt As Double

      ''' <summary>
      ''' Unitari gives the neutral set with every factor at 1.0, so each correction function
      ''' returns its input unchanged.
      ''' </summary>
      Public Shared Function Unitari() As FsTerreno
         Return New FsTerreno()
      End Function

      Public Sub New()
         Me.m_gfi = 1.0
         Me.m_gc1 = 1.0
         Me.m_gsu = 1.0
         Me.m_gqu = 1.0
         Me.m_ggt = 1.0
      End Sub

      ''' <summary>
      ''' Copies the five values from fs, which must not be Nothing.
      ''' </summary>
      Public Sub New(ByVal fs As FsTerreno)
         Me.m_gfi = fs.m_gfi
         Me.m_gc1 = fs.m_gc1
         Me.m_gsu = fs.m_gsu
         Me.m_gqu = fs.m_gqu
         Me.m_ggt = fs.m_ggt
      End Sub

      Public Property GammaFi() As Double
         Get
            Return Me.m_gfi
         End Get
         Set(ByVal value As Double)
            Me.m_gfi = value
         End Set
      End Property

      Public Property GammaCoe() As Double
         Get
            Return Me.m_gc1
         End Get
         Set(ByVal value As Double)
            Me.m_gc1 = value
         End Set
      End Property

      Public Property GammaSu() As Double
         Get
            Return Me.m_gsu
         End Get
         Set(ByVal value As Double)
            Me.m_gsu = value
         End Set
      End Property

      Public Property GammaQu() As Double
         Get
            Return Me.m_gqu
         End Get
         Set(ByVal value As Double)
            Me.m_gqu = value
         End Set
      End Property

      Public Property GammaGt() As Double
         Get
            Return Me.m_ggt
         End Get
         Set(ByVal value As Double)
            Me.m_ggt = value
         End Set
      End Property


      ''' <summary>
      ''' Reduces a friction angle in degrees by dividing its tangent by the factor, not the angle
      ''' itself. For example, 30° with a factor of 1.25: tan 30° = 0.577, 0.577 / 1.25 = 0.462, and
      ''' atan gives 24.8°. A factor of exactly 1.0 returns the input directly, skipping the round
      ''' trip through radians.
      ''' </summary>
      Public Function FiCorretto(ByVal fi As Double) As Double
         If Me.m_gfi = 1.0 Then Return fi
         fi *= Math.PI / 180.0        ' passo in radianti
         fi = Math.Atan(Math.Tan(fi) / Me.m_gfi)
         fi = fi * 180.0 / Math.PI        ' torno in gradi
         Return fi
      End Function
      ''' <summary>
      ''' Cohesion, the two strengths and the unit weight are divided by their factor, e.g. a
      ''' cohesion of 20 with a factor of 1.25 gives 16. Controlla's lower limits keep these
      ''' divisors above zero, since a zero divisor would give an infinite or NaN Double.
      ''' </summary>
      Public Function CoeCorretto(ByVal coe As Double) As Double
         Return coe / Me.m_gc1
      End Function
      Public Function SuCorretto(ByVal su As Double) As Double
         Return su / Me.m_gsu
      End Function
      Public Function QuCorretto(ByVal qu As Double) As Double
         Return qu / Me.m_gqu
      End Function
      Public Function GtCorretto(ByVal gt As Double) As Double
         Return gt / Me.m_ggt
      End Function

      ' ************************************************************
      ' ***  Implementazione dell'interfaccia IErrAutoDiagnosi   ***
      ' ************************************************************

      Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
         Dim aee As New ErrAscoltaEccezione(Nothing, False)
         Return Controlla(aee)
      End Function

      Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
         Dim numerr_prec As Integer = aee.NumeroErrori
         ' The four strength factors must be at least 1.0, so they can only lower strengths. The
         ' unit weight factor only has to be strictly positive, and 0.0 is the bound reported for
         ' it.
         If Me.m_gfi < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato sulla tangente dell'angolo di resistenza al taglio minore di 1.0.", Me.m_gfi, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gc1 < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla coesione efficace minore di 1.0.", Me.m_gc1, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gsu < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza al taglio non drenata minore di 1.0.", Me.m_gsu, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gqu < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza a compressione monoassiale non confinata minore di 1.0.", Me.m_gqu, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_ggt <= 0.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla peso di volume del terreno negativo o nullo.", Me.m_ggt, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         Return aee.NumeroErrori - numerr_prec
      End Function

      ' **********************************************
      ' ***  Implementazione dell'interfaccia ICloneable
      ' **********************************************

      Private Function Dami_Clone() As Object Implements ICloneable.Clone
         Return Clone()
      End Function

      ''' <summary>
      ''' Returns an independent copy made by the copy constructor above.
      ''' </summary>
      Public Function Clone() As FsTerreno
         Return New FsTerreno(Me)
      End Function

      ' ************************************************************
      ' ***  Operatori  ==, !=, Equals, GetHashCode, ...         ***
      ' ************************************************************

      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         ' Compares all five factors exactly, with the same Nothing and type handling as
         ' FsAzioni.Equals.
         If obj Is Nothing Then
            Return False
         End If
         If TypeOf (obj) IsNot FsTerreno Then
            Return False
         End If
         Dim b As FsTerreno = CType(obj, FsTerreno)
         If Me.m_gfi <> b.m_gfi Then
            Return False
         End If
         If Me.m_gc1 <> b.m_gc1 Then
            Return False
         End If
         If Me.m_gsu <> b.m_gsu Then
            Return False
         End If
         If Me.m_gqu <> b.m_gqu Then
            Return False
         End If
         If Me.m_ggt <> b.m_ggt Then
            Return False
         End If
         Return True
      End Function

      Public Shared Operator =(ByVal a As FsTerreno, ByVal b As FsTerreno) As Boolean
         If a Is Nothing Then
            Return b Is Nothing
         End If
         Return a.Equals(b)
      End Operator
      Public Shared Operator <>(ByVal a As FsTerreno, ByVal b As FsTerreno) As Boolean
         Return Not (a = b)
      End Operator

      ' ********************************************************
      ' ***  Implemetazione dell'interfaccia IXmlConvertibile
      ' ********************************************************

      Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
         ' Same layout as FsAzioni: the version first, then one attribute per factor.
         wrt.WriteStartElement("Geo_FsTerreno", ns_uri)
         wrt.WriteAttributeString("versione", ns_uri, "1.0")
         wrt.WriteAttributeString("gfi", ns_uri, XmlConvert.ToString(Me.m_gfi))
         wrt.WriteAttributeString("gc1", ns_uri, XmlConvert.ToString(Me.m_gc1))
         wrt.WriteAttributeString("gsu", ns_uri, XmlConvert.ToString(Me.m_gsu))
         wrt.WriteAttributeString("gqu", ns_uri, XmlConvert.ToString(Me.m_gqu))
         wrt.WriteAttributeString("ggt", ns_uri, XmlConvert.ToString(Me.m_ggt))
         wrt.WriteEndElement()
      End Sub

      ''' <summary>
      ''' Same reading rules as FsAzioni.ConvertiDaXml. The version must be the first attribute and
      ''' equal 1.0, unknown attributes are ignored, and missing ones keep their current values.
      ''' </summary>
      Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
         If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "Geo_FsTerreno" Then
            Throw New ErrXmlConvNomeElementoException("Geo_FsTerreno", rdr.LocalName)
         End If
         If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("Geo_FsTerreno", "versione")
         End If
         If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("Geo_FsTerreno", rdr.Value)
         End If
         Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
               Case "gfi" : Me.m_gfi = XmlConvert.ToDouble(rdr.Value)
               Case "gc1" : Me.m_gc1 = XmlConvert.ToDouble(rdr.Value)
               Case "gsu" : Me.m_gsu = XmlConvert.ToDouble(rdr.Value)
               Case "gqu" : Me.m_gqu = XmlConvert.ToDouble(rdr.Value)
               Case "ggt" : Me.m_ggt = XmlConvert.ToDouble(rdr.Value)
               Case Else : ' IGNORA
            End Select
         Loop
         rdr.Skip()
      End Sub

      Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then Return "Geo_FsTerreno"
         Return ns_prefix & ":" & "Geo_FsTerreno"
      End Function

   End Class

#End Region

#Region "Fattori di sicurezza prove"

   ' *************************************************
   ' ***  Fattori sicurezza sulle Prove            ***
   ' *************************************************

   <Serializable()> _
   Public Class FsProve
      Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

      ''' <summary>
      ''' Three parallel arrays with one entry per pair: a number of tests or surveys, and the
      ''' minimum and mean factors for that number. The arrays must stay the same length. The counts
      ''' must be in ascending order for CalcolaCsi's binary search. The initializers keep the
      ''' arrays non-Nothing.
      ''' </summary>
      Private m_np() As Integer = New Integer() {}
      Private m_ximin() As Double = New Double() {}
      Private m_ximed() As Double = New Double() {}

      Public Shared Function Unitari() As FsProve
         Return New FsProve()
      End Function

      ''' <summary>
      ''' The default set is a single pair with one test and both factors at 1.0. With it,
      ''' CalcolaCsi returns 1.0 for any count.
      ''' </summary>
      Public Sub New()
         Me.m_np = New Integer() {1}
         Me.m_ximin = New Double() {1.0}
         Me.m_ximed = New Double() {1.0}
      End Sub

      ''' <summary>
      ''' Allocates nc zero-filled pairs for the caller to fill through N, CsiMin and CsiMed. nc = 0
      ''' gives empty arrays.
      ''' </summary>
      Public Sub New(ByVal nc As Integer)
         Me.m_np = New Integer(0 To nc - 1) {}
         Me.m_ximin = New Double(0 To nc - 1) {}
         Me.m_ximed = New Double(0 To nc - 1) {}
      End Sub

      ''' <summary>
      ''' Copies element by element into new arrays, so the copy shares no array with fs. Each array
      ''' takes the length of its own source array.
      ''' </summary>
      Public Sub New(ByVal fs As FsProve)
         Me.m_np = New Integer(0 To fs.m_np.Length - 1) {}
         Dim i As Integer
         For i = 0 To Me.m_np.Length - 1
            Me.m_np(i) = fs.m_np(i)
         Next i
         Me.m_ximin = New Double(0 To fs.m_ximin.Length - 1) {}
         For i = 0 To Me.m_ximin.Length - 1
            Me.m_ximin(i) = fs.m_ximin(i)
         Next i
         Me.m_ximed = New Double(0 To fs.m_ximed.Length - 1) {}
         For i = 0 To Me.m_ximed.Length - 1
            Me.m_ximed(i) = fs.m_ximed(i)
         Next i
      End Sub

      ''' <summary>
      ''' Setting a different count replaces each array whose length differs with a new zero-filled
      ''' one, so the existing pairs are lost, not kept. Setting the current count changes nothing.
      ''' </summary>
      Public Property NumeroCoppie() As Integer
         Get
            Return Me.m_np.Length
         End Get
         Set(ByVal value As Integer)
            If Me.m_np.Length <> value Then Me.m_np = New Integer(0 To value - 1) {}
            If Me.m_ximin.Length <> value Then Me.m_ximin = New Double(0 To value - 1) {}
            If Me.m_ximed.Length <> value Then Me.m_ximed = New Double(0 To value - 1) {}
         End Set
      End Property

      ''' <summary>
      ''' Default indexed property: obj(i) reads or writes the test count of pair i. Indices run
      ''' from 0 to NumeroCoppie - 1, and outside that range the array access throws.
      ''' </summary>
      Default Public Property N(ByVal i As Integer) As Integer
         Get
            Return Me.m_np(i)
         End Get
         Set(ByVal value As Integer)
            Me.m_np(i) = value
         End Set
      End Property

      Public Property CsiMin(ByVal i As Integer) As Double
         Get
            Return Me.m_ximin(i)
         End Get
         Set(ByVal value As Double)
            Me.m_ximin(i) = value
         End Set
      End Property

      Public Property CsiMed(ByVal i As Integer) As Double
         Get
            Return Me.m_ximed(i)
         End Get
         Set(ByVal value As Double)
            Me.m_ximed(i) = value
         End Set
      End Property

      ' gestione

      Public Sub AggiungiCoppia()
         ' With no pairs, the new pair is (1, 1.0, 1.0). Otherwise the last count is doubled and
         ' its factors are repeated, e.g. a last pair (4, 1.5, 1.3) adds (8, 1.5, 1.3). This keeps
         ' the counts ascending as long as the last count is positive.
         If Me.m_np.Length <= 0 Then
            AggiungiCoppia(1, 1.0, 1.0)
         Else
            AggiungiCoppia(2 * Me.m_np(m_np.Length - 1), Me.m_ximin(m_np.Length - 1), Me.m_ximed(m_np.Length - 1))
         End If
      End Sub

      ''' <summary>
      ''' Appends at the end without sorting, so the count passed must be greater than the last one
      ''' to keep the order CalcolaCsi relies on. The arrays are rebuilt one element longer and the
      ''' old values are copied across.
      ''' </summary>
      Public Sub AggiungiCoppia(ByVal np As Integer, ByVal ximin As Double, ByVal ximed As Double)
         Dim nnp() As Integer = New Integer(0 To Me.m_np.Length) {}
         Dim nxmin() As Double = New Double(0 To Me.m_np.Length) {}
         Dim nxmed() As Double = New Double(0 To Me.m_np.Length) {}
         Dim i As Integer
         For i = 0 To nnp.Length - 2
            nnp(i) = Me.m_np(i)
            nxmin(i) = Me.m_ximin(i)
            nxmed(i) = Me.m_ximed(i)
         Next
         nnp(nnp.Length - 1) = np
         nxmin(nxmin.Length - 1) = ximin
         nxmed(nxmed.Length - 1) = ximed
         Me.m_np = nnp
         Me.m_ximin = nxmin
         Me.m_ximed = nxmed
      End Sub

      ''' <summary>
      ''' Removes pair ic by copying the pairs before and after it into arrays one element shorter.
      ''' With one pair or none, the table is simply emptied, whatever ic is.
      ''' </summary>
      Public Sub EliminaCoppia(ByVal ic As Integer)
         If Me.m_np.Length <= 1 Then
            Svuota()
            Return
         End If
         Dim nnp(0 To Me.m_np.Length - 2) As Integer
         Dim nxmin(0 To Me.m_np.Length - 2) As Double
         Dim nxmed(0 To Me.m_np.Length - 2) As Double
         Dim i As Integer
         For i = 0 To ic - 1
            nnp(i) = Me.m_np(i)
            nxmin(i) = Me.m_ximin(i)
            nxmed(i) = Me.m_ximed(i)
         Next
         ' Pairs after ic move down one place to close the gap.
         For i = ic + 1 To Me.m_np.Length - 1
            nnp(i - 1) = Me.m_np(i)
            nxmin(i - 1) = Me.m_ximin(i)
            nxmed(i - 1) = Me.m_ximed(i)
         Next
         Me.m_np = nnp
         Me.m_ximin = nxmin
         Me.m_ximed = nxmed
      End Sub

      ''' <summary>
      ''' Leaves three empty arrays rather than Nothing, so Length checks elsewhere keep working.
      ''' After this, CalcolaCsi returns 1.0 and Controlla reports the empty table.
      ''' </summary>
      Public Sub Svuota()
         Me.m_np = New Integer() {}
         Me.m_ximin = New Double() {}
         Me.m_ximed = New Double() {}
      End Sub

      ' calcolo

      Public Sub CalcolaCsi(ByVal np As Integer, ByRef csimin As Double, ByRef csimed As Double)
         ' Both factors start at 1.0, so an empty table yields neutral factors.
         csimin = 1.0
         csimed = 1.0
         If Me.m_np.Length <= 0 Then Return
         ' The counts are searched as a sorted array. A non-negative result is treated as an exact
         ' match. A negative one is treated as the bitwise complement of the position of the first
         ' larger count.
         Dim idx As Integer = Sda.VetRicercaBinaria(Me.m_np, np)
         If idx >= 0 Then
            csimin = Me.m_ximin(idx)
            csimed = Me.m_ximed(idx)
         Else
            ' Without an exact match, the factors of the nearest smaller count are used, clamped
            ' to the table ends. With counts {1, 3, 5}: a query of 4 gives position 2 and uses
            ' pair 1 (count 3); a query of 0 gives position 0 and uses the first pair; a query of
            ' 7 gives position 3 and uses the last pair.
            idx = Not idx
            If idx = 0 Then       ' la prima maggiore - uso fs = primo
               csimin = Me.m_ximin(0)
               csimed = Me.m_ximed(0)
            ElseIf idx > Me.m_np.Length - 1 Then ' l'ultima minore - uso fs = ultimo
               csimin = Me.m_ximin(Me.m_ximin.Length - 1)
               csimed = Me.m_ximed(Me.m_ximed.Length - 1)
            Else                      ' uso fs = minore
               csimin = Me.m_ximin(idx - 1)
               csimed = Me.m_ximed(idx - 1)
            End If
         End If
      End Sub

      ' ************************************************************
      ' ***  Implementazione dell'interfaccia IErrAutoDiagnosi   ***
      ' ************************************************************

      Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
         Dim aee As New ErrAscoltaEccezione(Nothing, False)
         Return Controlla(aee)
      End Function

      Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
         ' An empty table is reported first. The ordering loop then exits at the first step that
         ' does not increase, so it adds at most one error. Equal neighbouring counts also count
         ' as out of order.
         Dim numerr_prec As Integer = aee.NumeroErrori
         If Me.m_np.Length <= 0 Then
            aee.Errore("Non sono specificati i coefficienti di sicurezza per il numero di prove o sondaggi.", Err.LivelloErrore.Normale)
         End If
         Dim i As Integer
         For i = 0 To Me.m_np.Length - 2
            If Me.m_np(i) >= Me.m_np(i + 1) Then
               aee.Errore("Il numero di prove o sondaggi non è specificato in ordine crescente.", Err.LivelloErrore.Normale)
               Exit For
            End If
         Next i
         ' Every factor below 1.0 is reported on its own, so one call can add several errors.
         For i = 0 To Me.m_ximin.Length - 1
            If Me.m_ximin(i) < 1.0 Then
               aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza per prove o indagini sul terreno minore di 1.0.", Me.m_ximin(i), 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            End If
         Next i
         For i = 0 To Me.m_ximed.Length - 1
            If Me.m_ximed(i) < 1.0 Then
               aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza per prove o indagini sul terreno minore di 1.0.", Me.m_ximed(i), 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            End If
         Next i
         Return aee.NumeroErrori - numerr_prec
      End Function

      ' **********************************************
      ' ***  Implementazione dell'interfaccia ICloneable
      ' **********************************************

      Private Function Dami_Clone() As Object Implements ICloneable.Clone
         Return Clone()
      End Function

      Public Function Clone() As FsProve
         Return New FsProve(Me)
      End Function

      ' ************************************************************
      ' ***  Operatori  ==, !=, Equals, GetHashCode, ...         ***
      ' ************************************************************

      Public Overrides Function Equals(ByVal obj As Object) As Boolean
         If obj Is Nothing Then
            Return False
         End If
         If TypeOf (obj) IsNot FsProve Then
            Return False
         End If
         ' Compares the three arrays by length and then element by element with exact values.
         ' Separate arrays with the same contents therefore compare equal.
         Dim b As FsProve = CType(obj, FsProve)
         ' Array numeri prove
         If Me.m_np.Length <> b.m_np.Length Then
            Return False
         End If
         Dim i As Integer
         For i = 0 To m_np.Length - 1
            If Me.m_np(i) <> b.m_np(i) Then
               Return False
            End If
         Next
         ' Array Xi minimi
         If Me.m_ximin.Length <> b.m_ximin.Length Then
            Return False
         End If
         For i = 0 To m_ximin.Length - 1
            If Me.m_ximin(i) <> b.m_ximin(i) Then
               Return False
            End If
         Next
         ' Array Xi medi
         If Me.m_ximed.Length <> b.m_ximed.Length Then
            Return False
         End If
         For i = 0 To m_ximed.Length - 1
            If Me.m_ximed(i) <> b.m_ximed(i) Then
               Return False
            End If
         Next
         Return True
      End Function

      Public Shared Operator =(ByVal a As FsProve, ByVal b As FsProve) As Boolean
         If a Is Nothing Then
            Return b Is Nothing
         End If
         Return a.Equals(b)
      End Operator
      Public Shared Operator <>(ByVal a As FsProve, ByVal b As FsProve) As Boolean
         Return Not (a = b)
      End Operator

      ' ********************************************************
      ' ***  Implemetazione dell'interfaccia IXmlConvertibile
      ' ********************************************************

      Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
         ' Writes the version attribute, then the three arrays as child elements in the order
         ' counts, minimum factors, mean factors, which ConvertiDaXml relies on.
         wrt.WriteStartElement("Geo_FsProve", ns_uri)
         wrt.WriteAttributeString("versione", ns_uri, "1.0")
         XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, Me.m_np)
         XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, Me.m_ximin)
         XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, Me.m_ximed)
         wrt.WriteEndElement()
      End Sub

      Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
         If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "Geo_FsProve" Then
            Throw New ErrXmlConvNomeElementoException("Geo_FsProve", rdr.LocalName)
         End If
         If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("Geo_FsProve", "versione")
         End If
         If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("Geo_FsProve", rdr.Value)
         End If
         ' Returns from the version attribute to the element and records its depth. Any node at
         ' that depth or shallower marks the end of this element's content.
         rdr.MoveToElement()
         Dim prof As Integer = rdr.Depth
         ' If the element has no child nodes, the arrays keep their previous contents.
         rdr.Read() ' mi sposto al primo figlio
         If rdr.Depth <= prof Then Return ' non ci sono figli
         Do
            ' cerco un elemento figlio che sia un array
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= prof Then Return ' non ci sono altri figli
            Loop
            ' Children are taken by position, not by name. The first element child becomes the
            ' counts, the second the minimum factors and the third the mean factors. If the
            ' element ends early, the arrays not yet reached keep their old values.
            Me.m_np = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= prof Then Return
            Loop
            Me.m_ximin = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
               rdr.Read()
               If rdr.Depth <= prof Then Return
            Loop
            Me.m_ximed = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
         Loop While False
         ' Called with the recorded depth after the third array is read, to move the reader out of
         ' this element.
         XmlConv.XmlEsciDaElemento(rdr, prof)
      End Sub

      Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
         If String.IsNullOrEmpty(ns_prefix) Then Return "Geo_FsProve"
         Return ns_prefix & ":" & "Geo_FsProve"
      End Function

   End Class

#End Region

#Region "Fattori di sicurezza equilibri e idraulici"

   ' *************************************************
   ' ***  Fattori sicurezza equilibri e idraulici  ***
   ' *************************************************

   <Serializable()> _
   Partial Public Class FsEquIdr
      Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

      ''' <summary>
      ''' Factors for the equilibrium (overturning), excavation-bottom uplift and piping checks, as
      ''' the Controlla messages describe them.
      ''' </summary>
      Private m_gre As Double
      Private m_gru As Double
      Private m_grh As Double

      ''' <summary>
      ''' Unitari returns the set with all three factors at 1.0, built by the default constructor.
      ''' </summary>
      Public Shared Function Unitari() As FsEquIdr
         Return New FsEquIdr()
      End Function

      Public Sub New()
         Me.m_gre = 1.0
         Me.m_gru = 1.0
         Me.m_grh = 1.0
      End Sub

      ''' <summary>
      ''' Copies the three factors from fs, which must not be Nothing.
      ''' </summary>
      Public Sub New(ByVal fs As FsEquIdr)
         Me.m_gre = fs.m_gre
         Me.m_gru = fs.m_gru
         Me.m_grh = fs.m_grh
      End Sub

#Region "proprieta"

      Public Property GammaRequ() As Double
         Get
            Return Me.m_gre
         End Get
         Set(ByVal value As Double)
            Me.m_gre = value
         End Set
      End Property

      Public Property GammaRupl() As Double
         Get
            Return Me.m_gru
         End Get
         Set(ByVal value As Double)
            Me.m_gru = value
         End Set
      End Property

      Public Property GammaRhyd() As Double
         Get
            Return Me.m_grh
         End Get
         Set(ByVal value As Double)
            Me.m_grh = value
         End Set
      End Property

#End Region

#Region "intefaccia IErrAutoDiagnosi"

      Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
         Dim aee As New ErrAscoltaEccezione(Nothing, False)
         Return Controlla(aee)
      End Function

      Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
         Dim numerr_prec As Integer = aee.NumeroErrori
         ' Each factor below 1.0 is reported separately, so up to three errors can be added. The
         ' count comes from the listener difference, as in the other classes.
         If Me.m_gre < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla verifica di equilibrio (ribaltamento) minore di 1.0.", Me.m_gre, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_gru < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla verifica di sollevamento fondo scavo minore di 1.0.", Me.m_gru, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         If Me.m_grh < 1.0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla verifica a sifonamento minore di 1.0.", Me.m_grh, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
         End If
         Return aee.NumeroErrori - numerr_prec
      End Function

#End Region

#Region "intefaccia ICloneable"

      ''' <summary>
      ''' Routes the untyped ICloneable.Clone to the class's typed Clone.
      ''' </summary>
      Private Function Dami_Clone() As Object Implements ICloneable.Clone
         Return Clone()
      End Function

#End Region

   End Class

#End Region

End Module
