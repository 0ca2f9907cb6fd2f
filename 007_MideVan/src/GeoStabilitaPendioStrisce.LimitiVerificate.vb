Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    Partial Public NotInheritable Class DatiSuperfici

        ''' <summary>
        ''' Rectangle lim that holds the lower half of every trial circle: each centre of the
        ''' grid with every radius RaggioIniziale + k * IncrementoRaggi (k = 0 to NumeroPassi),
        ''' and every free circular surface. Its x range is clipped to XMin and XMax where those
        ''' constraints are enabled. False, with lim left as it is, when there is no surface with a
        ''' positive radius.
        ''' </summary>
        Public Function LimitiVerificate(ByRef lim As G2dRett) As Boolean
            Dim trov As Boolean = False
            Dim x0 As Double, x1 As Double, y0 As Double, y1 As Double
            Dim aggiungi = Sub(c As G2dPunto, r As Double)
                               If Not (r > 0) Then Return
                               If Not trov Then
                                   x0 = c.x - r : x1 = c.x + r : y0 = c.y - r : y1 = c.y
                                   trov = True
                               Else
                                   x0 = Math.Min(x0, c.x - r) : x1 = Math.Max(x1, c.x + r)
                                   y0 = Math.Min(y0, c.y - r) : y1 = Math.Max(y1, c.y)
                               End If
                           End Sub
            For i As Integer = 0 To m_mc.NumeroCentri - 1
                For k As Integer = 0 To m_mc.NumeroSuperfici - 1
                    aggiungi(m_mc(i), m_mc.RaggioIniziale + k * m_mc.IncrementoRaggi)
                Next
            Next
            For i As Integer = 0 To m_sl.NumeroSupCircolari - 1
                aggiungi(m_sl(i), m_sl.RaggioSupCircolare(i))
            Next
            If Not trov Then Return False
            If m_vs.UsaXMin Then x0 = Math.Max(x0, m_vs.XMin)
            If m_vs.UsaXMax Then x1 = Math.Min(x1, m_vs.XMax)
            If x1 < x0 Then Return False
            lim = New G2dRett(x0, y0, x1, y1)
            Return True
        End Function

    End Class

End Class
