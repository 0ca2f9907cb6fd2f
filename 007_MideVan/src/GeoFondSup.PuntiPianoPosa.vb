Partial Public Module GeoFondSup

    ''' <summary>
    ''' Vertici del piano di posa rettangolare di semilati hx (lungo x) e hy (lungo y) centrato in c,
    ''' ruotato dell'angolo ang (gradi) attorno all'asse asse passante per c. I vertici sono
    ''' restituiti in senso antiorario visti dall'alto: (-hx,-hy), (hx,-hy), (hx,hy), (-hx,hy).
    ''' </summary>
    Public Function PuntiPianoPosa(ByVal c As G3dPunto, ByVal hx As Double, ByVal hy As Double, ByVal asse As G2d.AsseCartesiano, ByVal ang As Double) As G3dPunto()
        Dim a As Double = ang * Math.PI / 180.0
        Dim ca As Double = Math.Cos(a), sa As Double = Math.Sin(a)
        Dim loc(,) As Double = {{-hx, -hy}, {hx, -hy}, {hx, hy}, {-hx, hy}}
        Dim res(3) As G3dPunto
        For i As Integer = 0 To 3
            Dim x As Double = loc(i, 0), y As Double = loc(i, 1), z As Double = 0.0
            Select Case asse
                Case G2d.AsseCartesiano.AsseX
                    ' Rotazione attorno a x: y e z ruotano.
                    Dim y1 As Double = y * ca - z * sa
                    z = y * sa + z * ca
                    y = y1
                Case G2d.AsseCartesiano.AsseY
                    ' Rotazione attorno a y: z e x ruotano.
                    Dim x1 As Double = x * ca + z * sa
                    z = -x * sa + z * ca
                    x = x1
                Case G2d.AsseCartesiano.AsseZ
                    Dim x1 As Double = x * ca - y * sa
                    y = x * sa + y * ca
                    x = x1
            End Select
            res(i) = New G3dPunto(c.x + x, c.y + y, c.z + z)
        Next
        Return res
    End Function

End Module
