' Holds a named paragraph style made of a name, an alignment and its own text style, and makes it
' comparable, copyable and storable as XML. Equality checks all three fields, but ordering uses
' only the name, ignoring case. ConvertiInXml writes a RelStilePar element whose attributes come
' first, with the nested text style element inside it. ConvertiDaXml expects the reader on that
' element, with versione as the first attribute. It loads the attributes, gives the first child
' element to the text style, and then calls XmlConv.XmlEsciDaElemento with the parent depth.
Imports System.Collections.Generic
Imports System.Xml

''' ---------------------------------------------------------------------------------------
''' <summary>
'''   Specifica lo stile di un quadro di tipo testo in un quadro di report.
''' </summary>
''' <remarks></remarks>
''' ---------------------------------------------------------------------------------------
Public NotInheritable Class RelStilePar
  Implements ICloneable
  Implements IComparable
  Implements IComparable(Of RelStilePar)
  Implements IXmlConvertibile

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Tipi di allineamento e giustificazione testo.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  <Serializable()> _
  Public Enum RelAllTesto
    ''' <summary>
    ''' The numbers are written to XML and read back with XmlConvert.ToInt32, so renumbering a
    ''' member changes how stored styles load.
    ''' </summary>
    Sinistra = -1
    Centro = 0
    Destra = 1
    Giustificato = 2
  End Enum

  Private m_nome As String = String.Empty
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Nome dello stile.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Nome() As String
    Get
      Return m_nome
    End Get
    Set(ByVal value As String)
      m_nome = value
    End Set
  End Property

  ''' <summary>
  ''' Giustificato (2) is the default, so Predefinito and any element without an al attribute give a
  ''' justified paragraph.
  ''' </summary>
  Private m_al As RelStilePar.RelAllTesto = RelStilePar.RelAllTesto.Giustificato
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Allineamento e giustificazione paragrafo.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property Allineamento() As RelStilePar.RelAllTesto
    Get
      Return m_al
    End Get
    Set(ByVal value As RelStilePar.RelAllTesto)
      m_al = value
    End Set
  End Property

  ''' <summary>
  ''' Each new instance starts with its own text style, but the setter stores the reference it is
  ''' given, so two styles can end up sharing one text style.
  ''' </summary>
  Private m_st As New RelStileTes()
  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Stile del testo usato per il paragrafo.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Property StileTesto() As RelStileTes
    Get
      Return m_st
    End Get
    Set(ByVal value As RelStileTes)
      m_st = value
    End Set
  End Property

  Public Class ConfrontaPerNomeStringa
    Implements Util.IFixedComparer(Of RelStilePar)
    Private m_nome As String
    Public Sub New(ByVal nome As String)
      m_nome = nome
    End Sub
    ''' <summary>
    ''' Compares the fixed name against v's name, ignoring case, so "titolo" against a style named
    ''' "Titolo" gives 0. A Nothing style counts as smaller than any name (-1); a Nothing name
    ''' against a real style gives 1.
    ''' </summary>
    Public Function Compare(ByVal v As RelStilePar) As Integer Implements Util.IFixedComparer(Of RelStilePar).Compare
      If m_nome Is Nothing AndAlso v Is Nothing Then
        Return 0
      End If
      If v Is Nothing Then
        Return -1
      End If
      If m_nome Is Nothing Then
        Return 1
      End If
      Return (String.Compare(m_nome, v.Nome, True))
    End Function
  End Class

  ''' ---------------------------------------------------------------------------------------
  ''' <summary>
  '''   Restituisce le impostazioni predefinite per lo stile paragrafo.
  ''' </summary>
  ''' <remarks></remarks>
  ''' ---------------------------------------------------------------------------------------
  Public Shared ReadOnly Property Predefinito() As RelStilePar
    Get
      Return New RelStilePar()
    End Get
  End Property

  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  Public Function Clone() As RelStilePar
    Dim loc_par As RelStilePar = DirectCast(Me.MemberwiseClone, RelStilePar)
    ' MemberwiseClone copies only the reference to the text style, so it is replaced with its own
    ' clone; edits to the copy's text style then do not reach the original.
    loc_par.m_st = m_st.Clone()
    Return loc_par
  End Function

  Public Overrides Function [Equals](ByVal obj As Object) As Boolean
    If obj Is Nothing Then
      Return False
    End If
    If Not TypeOf obj Is RelStilePar Then
      Return False
    End If
    Dim loc_oth As RelStilePar = DirectCast(obj, RelStilePar)
    ' The VB string operator treats Nothing and an empty string as equal here, so those two names
    ' do not make the styles differ.
    If m_nome <> loc_oth.m_nome Then
      Return False
    End If
    ' Object.Equals returns True when both text styles are Nothing and False when only one is;
    ' otherwise it calls RelStileTes.Equals.
    If Not Object.Equals(m_st, loc_oth.m_st) Then
      Return False
    End If
    If m_al <> loc_oth.m_al Then
      Return False
    End If
    Return True
  End Function

  Public Shared Operator =(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    ' When a is Nothing the result is True only if b is also Nothing.
    If a Is Nothing Then
      Return b Is Nothing
    End If
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    Return Not (a = b)
  End Operator

  Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    ' DirectCast throws if obj is another type; a Nothing obj reaches CompareTo and gives 1.
    Dim loc_oth As RelStilePar = DirectCast(obj, RelStilePar)
    Return CompareTo(loc_oth)
  End Function

  Public Function CompareTo(ByVal other As RelStilePar) As Integer Implements IComparable(Of RelStilePar).CompareTo
    If other Is Nothing Then
      Return 1
    End If
    ' Alignment and text style are ignored here, so two styles with names "Base" and "BASE"
    ' compare as 0 even when Equals is False.
    Return (String.Compare(m_nome, other.m_nome, True))
  End Function

  Public Shared Operator <(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    Return Gen.OperatoreMinore(Of RelStilePar)(a, b)
  End Operator

  Public Shared Operator >(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    Return Gen.OperatoreMaggiore(Of RelStilePar)(a, b)
  End Operator

  Public Shared Operator <=(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    Return Gen.OperatoreMinoreUguale(Of RelStilePar)(a, b)
  End Operator

  Public Shared Operator >=(ByVal a As RelStilePar, ByVal b As RelStilePar) As Boolean
    Return Gen.OperatoreMaggioreUguale(Of RelStilePar)(a, b)
  End Operator

  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("RelStilePar", ns_uri)
    ' Attributi
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' The attribute order matters: ConvertiDaXml rejects the element unless versione is its first
    ' attribute.
    wrt.WriteAttributeString("nome", ns_uri, m_nome)
    wrt.WriteAttributeString("al", ns_uri, XmlConvert.ToString(m_al))
    ' Elementi
    m_st.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "RelStilePar" Then
      Throw New ErrXmlConvNomeElementoException("RelStilePar", rdr.LocalName)
    End If
    ' Attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      ' The check looks only at the first attribute, so a versione attribute placed later still
      ' raises this error.
      Throw New ErrXmlConvAttributoMancanteException("RelStilePar", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("RelStilePar", rdr.Value)
    End If
    ' Unknown attributes are skipped, and a missing nome or al keeps the value the object already
    ' had.
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "nome"
          m_nome = rdr.Value
        Case "al"
          ' A value that is not an integer makes ToInt32 throw before the field changes.
          m_al = CType(XmlConvert.ToInt32(rdr.Value), RelAllTesto)
      End Select
    Loop
    ' Elementi
    rdr.MoveToElement()
    ' L'elemento RelStileTes non svuota il reader
    Dim loc_prof As Integer = rdr.Depth
    ' Moves to the first node after the start tag; a self-closing element at depth 2 leads to a
    ' node at depth 2 or less, so the text style is left unchanged.
    rdr.Read()
    If rdr.Depth <= loc_prof Then
      Exit Sub
    End If
    Do
      ' Whitespace and comments before the child are passed over; only the first child element is
      ' handed to the text style.
      If rdr.NodeType = XmlNodeType.Element Then
        m_st.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, loc_prof)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > loc_prof

  End Sub

  Public Class ConfrontaPerNome
    Implements IComparer
    Implements IComparer(Of RelStilePar)

    Private Function IComparer_Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
      Dim loc_ra As RelStilePar = DirectCast(a, RelStilePar)
      Dim loc_rb As RelStilePar = DirectCast(b, RelStilePar)
      Return (Me.Compare(loc_ra, loc_rb))
    End Function

    Public Function Compare(ByVal a As RelStilePar, ByVal b As RelStilePar) As Integer Implements IComparer(Of RelStilePar).Compare
      ' Two Nothing values are equal and a Nothing a comes first. A Nothing b goes through
      ' CompareTo, which returns 1, so Nothing always sorts before real styles.
      If a Is Nothing AndAlso b Is Nothing Then
        Return 0
      End If
      If a Is Nothing Then
        Return -1
      End If
      Return (a.CompareTo(b))
    End Function

  End Class
End Class
