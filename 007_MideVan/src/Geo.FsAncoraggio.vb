Imports System.Math
Imports System.Xml

Partial Public Module Geo

#Region "FsPalo"

  ''' <summary>
  ''' Classe che rappresenta un insieme di fattori di sicurezza per il calcolo di un palo.
  ''' </summary>
  Partial Public Class FsPalo
    Implements System.ICloneable, IXmlConvertibile, IErrAutoDiagnosi
#Region "Campi"


#End Region

#Region "IXmlConvertibile"


    ''' <summary>
    ''' The element name and the versione attribute are checked before any field changes, so a
    ''' rejected element leaves the object as it was.
    ''' </summary>
    Public Sub ConvertiDaXml(rdr As System.XML.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "Geo_FsPalo" Then Throw New ErrXmlConvNomeElementoException("Geo_FsPalo", rdr.LocalName)
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("Geo_FsPalo", "versione")
      ' The text is matched literally, so "3" or "3.00" is rejected even though it parses to the
      ' same number.
      If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" Then Throw New ErrXmlConvVersioneException("Geo_FsPalo", rdr.Value)
      Dim versione As Double = XmlConvert.ToDouble(rdr.Value)
      ' Version 1.0 has no gtr0 to gtr3 attributes, so these are set to 1.0. The defaults come
      ' before the attribute loop so that any attribute present still overrides them.
      If versione < 2.0 Then
        m_gtr0 = 1.0
        m_gtr1 = 1.0
        m_gtr2 = 1.0
        m_gtr3 = 1.0
      End If
      ' Index 4 exists only from version 3.0. For 1.0 and 2.0 all five families get 1.0 at index
      ' 4.
      If versione < 3.0 Then
        m_gb4 = 1.0
        m_gs4 = 1.0
        m_gt4 = 1.0
        m_gst4 = 1.0
        m_gtr4 = 1.0
      End If

      ' Attributes are matched by local name only. Unknown names are ignored, and a missing
      ' attribute leaves its field with the value it already had.
      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          Case "gb0" : m_gb0 = XmlConvert.ToDouble(rdr.Value)
          Case "gb1" : m_gb1 = XmlConvert.ToDouble(rdr.Value)
          Case "gb2" : m_gb2 = XmlConvert.ToDouble(rdr.Value)
          Case "gb3" : m_gb3 = XmlConvert.ToDouble(rdr.Value)
          Case "gb4" : m_gb4 = XmlConvert.ToDouble(rdr.Value)
          Case "gs0" : m_gs0 = XmlConvert.ToDouble(rdr.Value)
          Case "gs1" : m_gs1 = XmlConvert.ToDouble(rdr.Value)
          Case "gs2" : m_gs2 = XmlConvert.ToDouble(rdr.Value)
          Case "gs3" : m_gs3 = XmlConvert.ToDouble(rdr.Value)
          Case "gs4" : m_gs4 = XmlConvert.ToDouble(rdr.Value)
          Case "gt0" : m_gt0 = XmlConvert.ToDouble(rdr.Value)
          Case "gt1" : m_gt1 = XmlConvert.ToDouble(rdr.Value)
          Case "gt2" : m_gt2 = XmlConvert.ToDouble(rdr.Value)
          Case "gt3" : m_gt3 = XmlConvert.ToDouble(rdr.Value)
          Case "gt4" : m_gt4 = XmlConvert.ToDouble(rdr.Value)
          Case "gst0" : m_gst0 = XmlConvert.ToDouble(rdr.Value)
          Case "gst1" : m_gst1 = XmlConvert.ToDouble(rdr.Value)
          Case "gst2" : m_gst2 = XmlConvert.ToDouble(rdr.Value)
          Case "gst3" : m_gst3 = XmlConvert.ToDouble(rdr.Value)
          Case "gst4" : m_gst4 = XmlConvert.ToDouble(rdr.Value)
          Case "gtr0" : m_gtr0 = XmlConvert.ToDouble(rdr.Value)
          Case "gtr1" : m_gtr1 = XmlConvert.ToDouble(rdr.Value)
          Case "gtr2" : m_gtr2 = XmlConvert.ToDouble(rdr.Value)
          Case "gtr3" : m_gtr3 = XmlConvert.ToDouble(rdr.Value)
          Case "gtr4" : m_gtr4 = XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop
      ' Skip moves past the whole element, including any children.
      rdr.Skip()
    End Sub
    ''' <summary>
    ''' Example: prefix "geo" gives "geo:Geo_FsPalo", while Nothing or empty gives the bare name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "Geo_FsPalo"
      Else
        Return ns_prefix & ":" & "Geo_FsPalo"
      End If
    End Function

#End Region


  End Class

  ''' <summary>
  ''' Classe che rappresenta un insieme di fattori di sicurezza per il calcolo di un ancoraggio.
  ''' </summary>
  <Serializable()> _
  Public Class FsAncoraggio
    Implements System.ICloneable, IXmlConvertibile, IErrAutoDiagnosi
#Region "Campi"

    ''' <summary>
    ''' Coefficiente di sicurezza per gli ancoraggi temporanei.
    ''' </summary>
    Private m_grt As Double
    ''' <summary>
    ''' Coefficiente di sicurezza per gli ancoraggi permanenti.
    ''' </summary>
    Private m_grp As Double

#End Region

