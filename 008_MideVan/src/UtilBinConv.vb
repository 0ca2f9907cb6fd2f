' Saves and loads collections of IBinConvertibile items in one binary layout: an Int16 version
' (always 1), an Int32 count, then each item's own encoding. Both readers throw
' ErrBinConvVersioneException on any other version; one adds new instances to a given collection,
' the other returns an array of structures.
Imports System.IO

Public Module UtilBinConv

  Public Sub BinTCollectionSalva(Of T As IBinConvertibile)(wrt As BinaryWriter, v As ICollection(Of T))

    wrt.Write(CShort(1))   'versione 1
    wrt.Write(v.Count)
    For Each i In v
      i.ConvertiInBin(wrt)
    Next

  End Sub

  Public Function BinTCollectionLeggi(Of T As {IBinConvertibile, New})(rdr As BinaryReader, v As ICollection(Of T)) As Integer

    Dim ver = rdr.ReadInt16
    If ver <> 1 Then Throw New ErrBinConvVersioneException(ver)

    Dim l = rdr.ReadInt32
    For i = 0 To l - 1
      Dim x = New T
      x.ConvertiDaBin(rdr)
      v.Add(x)
    Next
    ' Returns the count read from the stream, which is not the collection's total size if it
    ' already held items.
    Return l

  End Function

  Public Function BinTCollectionLeggi(Of T As {Structure, IBinConvertibile})(rdr As BinaryReader) As T()

    Dim ver = rdr.ReadInt16
    If ver <> 1 Then Throw New ErrBinConvVersioneException(ver)

    Dim l = rdr.ReadInt32
    If l < 0 Then Throw New InvalidDataException()
    Dim a As New List(Of T)
    For i = 0 To l - 1
      ' Each item starts as the default structure and is filled in place through the local
      ' variable before being added.
      Dim x As T = Nothing
      x.ConvertiDaBin(rdr)
      a.Add(x)
    Next
    Return a.ToArray()

  End Function

End Module
