''' <summary>
''' Triangolazione di un poligono che raccoglie gli indici dei vertici, tre per triangolo.
''' </summary>
Public NotInheritable Class G2dTriPolIndici
  Inherits G2dTriangolaPoli

  Private ReadOnly m_ind As New List(Of Int32)

  Protected Overrides Sub Triangolo(ByVal i0 As Integer, ByVal i1 As Integer, ByVal i2 As Integer)
    m_ind.Add(i0)
    m_ind.Add(i1)
    m_ind.Add(i2)
  End Sub

  ''' <summary>Indici dei triangoli trovati, tre per triangolo.</summary>
  Public Function Indici() As Int32()
    Return m_ind.ToArray()
  End Function
End Class