#Region "Shared"

    ''' <summary>
    ''' Restituisce un insieme di fattori di sicurezza unitari.
    ''' </summary>
    Public Shared Function Unitari() As FsAncoraggio
      ' Each call returns a new instance, so a caller can change it without affecting other
      ' callers.
      Return New FsAncoraggio()
    End Function

#End Region

#Region "New"

    ''' <summary>
    ''' Crea un oggetto con fattori di sicurezza unitari.
    ''' </summary>
    Public Sub New()
      ' 1.0F is a Single literal, but 1.0 converts to Double exactly, so both factors start at
      ' exactly 1 and pass Controlla.
      m_grt = 1.0F
      m_grp = 1.0F
    End Sub
    ''' <summary>
    '''  Crea un oggetto copiandolo dall'oggetto FsAncoraggio argomento.
    ''' </summary>
    ''' <param name="fs">Oggetto da copiare.</param>
    Public Sub New(ByVal fs As FsAncoraggio)
      ' Throws NullReferenceException when fs is Nothing.
      m_grt = fs.m_grt
      m_grp = fs.m_grp
    End Sub

#End Region

#Region "Proprieta"

    ''' <summary>
    ''' Restituisce o imposta il coefficiente di sicurezza per gli ancoraggi temporanei.
    ''' </summary>
    Public Property GammaRat As Double
      Get
        Return m_grt
      End Get
      Set(value As Double)
        ' Any value is accepted here. Values below 1.0 are reported only by Controlla.
        m_grt = value
      End Set
    End Property
    ''' <summary>
    ''' Restituisce o imposta il coefficiente di sicurezza per gli ancoraggi permanenti.
    ''' </summary>
    Public Property GammaRap As Double
      Get
        Return m_grp
      End Get
      Set(value As Double)
        m_grp = value
      End Set
    End Property

#End Region

#Region "IErrAutoDiagnosi"

    ''' <summary>
    ''' Controllo di validità della classe.
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla

      Dim ascoltatore As New ErrAscoltaEccezione(Nothing, False)
      Return Controlla(ascoltatore)
    End Function
    ''' <summary>
    ''' Controllo di validità della classe.
    ''' </summary>
    ''' <param name="aee">Ascoltatore degli errori.</param>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
      'numerro degli errori iniziali
      Dim nerr As Integer = aee.NumeroErrori

      '"Coefficiente di sicurezza applicato agli ancoraggi temporanei minore di 1.0.", maggiore di 1.0
      If (m_grt < 1.0F) Then
        ' Exactly 1.0 is accepted; only values strictly below it are reported.
        aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato agli ancoraggi temporanei minore di 1.0.", m_grt, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
      End If
      '"Coefficiente di sicurezza applicato agli ancoraggi permanenti minore di 1.0.",maggiore di 1.0
      If (m_grp < 1.0F) Then
        aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato agli ancoraggi permanenti minore di 1.0.", m_grp, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
      End If

      ' Returns only the errors added by this call. Example: with 3 errors already in the listener
      ' and both factors below 1, it returns 2.
      Return aee.NumeroErrori - nerr
    End Function

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' ICloneable.Clone goes through the typed Clone, so both give a copy made by the copy
    ''' constructor.
    ''' </summary>
    Private Function CloneBase() As Object Implements System.ICloneable.Clone
      Return Clone()
    End Function
    Public Function Clone() As FsAncoraggio
      Return New FsAncoraggio(Me)
    End Function

#End Region

#Region "Equals"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is FsAncoraggio) Then Return False
      'confronto
      With DirectCast(obj, FsAncoraggio)
        ' The comparison is exact, so factors that differ only by rounding are not equal.
        If m_grt <> .m_grt Then Return False
        If m_grp <> .m_grp Then Return False
      End With
      Return True
    End Function
    Public Shared Operator =(ByVal a As FsAncoraggio, ByVal b As FsAncoraggio) As Boolean
      ' With this rule Nothing = Nothing is False, and Nothing <> Nothing is True.
      If a Is Nothing Then Return False 'b Is Nothing : falso perchè b potrebbe essere un valore
      Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As FsAncoraggio, ByVal b As FsAncoraggio) As Boolean
      Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    Public Sub ConvertiInXml(wrt As System.XML.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("Geo_FsAncoraggio", ns_uri)
      ' ConvertiDaXml accepts only version 1.0 and needs versione as the first attribute. It must
      ' stay first here, and its value must match what the reader accepts.
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      wrt.WriteAttributeString("grt", ns_uri, XmlConvert.ToString(m_grt))
      wrt.WriteAttributeString("grp", ns_uri, XmlConvert.ToString(m_grp))
      wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(rdr As System.XML.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "Geo_FsAncoraggio" Then Throw New ErrXmlConvNomeElementoException("Geo_FsAncoraggio", rdr.LocalName)
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("Geo_FsAncoraggio", "versione")
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("Geo_FsAncoraggio", rdr.Value)
      Do While rdr.MoveToNextAttribute
        Select Case rdr.LocalName
          ' A missing grt or grp leaves the current value, so a new object keeps 1.0.
          Case "grt" : m_grt = XmlConvert.ToDouble(rdr.Value)
          Case "grp" : m_grp = XmlConvert.ToDouble(rdr.Value)
        End Select
      Loop
      rdr.Skip()
    End Sub
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
        Return "Geo_FsAncoraggio"
      Else
        Return ns_prefix & ":" & "Geo_FsAncoraggio"
      End If
    End Function

#End Region

  End Class

#End Region

End Module
