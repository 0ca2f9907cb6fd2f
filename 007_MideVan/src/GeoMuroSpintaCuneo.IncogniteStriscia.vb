Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoMuroSpintaCuneo

    Partial Public NotInheritable Class DatiForze

        ''' <summary>
        ''' Equilibrium of one strip. The known forces are (htot, wtot) plus the base cohesion
        ''' coe, the water force ufal, the wall adhesion adm and the fixed reactions fxm. The two
        ''' unknowns have given directions: the base reaction frb = rb * (tan_te, 1), inclined by
        ''' the friction angle measured from the vertical, and the equilibrating force
        ''' feq = fe * (1, tan_ga) on the wall side (horizontal when tan_ga is 0). They are chosen
        ''' so that all forces sum to zero:
        '''   rb * tan_te + fe = -H,   rb + fe * tan_ga = -V.
        ''' These are the same conditions from which CorreggiCoesioneStrisciaEqu derives its
        ''' closed-form cohesion limits (feq.u = 0 and frb.v = 0). When the two directions are
        ''' parallel (tan_te * tan_ga = 1) the system is singular: the base then takes the whole
        ''' vertical part and feq closes the horizontal balance.
        ''' </summary>
        Private Shared Sub CalcolaIncogniteStriscia(ByVal tan_te As Double, ByVal tan_ga As Double, ByVal htot As Double, ByVal wtot As Double, _
                                                   ByVal coe As G2dVettore, ByVal ufal As G2dVettore, ByVal adm As G2dVettore, ByVal fxm As G2dVettore, _
                                                   ByRef frb As G2dVettore, ByRef feq As G2dVettore)
            Dim h As Double = htot + coe.u + ufal.u + adm.u + fxm.u
            Dim v As Double = wtot + coe.v + ufal.v + adm.v + fxm.v
            Dim den As Double = 1.0 - tan_te * tan_ga
            Dim rb As Double
            If Math.Abs(den) > 1.0E-12 Then
                rb = (tan_ga * h - v) / den
            Else
                rb = -v
            End If
            Dim fe As Double = -h - rb * tan_te
            frb = New G2dVettore(rb * tan_te, rb)
            feq = New G2dVettore(fe, fe * tan_ga)
        End Sub

    End Class

End Class
