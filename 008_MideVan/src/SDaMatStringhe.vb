Imports System.IO
Imports System.Xml

''' <summary>
''' Matrice di stringhe
''' </summary>
<Serializable()> Public Class SDaMatStringhe
  Inherits SDaTMatrix(Of String)
  Implements ICloneable, IXmlConvertibile, IBinConvertibile

#Region "Creazione e inizializzazione"

  ''' <summary>
  ''' Crea matrice vuota
  ''' </summary>
  Public Sub New()
    MyBase.new()
  End Sub

  ''' <summary>
  ''' Crea matrice con numero dato di righe e colonne
  ''' </summary>
  ''' <param name="nrig">Numero di righe</param>
  ''' <param name="ncol">Numero di colonne</param>
  Public Sub New(ByVal nrig As Integer, ByVal ncol As Integer)
    mybase.New(nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea matrice e copia i valori dalla matrice indicata
  ''' </summary>
  ''' <param name="m">sorgente</param>
  ''' <param name="irig">indice di partenza di m</param>
  ''' <param name="icol">indice di partenza di m</param>
  ''' <param name="nrig">numero di righe</param>
  ''' <param name="ncol">numero di colonne</param>
  Public Sub New(ByVal m As String(,), ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    mybase.New(m, irig, icol, nrig, ncol)
  End Sub

  ''' <summary>
  ''' Crea matrice e copia i valori dalla matrice indicata
  ''' </summary>
  ''' <param name="m">sorgente</param>
  ''' <param name="irig">indice di partenza di m</param>
  ''' <param name="icol">indice di partenza di m</param>
  ''' <param name="nrig">numero di righe</param>
  ''' <param name="ncol">numero di colonne</param>
  Public Sub New(ByVal m As SDaMatStringhe, ByVal irig As Integer, ByVal icol As Integer, ByVal nrig As Integer, ByVal ncol As Integer)
    mybase.new(CType(m, SDaTMatrix(Of String)), irig, icol, nrig, ncol)
  End Sub

#End Region

#Region "Confronto"

  ''' <summary>
  ''' Confronto con un oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Equality requires the same dimensions and the same string in every cell. VB string
    ' comparison treats Nothing and "" as equal, so those two cells match.
    If obj Is Nothing OrElse Not TypeOf obj Is SDaMatStringhe Then Return False
    Dim l As SDaMatStringhe = CType(obj, SDaMatStringhe)
    ' Dimensions are checked first so that the cell loops never index beyond the other matrix.
    If NumRig <> l.NumRig Or NumCol <> l.NumCol Then Return False
    For i As Integer = 0 To NumRig - 1
      For j As Integer = 0 To NumCol - 1
        If Me(i, j) <> l(i, j) Then Return False
      Next
    Next
    Return True
  End Function

  ''' <summary>
  ''' Confronto
  ''' </summary>
  Public Overloads Shared Operator =(ByVal a As SDaMatStringhe, ByVal b As SDaMatStringhe) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  ''' <summary>
  ''' Confronto
  ''' </summary>
  Public Overloads Shared Operator <>(ByVal a As SDaMatStringhe, ByVal b As SDaMatStringhe) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "Copia"

  ''' <summary>Copia</summary>
  Protected Overridable Function CloneMe() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
  ''' <summary>Copia</summary>
  Public Shadows Function Clone() As SDaMatStringhe
    ' The copy covers every cell, starting from (0, 0), through the copy constructor.
    Return New SDaMatStringhe(Me, 0, 0, NumRig, NumCol)
  End Function

#End Region

#Region "Input/output binario"

  ''' <summary>
  ''' Converte in stream binario
  ''' </summary>
  Public Overridable Sub ConvertiInBin(ByVal wrt As BinaryWriter) Implements IBinConvertibile.ConvertiInBin
    ' Versione (short); NumRig,NumCol(int); dati 
    wrt.Write(CShort(1))
    ' Binary layout: an Int16 version of 1, then Int32 rows, then Int32 columns, then rows ×
    ' columns strings in row-major order. A 2 × 3 matrix writes a 10-byte header followed by 6
    ' strings.
    wrt.Write(NumRig)
    wrt.Write(NumCol)
    For i As Integer = 0 To NumRig - 1
      For j As Integer = 0 To NumCol - 1
        wrt.Write(Me(i, j) & "")
      Next
    Next
  End Sub

  ''' <summary>
  ''' Converte da stream binario
  ''' </summary>
  Public Overridable Sub ConvertiDaBin(ByVal rdr As BinaryReader) Implements IBinConvertibile.ConvertiDaBin
    Dim nrig, ncol As Integer
    ' The read order must mirror ConvertiInBin exactly. Any version other than 1 throws before
    ' the matrix is touched.
    Dim v As Short = rdr.ReadInt16
    If v <> 1 Then Throw New ErrBinConvVersioneException(v)
    nrig = rdr.ReadInt32
    ncol = rdr.ReadInt32
    ' The matrix takes the stored dimensions before any cell is read. Cells are then filled row
    ' by row.
    Imposta(nrig, ncol)
    For i As Integer = 0 To nrig - 1
      For j As Integer = 0 To ncol - 1
        Me(i, j) = rdr.ReadString
      Next
    Next
  End Sub

#End Region

#Region "Input/output XML"

  ''' <summary>
  ''' Converte in documento XML
  ''' </summary>
  Public Overridable Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("SDaMatStringhe", ns_uri)               ' <SDaMatStringhe> 
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("n", ns_uri, XmlConvert.ToString(NumRig))
    wrt.WriteAttributeString("m", ns_uri, XmlConvert.ToString(NumCol))
    For i As Integer = 0 To NumRig - 1
      For j As Integer = 0 To NumCol - 1
        ' Each cell becomes one attribute named from its position. For example, cell (1, 2) is
        ' written as "v_1_2". EncodeName escapes characters that are not valid in XML names, and
        ' DecodeName reverses this when reading.
        wrt.WriteAttributeString(String.Format("v_{0}_{1}", i, j), ns_uri, XmlConvert.EncodeName(Me(i, j)))
      Next
    Next
    wrt.WriteEndElement()                                          ' </SDaMatStringhe>
  End Sub

  ''' <summary>
  ''' Converte da documento XML
  ''' </summary>
  ''' <param name="rdr">reader posizionato sulla dichiarazione dell'oggetto</param>
  Public Overridable Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    Dim nrig, ncol, i, j As Integer
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "SDaMatStringhe" Then Throw New ErrXmlConvNomeElementoException("SDaMatStringhe", rdr.LocalName)  ' <SDaMatStringhe ... >
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("SDaMatStringhe", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SDaMatStringhe", rdr.Value)
    ' The order is fixed: versione, then n (rows), then m (columns). Unlike the selection
    ' reader, names are not matched in any order.
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then Throw New ErrXmlConvAttributoMancanteException("SDaMatStringhe", "n")
    nrig = XmlConvert.ToInt32(rdr.Value)
    If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "m" Then Throw New ErrXmlConvAttributoMancanteException("SDaMatStringhe", "m")
    ncol = XmlConvert.ToInt32(rdr.Value)
    ' The matrix is resized to n × m before the cell attributes are read.
    Imposta(nrig, ncol)
    For i = 0 To nrig - 1
      For j = 0 To ncol - 1
        ' Cell attributes must follow in row-major order: v_0_0, v_0_1, … v_1_0, and so on. Any
        ' gap or reordering throws the missing-attribute exception for the expected name.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> String.Format("v_{0}_{1}", i, j) Then Throw New ErrXmlConvAttributoMancanteException("SDaMatStringhe", String.Format("v_{0}_{1}", i, j))
        Me(i, j) = XmlConvert.DecodeName(rdr.Value)
      Next
    Next
    ' The reader is on the last attribute. Skip moves past the whole SDaMatStringhe element.
    rdr.Skip()    ' </SDaMatStringhe>
  End Sub

  ''' <summary>
  ''' Nome elemento xml
  ''' </summary>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' A Nothing or empty prefix gives the bare element name. Otherwise the result is
    ' "prefix:SDaMatStringhe".
    If String.IsNullOrEmpty(ns_prefix) Then Return "SDaMatStringhe"
    Return ns_prefix + ":SDaMatStringhe"
  End Function

#End Region


End Class
