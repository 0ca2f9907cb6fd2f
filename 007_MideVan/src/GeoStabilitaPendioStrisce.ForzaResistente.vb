Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    '' Index of the first piece of tr crossed by the segment p0-p1, and the crossing point;
    '' -1 when no piece is crossed.
    Private Shared Function PrimoTrattoIntersecato(ByVal tr() As DatiSegmento, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                                   ByRef pint As G2dPunto, ByVal prec As Double) As Integer
        For i As Integer = 0 To tr.Length - 1
            Dim q0 As G2dPunto, q1 As G2dPunto
            Dim n As Integer = G2d.IntersecaSegmenti(tr(i).P0, tr(i).P1, p0, p1, q0, q1, prec)
            If n > 0 Then
                pint = q0
                Return i
            End If
        Next
        Return -1
    End Function

    Partial Public NotInheritable Class DatiSuddivisioneTirante

        ''' <summary>
        ''' When the anchor crosses the segment p0-p1, rf is the force it gives to the slice and
        ''' the result is True. The force is the pull-out resistance of the grouted part beyond
        ''' the crossing (towards P1; the crossed piece counts pro rata), capped by the tensile
        ''' resistance; it acts along the crossed piece, oriented with a non-negative horizontal
        ''' part since the slice methods add it to the resisting sum.
        ''' </summary>
        Friend Function ForzaResistente(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByRef rf As G2dVettore, ByVal prec As Double) As Boolean
            Dim pint As G2dPunto
            Dim i As Integer = PrimoTrattoIntersecato(m_tr, p0, p1, pint, prec)
            If i < 0 Then Return False
            Dim r As Double = 0
            Dim li As Double = m_tr(i).Lunghezza
            If li > prec Then r += m_rs(i) * G2d.DistanzaPuntoPunto(pint, m_tr(i).P1) / li
            For j As Integer = i + 1 To m_tr.Length - 1
                r += m_rs(j)
            Next
            If m_rm > 0 Then r = Math.Min(r, m_rm)
            Dim v As New G2dVettore(m_tr(i).P0, m_tr(i).P1)
            Dim lv As Double = v.Modulo
            If lv <= 0 Then Return False
            Dim s As Double = If(v.u < 0, -1.0, 1.0)
            rf = New G2dVettore(s * r * v.u / lv, s * r * v.v / lv)
            Return True
        End Function

    End Class

    Partial Public NotInheritable Class DatiSuddivisionePalo

        ''' <summary>
        ''' When the pile crosses the segment p0-p1, rf is the horizontal force it gives to the
        ''' slice and the result is True. The force is the lateral (Ito-Matsui) resistance of the
        ''' pieces above the crossing (the crossed piece counts pro rata), capped by the
        ''' structural reaction of the pile when that is positive.
        ''' </summary>
        Friend Function ForzaResistente(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByRef rf As G2dVettore, ByVal prec As Double) As Boolean
            Dim pint As G2dPunto
            Dim i As Integer = PrimoTrattoIntersecato(m_tr, p0, p1, pint, prec)
            If i < 0 Then Return False
            Dim r As Double = 0
            For j As Integer = 0 To i - 1
                r += m_rl(j)
            Next
            Dim li As Double = m_tr(i).Lunghezza
            If li > prec Then r += m_rl(i) * G2d.DistanzaPuntoPunto(m_tr(i).P0, pint) / li
            If m_ea > 0 Then r = Math.Min(r, m_ea)
            rf = New G2dVettore(r, 0)
            Return True
        End Function

    End Class

End Class
