''' <summary>
''' Keeps an ordered set of rectangular faces and can rebuild it from a raw face list, trimmed to a
''' top height and with overlapping neighbours removed or cut. Copies are deep, cloning each face,
''' and equality compares the faces pairwise in order. The set converts to and from XML as one
''' element with a version attribute of 1.0 that wraps the face collection.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupPareteRettangolare
   Implements ICloneable, IXmlConvertibile
   Private m_fr() As G3dFacciaRett = {}

   Public Sub New()
   End Sub
   ''' <summary>
   ''' Stores the caller's array itself, so later changes to that array show through this instance.
   ''' </summary>
   Friend Sub New(ByVal fr() As G3dFacciaRett)
      m_fr = fr
   End Sub
   ''' <summary>
   ''' Deep copy: the new array has the same length, and each slot holds a clone of the source face.
   ''' </summary>
   Public Sub New(ByVal v As GeoDatiFondSupPareteRettangolare)
      ReDim m_fr(v.m_fr.Length - 1)
      For i As Integer = 0 To v.m_fr.Length - 1
         m_fr(i) = v.m_fr(i).Clone
      Next
   End Sub
   Public ReadOnly Property NumeroFacce() As Integer
      Get
         Return m_fr.Length
      End Get
   End Property
   Default Public Property Faccia(ByVal i As Integer) As G3dFacciaRett
      Get
         Return m_fr(i)
      End Get
      Set(ByVal value As G3dFacciaRett)
         m_fr(i) = value
      End Set
   End Property
   Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone
   End Function
   Public Shadows Function Clone() As GeoDatiFondSupPareteRettangolare
      Return New GeoDatiFondSupPareteRettangolare(Me)
   End Function
   ''' <summary>
   ''' Two sets are equal only when they have the same count and each face equals the face at the
   ''' same index, so the order matters.
   ''' </summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      If obj Is Nothing Then Return False
      If Not (TypeOf obj Is GeoDatiFondSupPareteRettangolare) Then Return False
      Dim v As GeoDatiFondSupPareteRettangolare = CType(obj, GeoDatiFondSupPareteRettangolare)
      If m_fr.Length <> v.m_fr.Length Then Return False
      For i As Integer = 0 To m_fr.Length - 1
         If m_fr(i) <> v.m_fr(i) Then Return False
      Next
      Return True
   End Function
   Public Shared Operator =(ByVal a As GeoDatiFondSupPareteRettangolare, ByVal b As GeoDatiFondSupPareteRettangolare) As Boolean
      ' When a is Nothing the result is True only if b is also Nothing, so <> then
      ' returns False for two empty references.
      If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
      Return a.Equals(b)
   End Operator
   Public Shared Operator <>(ByVal a As GeoDatiFondSupPareteRettangolare, ByVal b As GeoDatiFondSupPareteRettangolare) As Boolean
      Return Not (a = b)
   End Operator

   ''' <summary>
   ''' An empty or Nothing input leaves the set empty. Otherwise the first loop keeps only faces
   ''' below zsup, and the second loop resolves overlaps between consecutive faces.
   ''' </summary>
   Public Sub Imposta(ByVal fr() As G3dFacciaRett, ByVal zsup As Double, ByVal prec As Double)
      If fr Is Nothing OrElse fr.Length <= 0 Then
         m_fr = New G3dFacciaRett() {}
         Exit Sub
      End If
      Dim l As New List(Of G3dFacciaRett)
      For i As Integer = 0 To fr.Length - 1
         ' For example, with zsup 3, a face spanning z 4 to 6 is skipped, a face spanning 0 to 2
         ' is kept whole, and a face spanning 0 to 5 is replaced by the first piece of its cut at
         ' z 3.
         Dim z2 As Double = fr(i).ZMin()
         If z2 >= zsup Then Continue For
         Dim z1 As Double = fr(i).ZMax()
         If z1 > zsup Then
            Dim ff() As G3dFacciaRett = fr(i).TagliaPianoXY(zsup, prec)
            If Not ff Is Nothing Then
               l.Add(ff(0))
            End If
         Else
            l.Add(fr(i))
         End If
      Next
      ' j advances only when both faces of a pair are kept. After a removal it stays put, so the
      ' surviving face is compared with its new neighbour.
      Dim j As Integer = 0
      While j < l.Count - 1
         ' The faces are ordered by projecting their centres onto the XY part of the mean of the
         ' two normals.
         Dim vre As G3dVettore = 0.5 * (l(j).VersoreNormale + l(j + 1).VersoreNormale)
         Dim d1 As Double = vre.u * l(j).Centro.x + vre.v * l(j).Centro.y
         Dim d2 As Double = vre.u * l(j + 1).Centro.x + vre.v * l(j + 1).Centro.y
         If d2 < d1 Then ' seconda sotto prima
            Dim z11 As Double = l(j).ZMin
            Dim z21 As Double = l(j + 1).ZMin
            Dim z22 As Double = l(j + 1).ZMax
            ' For example, with prec 0.01, first ZMin 2 and second ZMin 1 to ZMax 4: 2-1 exceeds
            ' prec and 2-4 is below -prec, so the second face is cut at z 2.
            If z11 - z21 <= prec Then ' prima sotto seconda entro le tolleranze
               l.RemoveAt(j + 1)
            Else
               If z11 - z22 < -prec Then
                  Dim ff() As G3dFacciaRett = l(j + 1).TagliaPianoXY(z11, prec)
                  If Not ff Is Nothing Then
                     l(j + 1) = ff(0)
                  End If
               End If
               j += 1
            End If
         Else ' seconda sopra prima
            Dim z11 As Double = l(j).ZMin
            Dim z12 As Double = l(j).ZMax
            Dim z22 As Double = l(j + 1).ZMax
            ' Here the second face is removed only if it reaches at least as high as the first.
            ' Otherwise the first face is cut at the second's ZMax, and its second piece is kept.
            If z22 - z12 >= -prec Then ' seconda sopra prima entro le tolleranze
               l.RemoveAt(j)
            Else
               If z22 - z11 > prec Then
                  Dim ff() As G3dFacciaRett = l(j).TagliaPianoXY(z22, prec)
                  If Not ff Is Nothing Then l(j) = ff(1)
               End If
               j += 1
            End If
         End If
      End While
      m_fr = l.ToArray()
   End Sub

   '*** Conversione Xml ***
   Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) _
   Implements IXmlConvertibile.ConvertiInXml
      wrt.WriteStartElement(NomeElementoXml(), ns_uri)
      wrt.WriteAttributeString("versione", ns_uri, "1.0")
      XmlTCollectionSalva(Of G3dFacciaRett)(wrt, ns_uri, m_fr)
      wrt.WriteEndElement()
   End Sub
   Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) _
   Implements IXmlConvertibile.ConvertiDaXml
      If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml() Then
         Throw New ErrXmlConvNomeElementoException(NomeElementoXml, rdr.LocalName)
      End If
      ' Only the first attribute is checked, and it must have the local name versione.
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(), "versione")
      End If
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(), rdr.Value)
      rdr.MoveToElement()
      Dim d As Integer = rdr.Depth
      rdr.Read()
      ' The first child element found is read as the whole face collection. If there is none, m_fr
      ' keeps its previous contents.
      While rdr.Depth > d
         If rdr.NodeType = System.Xml.XmlNodeType.Element Then
            Dim l As New List(Of G3dFacciaRett)
            XmlTCollectionLeggi(Of G3dFacciaRett)(rdr, ns_uri, l)
            m_fr = l.ToArray
            XmlEsciDaElemento(rdr, d)
            Exit Sub
         End If
         rdr.Read()
      End While
   End Sub
   ''' <summary>
   ''' The optional prefix is joined to the name with a colon.
   ''' </summary>
   Public Shared Function NomeElementoXml(Optional ByVal ns_prefix As String = "") As String
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "GeoDatiFondSupPareteRettangolare"
      Else
         Return ns_prefix & ":GeoDatiFondSupPareteRettangolare"
      End If
   End Function

End Class
