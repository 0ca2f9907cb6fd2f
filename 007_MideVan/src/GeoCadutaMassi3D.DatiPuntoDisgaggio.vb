Partial Public NotInheritable Class GeoCadutaMassi3D

  ''' <summary>
  ''' Dati iniziali dei massi di un punto di distacco: densità, diametro e velocità con le loro
  ''' deviazioni standard.
  ''' </summary>
  <Serializable()> Public NotInheritable Class DatiInizialiMasso
    Public Property Densita As Double = 2600.0
    Public Property Diametro As Double = 1.0
    Public Property DevDiametro As Double
    Public Property Velocita As G3dVettore = G3dVettore.Zero
    Public Property DevVelocita As G3dVettore = G3dVettore.Zero
  End Class

  ''' <summary>
  ''' Punto (o segmento da Punto0 a Punto1) da cui si staccano NumeroMassi massi.
  ''' </summary>
  <Serializable()> Public NotInheritable Class DatiPuntoDisgaggio

    Public Sub New()
      Tipo = TipoOrigine.Punto
      Masso = New DatiInizialiMasso
      NumeroMassi = 1
    End Sub

    Public Property Nome As String = String.Empty
    Public Property Tipo As TipoOrigine
    Public Property Punto0 As G3dPunto
    Public Property Punto1 As G3dPunto
    Public Property Masso As DatiInizialiMasso
    Public Property NumeroMassi As Integer

  End Class

End Class
