Option Strict On
Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoMuroSpintaCuneo

    ''' <summary>
    ''' Point pc where the horizontal line at height y meets the wall profile, and index ic of
    ''' the segment it lies on: the first segment, from the top vertex on, whose height range
    ''' holds y within prec. A horizontal segment at height y gives its first vertex. When the
    ''' line misses the profile, ic is -1 and pc is left as it is.
    ''' </summary>
    Friend Shared Sub IntersecaProfiloMuroConRettaOrizzontale(ByVal prf_mur As G2dPolilinea, ByVal y As Double, _
                                                               ByRef pc As G2dPunto, ByRef ic As Integer, ByVal prec As Double)
        ic = -1
        If prf_mur Is Nothing Then Exit Sub
        For i As Integer = 0 To prf_mur.NumVertici - 2
            Dim a As G2dPunto = prf_mur.Vertice(i)
            Dim b As G2dPunto = prf_mur.Vertice(i + 1)
            Dim ymin As Double = Math.Min(a.y, b.y)
            Dim ymax As Double = Math.Max(a.y, b.y)
            If y < ymin - prec OrElse y > ymax + prec Then Continue For
            If Math.Abs(b.y - a.y) <= prec Then
                pc = a
            Else
                Dim t As Double = (y - a.y) / (b.y - a.y)
                t = Math.Max(0.0, Math.Min(1.0, t))
                pc = New G2dPunto(a.x + t * (b.x - a.x), y)
            End If
            ic = i
            Exit Sub
        Next
    End Sub

    Partial Public NotInheritable Class DatiForzePressioni

        ''' <summary>
        ''' Stores the sampled heights qy (top down, never increasing) with the thrust resultant
        ''' lf acting on the wall above each of them, and derives the pressure at each height as
        ''' the rate of change of the resultant with depth, divided by the width prof of the
        ''' calculation strip. Each point uses the mean of the backward and forward differences
        ''' with its neighbours; where a neighbour has the same height (a jump, e.g. at a detached
        ''' segment) only the other side is used, and a point with neither gets zero.
        ''' </summary>
        Private Sub CalcolaPressioni(ByVal qy As List(Of Double), ByVal lf As List(Of G2dVettore), ByVal prof As Double)
            Dim n As Integer = Math.Min(qy.Count, lf.Count)
            ReDim m_lqy(n - 1)
            ReDim m_lfo(n - 1)
            ReDim m_lpr(n - 1)
            Const eps As Double = 0.000000001
            For i As Integer = 0 To n - 1
                m_lqy(i) = qy(i)
                m_lfo(i) = lf(i)
                Dim su As Double = 0, sv As Double = 0
                Dim nd As Integer = 0
                If i > 0 AndAlso Math.Abs(qy(i - 1) - qy(i)) > eps Then
                    Dim dz As Double = qy(i - 1) - qy(i)
                    su += (lf(i).u - lf(i - 1).u) / dz
                    sv += (lf(i).v - lf(i - 1).v) / dz
                    nd += 1
                End If
                If i < n - 1 AndAlso Math.Abs(qy(i) - qy(i + 1)) > eps Then
                    Dim dz As Double = qy(i) - qy(i + 1)
                    su += (lf(i + 1).u - lf(i).u) / dz
                    sv += (lf(i + 1).v - lf(i).v) / dz
                    nd += 1
                End If
                If nd > 0 Then
                    su /= nd : sv /= nd
                End If
                If prof > 0 Then
                    su /= prof : sv /= prof
                End If
                m_lpr(i) = New G2dVettore(su, sv)
            Next
        End Sub

    End Class

End Class
