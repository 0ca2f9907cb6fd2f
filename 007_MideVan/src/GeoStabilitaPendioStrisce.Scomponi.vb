Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    Partial Public NotInheritable Class DatiCaricoDistribuito

        '' Replaces the distributed load by equivalent point loads. The load line is cut into
        '' pieces no longer than m_ps; each piece gives one point load at its midpoint, equal to
        '' the intensity there times the piece length (the resultant of a linearly varying
        '' load over the piece). A load of zero length gives no point loads.
        Private Function Scomponi() As G2dVettApp()
            Dim l As Double = Lunghezza()
            If Not (l > 0) Then Return New G2dVettApp() {}
            Dim n As Integer = Math.Max(1, CInt(Math.Ceiling(l / m_ps)))
            Dim dl As Double = l / n
            Dim ris(n - 1) As G2dVettApp
            For i As Integer = 0 To n - 1
                Dim f As G2dVettApp = Forza((i + 0.5) / n)
                ris(i) = New G2dVettApp(f.Punto, dl * f.Vettore)
            Next
            Return ris
        End Function

    End Class

End Class
