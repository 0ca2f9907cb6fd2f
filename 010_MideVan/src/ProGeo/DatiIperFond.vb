' Records which kind of source a datum comes from, as an OrigineDati value, together with the
' identifiers that each kind uses, and provides deep copy, value equality and an XML round trip
' over those fields. OriDwDescFile picks which identifiers to pass to EstPLeggi3D according to the
' origin, so the origin and its matching identifier are meant to be set together. ConvertiInXml
' writes the 2.0 layout: attributes followed by a child integer array. ConvertiDaXml reads that
' layout and the older 1.0 one, which has no array, and fields absent from the XML keep their
' previous values.
Imports System.Xml
Imports MideVan.ProGeo


Namespace ProGeo

''' <summary>
''' Every field takes part in copying, equality and XML, so a new field must be added to the copy
''' constructor, Equals, ConvertiInXml and ConvertiDaXml together.
''' </summary>
<Serializable>
Public NotInheritable Class DatiIperFond
   Implements ICloneable
   Implements IXmlConvertibile

   ''' <summary>
   ''' The numeric values are what the "ori" attribute stores, so renumbering a member changes how
   ''' existing XML is read back.
   ''' </summary>
   <Serializable>
   Public Enum OrigineDati As Integer
      Nessuna = 0
      NodoPrinera = 1
      TravataPrinera = 2
      MacroguscioPrinera = 3
      GusciPrinera = 4
   End Enum

   '--- Variabili membro  ---
   Private m_ori As OrigineDati
   '--- Dati da viewer Prinera: Nodo
   Private m_dwn_nnod As Integer
   '--- Dati da viewer Prinera: Travata
   Private m_dwt_idtr As Integer
   ''' <summary>
   ''' Used only together with m_dwt_idtr, both for the beam description and in equality.
   ''' </summary>
   Private m_dwt_detr As String
   '--- Dati da viewer Prinera: Macroguscio
   Private m_dwm_idmg As Integer
   '--- Dati da viewer Prinera: Guscio
   Private m_dwg_idgu() As Integer = New Integer() {}

   ''' <summary>
   ''' -1 marks an identifier as unset; m_dwg_idgu is not reset here and keeps the empty array from
   ''' its initializer.
   ''' </summary>
   Public Sub New()
      m_ori = DatiIperFond.OrigineDati.Nessuna
      m_dwn_nnod = -1
      m_dwt_idtr = -1
      m_dwt_detr = String.Empty
      m_dwm_idmg = -1
   End Sub

   Public Sub New(ByVal d As DatiIperFond)
      m_ori = d.m_ori
      m_dwn_nnod = d.m_dwn_nnod
      m_dwt_idtr = d.m_dwt_idtr
      m_dwt_detr = d.m_dwt_detr
      m_dwm_idmg = d.m_dwm_idmg
      ' For an empty source array the upper bound is -1, which gives an empty array, so the loop
      ' copies nothing.
      ReDim m_dwg_idgu(d.m_dwg_idgu.Length - 1)
      For i As Integer = 0 To m_dwg_idgu.Length - 1
         ' Copying element by element keeps the clone from sharing the array with the source.
         m_dwg_idgu(i) = d.m_dwg_idgu(i)
      Next
   End Sub

   Public Property Origine() As OrigineDati
      Get
         Return m_ori
      End Get
      Set (ByVal value As OrigineDati)
         m_ori = value
      End Set
   End Property

   Public Property OriDWNodoNome() As Integer
      Get
         Return m_dwn_nnod
      End Get
      Set (ByVal value As Integer)
         m_dwn_nnod = value
      End Set
   End Property

   Public Property OriDWTravataId() As Integer
      Get
         Return m_dwt_idtr
      End Get
      Set (ByVal value As Integer)
         m_dwt_idtr = value
      End Set
   End Property

   Public Property OriDWTravataDesc() As String
      Get
         Return m_dwt_detr
      End Get
      Set (ByVal value As String)
         m_dwt_detr = value
      End Set
   End Property

   Public Property OriDWMacroguscioId() As Integer
      Get
         Return m_dwm_idmg
      End Get
      Set (ByVal value As Integer)
         m_dwm_idmg = value
      End Set
   End Property

   ''' <summary>
   ''' The array reference itself is returned and stored, so a caller's edits change this object. It
   ''' must not be Nothing, because the copy constructor and Equals read its Length.
   ''' </summary>
   Public Property OriDWGusciId() As Integer()
      Get
         Return m_dwg_idgu
      End Get
      Set (ByVal value As Integer())
         m_dwg_idgu = value
      End Set
   End Property

   ''' <summary>
   ''' GusciPrinera and Nessuna have no description and return String.Empty.
   ''' </summary>
   Public Function OriDwDescFile() As String
      ' Each origin kind reads only its own field, so a datum whose origin and identifier disagree
      ' gets a description for the wrong element.
      Select Case m_ori
         Case DatiIperFond.OrigineDati.NodoPrinera
            Return EstPLeggi3D.AltelinDescrizioneNodo(m_dwn_nnod)
         Case DatiIperFond.OrigineDati.TravataPrinera
            ' Beams are the only kind that also pass the stored description string.
            Return EstPLeggi3D.AltelinDescrizioneTravata(m_dwt_idtr, m_dwt_detr)
         Case DatiIperFond.OrigineDati.MacroguscioPrinera
            Return EstPLeggi3D.AltelinDescrizioneMacroguscio(m_dwm_idmg)
         Case Else
            Return String.Empty
      End Select
   End Function


   ''' <summary>
   ''' Private explicit implementation, so the public Clone can return the typed DatiIperFond.
   ''' </summary>
   Private Function CloneObj() As Object Implements ICloneable.Clone
      Return Me.Clone()
   End Function

   Public Function Clone() As DatiIperFond
      Return New DatiIperFond (Me)
   End Function

   Public Overrides Function Equals (ByVal obj As Object) As Boolean
      If obj Is Nothing Then
         Return False
      End If
      If TypeOf obj Is DatiIperFond Then
         Dim y As DatiIperFond
         y = CType(obj,DatiIperFond)
         If m_ori <> y.m_ori Then
            Return False
         End If
         If m_dwn_nnod <> y.m_dwn_nnod Then
            Return False
         End If
         If m_dwt_idtr <> y.m_dwt_idtr Then
            Return False
         End If
         If m_dwt_detr <> y.m_dwt_detr Then
            Return False
         End If
         If m_dwm_idmg <> y.m_dwm_idmg Then
            Return False
         End If
         If m_dwg_idgu.Length <> y.m_dwg_idgu.Length Then
            Return False
         End If
         ' The arrays are compared position by position, so the same identifiers in a different
         ' order count as unequal.
         For i As Integer = 0 To m_dwg_idgu.Length - 1
            If m_dwg_idgu(i) <> y.m_dwg_idgu(i) Then
               Return False
            End If
         Next

         Return True
      Else
         Return False
      End If
   End Function

   Public Overloads Shared Operator = (ByVal a As DatiIperFond, ByVal b As DatiIperFond) As Boolean
      ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
      If a Is Nothing Then
         Return b Is Nothing
      Else
         Return a.Equals(b)
      End If
   End Operator

   Public Overloads Shared Operator <> (ByVal a As DatiIperFond, ByVal b As DatiIperFond) As Boolean
      Return Not (a = b)
   End Operator


   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement("DatiIperFond", ns_uri)
      ' This version must stay one of the values that ConvertiDaXml accepts.
      wrt.WriteAttributeString("versione", ns_uri, "2.0")
      wrt.WriteAttributeString("ori", ns_uri, XmlConvert.ToString(CInt(m_ori)))
      wrt.WriteAttributeString("dwn_nnod", ns_uri, XmlConvert.ToString(m_dwn_nnod))
      wrt.WriteAttributeString("dwt_idtr", ns_uri, XmlConvert.ToString(m_dwt_idtr))
      wrt.WriteAttributeString("dwt_detr", ns_uri, m_dwt_detr)
      wrt.WriteAttributeString("dwm_idmg", ns_uri, XmlConvert.ToString(m_dwm_idmg))

      ' The array goes in a child element after all attributes, which is where ConvertiDaXml looks
      ' for it when the version is above 1.0.
      XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_dwg_idgu)

      wrt.WriteEndElement()
   End Sub

   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
      Dim versione As Double
      Dim a_name As String
      Dim d As Integer

      ' The reader must already be positioned on the start tag of this element.
      If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "DatiIperFond" Then
         Throw New ErrXmlConvNomeElementoException("DatiIperFond", rdr.LocalName)
      End If


      ' "versione" has to be the first attribute, as ConvertiInXml writes it. If it appears later,
      ' this still throws.
      If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("DatiIperFond", "versione")
      End If

      ' The check compares text before parsing, so "2" or "2.00" is rejected even though it would
      ' parse to a valid number.
      If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then
         Throw New ErrXmlConvVersioneException("DatiIperFond", rdr.Value)
      End If
      versione = XmlConvert.ToDouble(rdr.Value)

      ' Unknown attributes are ignored, and any attribute that is missing leaves its field
      ' unchanged.
      While rdr.MoveToNextAttribute()
         a_name = rdr.LocalName
         If a_name = "ori" Then
            m_ori = CType(XmlConvert.ToInt32(rdr.Value), DatiIperFond.OrigineDati)
         ElseIf a_name = "dwn_nnod" Then
            m_dwn_nnod = XmlConvert.ToInt32(rdr.Value)
         ElseIf a_name = "dwt_idtr" Then
            m_dwt_idtr = XmlConvert.ToInt32(rdr.Value)
         ElseIf a_name = "dwt_detr" Then
            m_dwt_detr = rdr.Value
         ElseIf a_name = "dwm_idmg" Then
            m_dwm_idmg = XmlConvert.ToInt32(rdr.Value)
         End If
      End While


      If versione > 1.0 Then
         ' The reader leaves the attributes and records the element depth d. If the next node is
         ' not deeper, the element has no children and the array is left unchanged.
         rdr.MoveToElement()
         d = rdr.Depth
         rdr.Read()
         If rdr.Depth > d Then
            While (True)
               ' Whitespace or text nodes are skipped until the first child element is found. Only
               ' that first child is read as the array.
               If rdr.NodeType = XmlNodeType.Element Then
                  m_dwg_idgu = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
                  XmlConv.XmlEsciDaElemento(rdr, d)
                  Exit While
               Else
                  rdr.Read()
               End If
               If Not (rdr.Depth > d) Then Exit While
            End While
         End If
      Else
         ' Version 1.0 has no array, so Skip moves past the whole element and m_dwg_idgu keeps its
         ' current value.
         rdr.Skip()
      End If

   End Sub

   ''' <summary>
   ''' For example, "pg" gives "pg:DatiIperFond", while Nothing or an empty prefix gives the bare
   ''' name.
   ''' </summary>
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "DatiIperFond"
      Else
         Return ns_prefix & ":DatiIperFond"
      End If
   End Function

End Class

End Namespace
