''' <summary>
''' Triangolazione di un poligono semplice per taglio delle orecchie: ogni triangolo trovato è
''' passato a Triangolo con gli indici dei vertici del poligono.
''' </summary>
Public MustInherit Class G2dTriangolaPoli

  ''' <summary>Riceve un triangolo (indici dei vertici del poligono) nello stesso verso del poligono.</summary>
  Protected MustOverride Sub Triangolo(ByVal i0 As Integer, ByVal i1 As Integer, ByVal i2 As Integer)

  ''' <summary>
  ''' Suddivide il poligono in NumVertici - 2 triangoli. Vertici allineati sono saltati; un poligono
  ''' che si interseca, per cui non si trova più alcuna orecchia, solleva un'eccezione.
  ''' </summary>
  Public Sub Suddividi(ByVal pg As G2dPoligono)
    Dim n As Integer = pg.NumVertici
    Dim rim As New List(Of Integer)(n)
    For i As Integer = 0 To n - 1
      rim.Add(i)
    Next
    ' The walk needs counter-clockwise order, so a clockwise polygon is walked backwards.
    Dim a2 As Double = 0.0
    For i As Integer = 0 To n - 1
      Dim p As G2dPunto = pg.Vertice(i), q As G2dPunto = pg.Vertice((i + 1) Mod n)
      a2 += p.x * q.y - q.x * p.y
    Next
    If a2 < 0.0 Then rim.Reverse()
    Dim eps As Double = 1.0E-12 * Math.Max(Math.Abs(a2), 1.0E-300)
    While rim.Count > 3
      Dim tagliato As Boolean = False
      Dim allineato As Integer = -1
      For k As Integer = 0 To rim.Count - 1
        Dim ia As Integer = rim((k + rim.Count - 1) Mod rim.Count), ib As Integer = rim(k), ic As Integer = rim((k + 1) Mod rim.Count)
        Dim c As Double = G2d.AreaTriangolo2(pg.Vertice(ia), pg.Vertice(ib), pg.Vertice(ic))
        If Math.Abs(c) <= eps Then
          If allineato < 0 Then allineato = k
          Continue For
        End If
        If c < 0.0 Then Continue For
        Dim vuoto As Boolean = True
        For Each j As Integer In rim
          If j = ia OrElse j = ib OrElse j = ic Then Continue For
          If Interno(pg.Vertice(j), pg.Vertice(ia), pg.Vertice(ib), pg.Vertice(ic)) Then vuoto = False : Exit For
        Next
        If vuoto Then
          Triangolo(ia, ib, ic)
          rim.RemoveAt(k)
          tagliato = True
          Exit For
        End If
      Next
      If Not tagliato Then
        If allineato < 0 Then Throw New InvalidOperationException("Poligono non triangolabile.")
        rim.RemoveAt(allineato)
      End If
    End While
    If rim.Count = 3 AndAlso Math.Abs(G2d.AreaTriangolo2(pg.Vertice(rim(0)), pg.Vertice(rim(1)), pg.Vertice(rim(2)))) > eps Then
      Triangolo(rim(0), rim(1), rim(2))
    End If
  End Sub

  Private Shared Function Interno(ByVal p As G2dPunto, ByVal a As G2dPunto, ByVal b As G2dPunto, ByVal c As G2dPunto) As Boolean
    Return G2d.AreaTriangolo2(a, b, p) >= 0.0 AndAlso G2d.AreaTriangolo2(b, c, p) >= 0.0 AndAlso G2d.AreaTriangolo2(c, a, p) >= 0.0
  End Function
End Class
