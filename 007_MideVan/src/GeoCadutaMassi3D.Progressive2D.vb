Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi3D

    Partial Public NotInheritable Class DatiProgressive2D

        ''' <summary>
        ''' Unfolds the trajectory on a vertical plane: point ind is (horizontal distance travelled
        ''' from the release point to the start of event ind, height of that start), and
        ''' Direzione(ind) is the horizontal unit vector from the start of event ind to the start
        ''' of the next one (zero for the last event, or when the two starts share a vertical).
        ''' </summary>
        Friend Sub Calcola(ByVal dtr As DatiTraiettoria, ByVal opz As OpzioniCalcolo)
            Dim n As Integer = dtr.NumeroEventi
            ReDim m_p0(n - 1)
            ReDim m_vt(n - 1)
            Dim s As Double = 0
            For i As Integer = 0 To n - 1
                Dim p As G3dPunto = dtr(i).Punto
                m_p0(i) = New G2dPunto(s, p.z)
                m_vt(i) = G3dVettore.Zero
                If i < n - 1 Then
                    Dim q As G3dPunto = dtr(i + 1).Punto
                    Dim du As Double = q.x - p.x, dv As Double = q.y - p.y
                    Dim dh As Double = Math.Sqrt(du * du + dv * dv)
                    If dh > 0 Then m_vt(i) = New G3dVettore(du / dh, dv / dh, 0)
                    s += dh
                End If
            Next
        End Sub

    End Class

    Partial Public NotInheritable Class DatiAnalisi

        '''<summary>
        ''' Point of the unfolded trajectory itr at time t within event ie: x is the progressive
        ''' (horizontal distance from the release point), y the height. vt is the velocity in the
        ''' same plane (horizontal speed, vertical speed) and et the energy at that instant.
        '''</summary>
        Public Function ProgressivaTraiettoria2D(ByVal itr As Integer, ByVal ie As Integer, ByVal t As Double, ByRef ppr As G2dPunto, _
                                                 ByRef vt As G2dVettore, ByRef et As Double) As Boolean
            ppr = G2dPunto.Zero
            vt = G2dVettore.Zero
            Dim pt As G3dPunto
            Dim v3 As G3dVettore
            If Not PuntoSuTraiettoriaEvento(itr, ie, t, pt, v3, et) Then Return False
            Dim prg As DatiProgressive2D = m_ris_dt.Progressive(itr)
            If ie > prg.NumeroPunti - 1 Then Return False
            Dim p0 As G3dPunto = m_ris_dt(itr)(ie).Punto
            Dim du As Double = pt.x - p0.x, dv As Double = pt.y - p0.y
            Dim dh As Double = Math.Sqrt(du * du + dv * dv)
            ppr = New G2dPunto(prg(ie).x + dh, pt.z)
            vt = New G2dVettore(Math.Sqrt(v3.u * v3.u + v3.v * v3.v), v3.w)
            Return True
        End Function

    End Class

End Class
