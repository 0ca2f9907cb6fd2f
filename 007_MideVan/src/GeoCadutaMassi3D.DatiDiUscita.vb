' Computes what happens to a moving body of given mass and diameter each time its trajectory meets
' the triangulated profile, a barrier, the limits or nothing, and also holds the editable input
' lists for the analysis. CalcolaDatiDiUscita works on the last event in the list in place. It
' picks restitution values from the terrain or barrier (optionally varied by a fixed deviation or
' random draw) and gets the exit velocity from CalcolaVelocitaDiUscita. It then adjusts that
' velocity at shared edges with CorreggiVelocitaDiUscita, classifies the motion with
' CalcolaTipoMoto and finally stores the translational energy. CalcolaSeFerma then decides whether
' and why the run stops, using the restart check and the pit test CalcolaSeBuca. The shared
' routines read only their parameters, never the instance fields.
Partial Public NotInheritable Class GeoCadutaMassi3D


    ''' <summary>
    ''' Terrain parameter sets addressed by integer position. Inserting or deleting entries shifts
    ''' later positions, so any terrain index stored elsewhere then reaches a different set.
    ''' </summary>
    Private m_ter As List(Of GeoCadutaMassi2D.DatiTerreno) = New List(Of GeoCadutaMassi2D.DatiTerreno)
    Private m_bar As List(Of DatiBarriera) = New List(Of DatiBarriera)
    Private m_pud As List(Of DatiPuntoDisgaggio) = New List(Of DatiPuntoDisgaggio)
    Private m_dpr As DatiProfilo = New DatiProfilo
    Private m_opz As OpzioniCalcolo = New OpzioniCalcolo

    ''' <summary>
    ''' A contact slides when the first vector from Fis.MotoScorrimento has length at least
    ''' Precisione, or when the second outweighs the third in length by at least Precisione.
    ''' Otherwise it does not slide.
    ''' </summary>
    Private Shared Function CalcolaSeScorre(ByVal e As DatiEvento, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo) As Boolean
        Dim vs, vr, vt, vn As G3dVettore
        If (e.Tipo = TipoEvento.Profilo) Then
            vn = dg.VersoreTriangolo(e.IndiceA)
        ElseIf (e.Tipo = TipoEvento.Barriera) Then
            ' An inelastic barrier never slides, so it returns before any normal or motion is
            ' computed.
            If (bar(e.IndiceA).Tipologia.Tipo = TipoBarriera.Anelastica) Then
                Return False
            End If
            vn = bar(e.IndiceA).VersoreTriangolo(e.IndiceB)
        End If
        Fis.MotoScorrimento(e.Velocita1, opz.VettoreGn, vn, e.ParamDelta1, vs, vr, vt, opz.Precisione)
        If (vs.Modulo >= opz.Precisione) Then Return True
        If (vr.Modulo - vt.Modulo >= opz.Precisione) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns False as soon as one of the last five events has both speed above VelocitaArresto
    ''' and translational energy above EnergiaArresto. With fewer than five events the loop is
    ''' skipped and the result is True.
    ''' </summary>
    Private Shared Function CalcolaSeImbuto(ByVal de As IList(Of DatiEvento), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo) As Boolean
        If (de.Count >= 5) Then
            For i As Integer = de.Count - 5 To de.Count - 1 Step 1
                If (Not (de(i).Velocita1.Modulo <= opz.VelocitaArresto) AndAlso Not (de(i).EnergiaTr1 <= opz.EnergiaArresto)) Then
                    Return False
                End If
            Next i
        End If
        Return True
    End Function
    ''' <summary>
    ''' With N = BucaNumEventi, three tests must all pass. Each of the last N time gaps is at most
    ''' BucaTMax, each of the last N points lies within BucaDMax of their x,y centroid, and at least
    ''' one step points backwards against the net displacement. For example, N=3 and 10 events: gaps
    ''' 6→7, 7→8, 8→9; centroid of points 7–9; net vector p9−p6.
    ''' </summary>
    Private Shared Function CalcolaSeBuca(ByVal de As IList(Of DatiEvento), ByVal opz As OpzioniCalcolo) As Boolean
        If (opz.BucaNumEventi < 2 OrElse de.Count < opz.BucaNumEventi + 1) Then Return False
        ' Accumulates the sum of the last N points, then divides by N below to get their centroid;
        ' only x and y are used.
        Dim ptm As G2dPunto = G2dPunto.Zero
        For i As Integer = de.Count - opz.BucaNumEventi - 1 To de.Count - 2 Step 1
            Dim dt As Double = de(i + 1).Tempo - de(i).Tempo
            If (dt > opz.BucaTMax) Then Return False
            ptm.x += de(i + 1).Punto.x
            ptm.y += de(i + 1).Punto.y
        Next i
        ptm.x /= opz.BucaNumEventi
        ptm.y /= opz.BucaNumEventi
        For i As Integer = de.Count - opz.BucaNumEventi To de.Count - 1 Step 1
            Dim pt As New G2dPunto(de(i).Punto.x, de(i).Punto.y)
            Dim ds As Double = G2d.DistanzaPuntoPunto(pt, ptm)
            If (ds > opz.BucaDMax) Then Return False
        Next i
        Dim vs, vc As G2dVettore
        Dim bv As Boolean
        ' Net displacement from the event just before the last N to the final event.
        vs = New G2dVettore(de(de.Count - 1).Punto.x - de(de.Count - opz.BucaNumEventi - 1).Punto.x, de(de.Count - 1).Punto.y - de(de.Count - opz.BucaNumEventi - 1).Punto.y)
        bv = False
        For i As Integer = de.Count - opz.BucaNumEventi To de.Count - 1 Step 1
            vc = New G2dVettore(de(i).Punto.x - de(i - 1).Punto.x, de(i).Punto.y - de(i - 1).Punto.y)
            ' A negative dot product means this single step moves against the net displacement,
            ' which is taken as evidence of back-and-forth motion.
            If (vc * vs < 0) Then
                bv = True
                Exit For
            End If
        Next i
        If (bv = False) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Requires a non-empty event list and mutates its last element. CalcolaTipoMoto reads that
    ''' same object from de, so the order velocity → correction → motion type below matters.
    ''' </summary>
    Private Shared Sub CalcolaDatiDiUscita(ByVal dm As DatiMasso, ByVal de As IList(Of DatiEvento), ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo)

        Dim e0 As DatiEvento = Nothing
        If (de.Count > 1) Then e0 = de(de.Count - 2)
        Dim e1 As DatiEvento = de(de.Count - 1)

        'caso di estremo impatto
        If (e1.Tipo = TipoEvento.Nulla AndAlso e0 Is Nothing) Then
            ' A lone event with no contact gets a search for a surface from its point along
            ' Velocita0. When one is found, the event is retyped with point, indices and face
            ' before the branches below read them.
            Dim t As TipoEvento = TipoEvento.Nulla, ii As Integer = -1, ij As Integer = -1, ij0 As Integer = 0
            Dim pt As G3dPunto = e1.Punto
            CalcolaSeRimbalza(e1.Punto, e1.Velocita0, dpr, -1, bar, -1, dg, t, ii, ij, ij0, pt, opz)
            If (t <> TipoEvento.Nulla) Then
                e1.Punto = pt
                e1.Tipo = t
                e1.IndiceA = ii
                e1.IndiceB = ij
                e1.Faccia = ij0
            End If
        End If
        If (e1.Tipo = TipoEvento.Profilo) Then
            Dim kt As Double, kn As Double, sr As Double
            kt = 0 : kn = 0 : sr = 0
            ' Restitution values come from the terrain set referenced by the hit profile triangle.
            CalcolaRtRnTerreno(dm, ter(dpr.Terreno(e1.IndiceA)), kt, kn, sr, opz)
            Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
            dpr.DatiTriangolo(e1.IndiceA, p0, p1, p2)
            ' kt, kn and sr are passed by reference: kn may be scaled down and sr reset to 0
            ' inside. The values stored next are therefore the effective ones.
            e1.Velocita1 = CalcolaVelocitaDiUscita(dm, e1.Velocita0, p0, p1, p2, e1.Faccia, kt, kn, sr, opz)
            e1.ParamRt = kt
            e1.ParamRn = kn
            e1.ParamSr = sr
            ' Runs after Velocita1 is set because the correction reads it from the event.
            e1.Velocita1 = CorreggiVelocitaDiUscita(dm, e1, dpr, dg, opz)
            e1.Moto1 = CalcolaTipoMoto(dm, de, dpr, bar, dg, opz)
            ' Two consecutive sliding events keep the entry velocity unchanged. The coefficients
            ' are recorded as 1, 1 and 0 so that the event shows no loss.
            If (e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Scivolamento AndAlso e1.Moto1 = TipoMoto.Scivolamento) Then
                e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                e1.Velocita1 = e1.Velocita0
            End If
            Dim dd As Double = 0
            ' The delta value uses the same terrain set, with its deviation applied and clamped to
            ' 0..90.
            CalcolaDeltaTerreno(dm, ter(dpr.Terreno(e1.IndiceA)), dd, opz)
            e1.ParamDelta1 = dd
        ElseIf (e1.Tipo = TipoEvento.Barriera) Then
            Dim dsel As Double = 0, dmel As Double = 0, dener As Double = 0
            ' Gets the barrier values scaled for the post zone and the impact height. dmel is used
            ' as the energy the barrier can absorb.
            CalcolaSelMelBarriera(dm, bar(e1.IndiceA), e1.IndiceB, e1.Punto, dsel, dmel)
            ' A body arriving in flight with more translational energy than dmel keeps flying with
            ' its energy reduced by dmel. For example, EnergiaTr0 500 and dmel 200 leave 300 for
            ' VelocitaTraslazionale.
            If (e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Volo AndAlso e1.EnergiaTr0 > dmel) Then 'andato in volo
                e1.Moto1 = TipoMoto.Volo
                e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                e1.ParamDelta1 = 0
                dener = e1.EnergiaTr0 - dmel
                e1.Velocita1 = dm.VelocitaTraslazionale(dener, e1.Velocita0)
            Else
                ' Otherwise the barrier behaves like a bounce surface, with the same steps as the
                ' profile branch but with roughness forced to 0.
                Dim kt As Double = 0, kn As Double = 0
                CalcolaRtRnBarriera(dm, bar(e1.IndiceA), ter, kt, kn, opz)
                Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
                bar(e1.IndiceA).DatiTriangolo(e1.IndiceB, p0, p1, p2)
                e1.Velocita1 = CalcolaVelocitaDiUscita(dm, e1.Velocita0, p0, p1, p2, e1.Faccia, kt, kn, 0, opz)
                e1.ParamRt = kt
                e1.ParamRn = kn
                e1.ParamSr = 0
                e1.Velocita1 = CorreggiVelocitaDiUscita(dm, e1, dpr, dg, opz)
                e1.Moto1 = CalcolaTipoMoto(dm, de, dpr, bar, dg, opz)
                If (e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Scivolamento AndAlso e1.Moto1 = TipoMoto.Scivolamento) Then
                    e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                    e1.Velocita1 = e1.Velocita0
                End If
                Dim dd As Double = 0
                CalcolaDeltaBarriera(dm, bar(e1.IndiceA), ter, dd, opz)
                e1.ParamDelta1 = dd
            End If
        ElseIf (e1.Tipo = TipoEvento.Limiti) Then
            ' Leaving the limits stops the body: zero velocity, so the energy stored below is also
            ' zero.
            e1.Moto1 = TipoMoto.Nullo
            e1.ParamRt = 0 : e1.ParamRn = 0 : e1.ParamSr = 0
            e1.ParamDelta1 = 0
            e1.Velocita1 = G3dVettore.Zero
        Else
            ' No contact: the body keeps flying with its entry velocity, and lossless coefficients
            ' are recorded.
            e1.Moto1 = TipoMoto.Volo
            e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
            e1.ParamDelta1 = 0
            e1.Velocita1 = e1.Velocita0
        End If
        ' Stored from the final Velocita1 in every branch.
        e1.EnergiaTr1 = dm.EnergiaCineticaTraslazionale(e1.Velocita1)
    End Sub
    ''' <summary>
    ''' Each coefficient is the terrain base plus a deviation. Fisso multiplies the mass's
    ''' Deviazione by the terrain spread, Aleatorio multiplies a Gaussian draw by it, and any other
    ''' choice adds nothing. Example: Rt 0.8, DevRt 0.1, Deviazione 1.5 gives 0.95; Deviazione 3
    ''' gives 1.1, clamped to 1.
    ''' </summary>
    Private Shared Sub CalcolaRtRnTerreno(ByVal dm As DatiMasso, ByVal tte As GeoCadutaMassi2D.DatiTerreno, ByRef kt As Double, ByRef kn As Double, ByRef sr As Double, ByVal opz As OpzioniCalcolo)
        kt = tte.Rt
        Dim tmp As Double = 0, dv As Double = 0
        If (opz.ScartoRtTerreno = TipoScarto.Fisso) Then
            dv = dm.Deviazione * tte.DevRt
        ElseIf (opz.ScartoRtTerreno = TipoScarto.Aleatorio) Then
            dv = opz.CasualeGauss() * tte.DevRt
        End If
        ' A NaN deviation is ignored and the base value is kept.
        If (Double.IsNaN(dv) = False) Then
            tmp = kt + dv
            kt = tmp
        End If
        If (kt < 0) Then kt = 0
        If (kt > 1) Then kt = 1
        kn = tte.Rn
        dv = 0 : tmp = 0
        If (opz.ScartoRnTerreno = TipoScarto.Fisso) Then
            dv = dm.Deviazione * tte.DevRn
        ElseIf (opz.ScartoRnTerreno = TipoScarto.Aleatorio) Then
            dv = opz.CasualeGauss() * tte.DevRn
        End If
        If (Double.IsNaN(dv) = False) Then
            tmp = kn + dv
            kn = tmp
        End If
        If (kn < 0) Then kn = 0
        If (kn > 1) Then kn = 1
        sr = tte.Sr
        ' Roughness varies only when positive. Fisso gives 0.5·sr·(1+Deviazione), and any result
        ' outside 0..sr is rejected. Example: sr 0.2 with Deviazione 0 gives 0.1; with Deviazione
        ' 2 it gives 0.3, so sr stays 0.2.
        If (sr > 0 AndAlso opz.ScartoSrTerreno <> TipoScarto.Nullo) Then
            Dim ssr As Double = 0
            If (opz.ScartoSrTerreno = TipoScarto.Fisso) Then
                ssr = 0.5 * sr * (1 + dm.Deviazione)
            ElseIf (opz.ScartoSrTerreno = TipoScarto.Aleatorio) Then
                ssr = opz.CasualeUniforme() * sr
            End If
            If (Double.IsNaN(ssr) = False AndAlso ssr >= 0 AndAlso ssr <= sr) Then sr = ssr
        End If
    End Sub
    ''' <summary>
    ''' Same base-plus-deviation pattern as the restitution values, clamped to 0..90.
    ''' </summary>
    Private Shared Sub CalcolaDeltaTerreno(ByVal dm As DatiMasso, ByVal tte As GeoCadutaMassi2D.DatiTerreno, ByRef delta As Double, ByVal opz As OpzioniCalcolo)
        delta = tte.Delta
        Dim tmp As Double = 0, dv As Double = 0
        If (opz.ScartoDeltaTerreno = TipoScarto.Fisso) Then
            dv = dm.Deviazione * tte.DevDelta
        ElseIf (opz.ScartoDeltaTerreno = TipoScarto.Aleatorio) Then
            dv = opz.CasualeGauss() * tte.DevDelta
        End If
        If (Double.IsNaN(dv) = False) Then
            tmp = delta + dv
            delta = tmp
        End If
        If (delta < 0) Then delta = 0
        If (delta > 90) Then delta = 90
    End Sub
    ''' <summary>
    ''' Terrain barriers use their referenced terrain set, and elastic and inelastic barriers use
    ''' the predefined sets. Any other type is lossless (1, 1). The roughness computed here is
    ''' discarded.
    ''' </summary>
    Private Shared Sub CalcolaRtRnBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), ByRef kt As Double, ByRef kn As Double, ByVal opz As OpzioniCalcolo)
        Dim sr As Double = 0
        If (bar.Tipologia.Tipo = TipoBarriera.Terreno) Then
            CalcolaRtRnTerreno(dm, ter(bar.Tipologia.TipoTerreno), kt, kn, sr, opz)
        ElseIf (bar.Tipologia.Tipo = TipoBarriera.Elastica) Then
            CalcolaRtRnTerreno(dm, GeoCadutaMassi2D.DatiTerreno.Elastico, kt, kn, sr, opz)
        ElseIf (bar.Tipologia.Tipo = TipoBarriera.Anelastica) Then
            CalcolaRtRnTerreno(dm, GeoCadutaMassi2D.DatiTerreno.Anelastico, kt, kn, sr, opz)
        Else
            kt = 1 : kn = 1
        End If
    End Sub
    ''' <summary>
    ''' An inelastic barrier gets an infinite delta; types other than terrain get 0.
    ''' </summary>
    Private Shared Sub CalcolaDeltaBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), ByRef delta As Double, ByVal opz As OpzioniCalcolo)
        If (bar.Tipologia.Tipo = TipoBarriera.Terreno) Then
            CalcolaDeltaTerreno(dm, ter(bar.Tipologia.TipoTerreno), delta, opz)
        ElseIf (bar.Tipologia.Tipo = TipoBarriera.Anelastica) Then
            delta = Double.PositiveInfinity
        Else
            delta = 0
        End If
    End Sub
    ''' <summary>
    ''' Sel and Mel are both scaled by k1·k2. k1 is CoeMon on post zones, else 1. k2 depends on
    ''' where the body's top (impact height plus radius) falls on the barrier height s = hb+db.
    ''' </summary>
    Private Shared Sub CalcolaSelMelBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal itri As Integer, ByVal ptri As G3dPunto, ByRef bsel As Double, ByRef bmel As Double)
        If (bar.Tipologia.Tipo = TipoBarriera.Nullo) Then
            bsel = 0
            bmel = 0
        Else
            bsel = bar.Tipologia.Sel
            bmel = bar.Tipologia.Mel
            Dim k1 As Double = 1
            If (bar.Zona(itri) = ZonaBarriera.Montante OrElse bar.Zona(itri) = ZonaBarriera.MontanteSommita) Then k1 = bar.Tipologia.CoeMon
            Dim k2 As Double = 1, hb As Double, db As Double
            ' Height scaling applies only when ZonaSup is strictly between 0 and 1 and
            ' AltezzaImpatto succeeds.
            If (bar.Tipologia.ZonaSup > 0 AndAlso bar.Tipologia.ZonaSup < 1) Then
                If (bar.AltezzaImpatto(ptri, hb, db)) Then
                    Dim s As Double = db + hb, ss As Double = s * bar.Tipologia.ZonaSup, slm As Double = hb + 0.5 * dm.Diametro
                    ' Between ss = s·ZonaSup and s, k2 falls linearly from 0.75 to 0.25; above s
                    ' it is 0; below ss it stays 1. Example: hb 2, db 1, ZonaSup 0.5, diameter 1
                    ' gives s 3, ss 1.5, slm 2.5, k2 ≈ 0.417.
                    If (slm >= ss AndAlso slm <= s) Then
                        k2 = 0.75 + (-0.5) * (slm - ss) / (s - ss)
                    ElseIf (slm > s) Then
                        k2 = 0
                    End If
                End If
            End If
            bsel *= (k1 * k2)
            bmel *= (k1 * k2)
        End If
    End Sub
    ''' <summary>
    ''' Splits the incoming velocity into a normal component (vin) and a tangential magnitude (vit)
    ''' along the unit direction vi_t. It optionally tilts both directions for roughness, scales
    ''' each component by its coefficient and recombines them. kn and sr are passed by reference and
    ''' may be changed for the caller.
    ''' </summary>
    Private Shared Function CalcolaVelocitaDiUscita(ByVal dm As DatiMasso, ByVal vi As G3dVettore, ByVal p0t As G3dPunto, ByVal p1t As G3dPunto, ByVal p2t As G3dPunto, ByVal ifs As Integer, ByRef kt As Double, ByRef kn As Double, ByRef sr As Double, ByVal opz As OpzioniCalcolo) As G3dVettore
        Dim v01 As New G3dVettore(p0t, p1t), v02 As New G3dVettore(p0t, p2t)
        ' The normal follows the vertex order p0, p1, p2, so ifs chooses which side counts as the
        ' front face.
        Dim vn As G3dVettore = v01.ProdVett(v02) : vn.Versore()
        Dim vin As Double = vi * vn
        Dim vi_t As G3dVettore = vi - vin * vn : vi_t.Versore()
        Dim vit As Double = vi * vi_t
        ' Roughness tilts both axes about vt by a = atan(sr/r). Example: sr 0.1 and diameter 0.4
        ' give r 0.2 and a ≈ 0.464 rad. The rotation sign follows the face and the sign of vit,
        ' and both components are then recomputed.
        If (sr > opz.Precisione AndAlso dm.Diametro > opz.Precisione) Then
            Dim rr As Double = 0.5 * dm.Diametro
            Dim a As Double = Math.Atan(sr / rr)
            Dim vt As G3dVettore = vi_t.ProdVett(vn) : vt.Versore()
            If (ifs > 0 AndAlso vin < 0) Then
                If (vit < 0) Then
                    vi_t.Ruota(-a, vt) : vn.Ruota(-a, vt)
                Else
                    vi_t.Ruota(a, vt) : vn.Ruota(a, vt)
                End If
                vit = (vi * vi_t) : vin = (vi * vn)
            ElseIf (ifs < 0 AndAlso vin > 0) Then
                If (vit < 0) Then
                    vi_t.Ruota(a, vt) : vn.Ruota(a, vt)
                Else
                    vi_t.Ruota(-a, vt) : vn.Ruota(-a, vt)
                End If
                vit = (vi * vi_t) : vin = (vi * vn)
            Else
                ' Roughness applies only when the velocity goes into the chosen face; otherwise it
                ' is reported back as 0.
                sr = 0
            End If
        Else
            sr = 0
        End If
        ' Scales kn by 1/√(1+(vin/C)²), using the normal component after any tilt. Example: vin
        ' −10 and C 10 give a factor ≈ 0.707.
        If (opz.ScalaRnPerV AndAlso opz.ScalaRnPerVCoef > opz.Precisione) Then
            Dim ki As Double = 1 / Math.Sqrt(1 + Math.Pow(vin / opz.ScalaRnPerVCoef, 2))
            kn = kn * ki
        End If
        ' Same form of reduction as above, driven by the body's mass instead of the normal speed.
        If (opz.ScalaRnPerM AndAlso opz.ScalaRnPerMCoef > opz.Precisione) Then
            Dim ma As Double = dm.Massa
            Dim ki As Double = 1 / Math.Sqrt(1 + Math.Pow(ma / opz.ScalaRnPerMCoef, 2))
            kn = kn * ki
        End If
        Dim vrot As Double = 0, vnor As Double = 0
        ' On impact the tangential part is multiplied by kt and the normal part is reversed and
        ' multiplied by kn. Example: vit 5, vin −4, kt 0.8, kn 0.5 give 4 along the tangent and 2
        ' along the normal. Moving away from the face, only the tangential part survives.
        If (ifs = 0 OrElse (ifs > 0 AndAlso vin < 0) OrElse (ifs < 0 AndAlso vin > 0)) Then
            vrot = vit * kt
            vnor = (-vin * kn)
        Else
            vrot = vit
            vnor = 0
        End If
        Return vrot * vi_t + vnor * vn
    End Function
    ''' <summary>
    ''' Applies only to profile hits and checks each of the three neighbours of the hit triangle.
    ''' The first neighbour that the impact point touches, and that the exit velocity would enter,
    ''' gets a corrected direction; the speed is preserved. Otherwise the velocity is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function CorreggiVelocitaDiUscita(ByVal dm As DatiMasso, ByVal e1 As DatiEvento, ByVal dpr As DatiProfilo, ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo) As G3dVettore
        If (e1.Tipo <> TipoEvento.Profilo) Then Return e1.Velocita1
        'aggiustare in caso di triangoli adiacenti
        Dim vn As G3dVettore = dg.VersoreTriangolo(e1.IndiceA)
        For i As Integer = 0 To 2 Step 1
            Dim itri As Integer = -1, lato As Integer = -1
            dpr.DatiAdiacenza(e1.IndiceA, i, itri, lato)
            If (itri >= 0 AndAlso lato >= 0) Then
                Dim ap1 As G3dPunto = Nothing, ap2 As G3dPunto = Nothing, ap3 As G3dPunto = Nothing, apro As G3dPunto = Nothing
                dpr.DatiTriangolo(itri, ap1, ap2, ap3)
                G3d.ProiettaPuntoSuTriangolo(e1.Punto, ap1, ap2, ap3, apro, opz.Precisione)
                Dim dista As Double = G3d.DistanzaPuntoPunto(e1.Punto, apro)
                ' Skips neighbours whose surface the impact point does not lie on, that is, the
                ' point is not on their shared edge.
                If (dista > opz.Precisione) Then Continue For
                Dim vn2 As G3dVettore = dg.VersoreTriangolo(itri)
                Dim vol As Double = e1.Velocita1 * vn2
                Dim vol_p As G3dVettore = e1.Velocita1 - vol * vn2
                Dim msol_p As Double = vol_p.Modulo
                Dim vl As G3dVettore = dpr.VersoreLatoTriangolo(itri, lato)
                ' Edge direction crossed with the neighbour normal, flipped for the back face.
                ' This vector is used to tell whether the velocity heads across into the
                ' neighbour.
                Dim vnn2l As G3dVettore = vl.ProdVett(vn2)
                If (e1.Faccia < 0) Then vnn2l.Inverti()
                If Not ((vol < 0 AndAlso e1.Faccia > 0) OrElse (vol > 0 AndAlso e1.Faccia < 0)) AndAlso (e1.Velocita1 * vnn2l >= opz.Precisione) Then Continue For
                'qua possiamo correggere la velocità
                Dim ang As Double = 0
                If (e1.Faccia > 0) Then ang = G3d.Angolo(vn.Invertito, vn2) Else If (e1.Faccia < 0) Then ang = G3d.Angolo(vn2, vn.Invertito)
                ' Neighbours at an angle of π or more to the reversed own normal are skipped.
                If (ang >= Math.PI) Then Continue For
                ' The replacement points along the bisector of both normals with the normal
                ' magnitude, plus the in-plane magnitude along the edge in the velocity's own
                ' sense. It is then rescaled to the original speed.
                If (vol < 0 AndAlso e1.Faccia > 0) OrElse (vol > 0 AndAlso e1.Faccia < 0) Then
                    Dim vm As Double = e1.Velocita1.Modulo
                    Dim vb As G3dVettore = vn2 + vn
                    vb.Versore()
                    vl.Versore()
                    If (e1.Velocita1 * vl < 0) Then
                        vb = Math.Abs(vol) * vb - Math.Abs(msol_p) * vl
                    Else
                        vb = Math.Abs(vol) * vb + Math.Abs(msol_p) * vl
                    End If
                    vb.Modulo = vm
                    Return vb
                End If
            End If
        Next i
        Return e1.Velocita1
    End Function
    ''' <summary>
    ''' Only profile and barrier events are classified by tests, and the first test that holds
    ''' decides. Exactly zero velocity gives Nullo unless CalcolaSeRiparte allows a restart (then
    ''' Scivolamento). A short time gap or a short distance (ScivolaSmin times diameter) from the
    ''' previous event gives Scivolamento, as does a small local second velocity component;
    ''' otherwise Volo.
    ''' </summary>
    Private Shared Function CalcolaTipoMoto(ByVal dm As DatiMasso, ByVal de As IList(Of DatiEvento), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo) As TipoMoto
        Dim e0 As DatiEvento = Nothing
        If (de.Count > 1) Then e0 = de(de.Count - 2)
        Dim e1 As DatiEvento = de(de.Count - 1)
        If (e1.Tipo = TipoEvento.Profilo OrElse e1.Tipo = TipoEvento.Barriera) Then
            If (e1.Velocita1.u = 0 AndAlso e1.Velocita1.v = 0 AndAlso e1.Velocita1.w = 0) Then
                'se la velocità è nulla, vediamo se si rimette in moto
                If (CalcolaSeRiparte(de, dpr, bar, dg, opz) = False) Then Return TipoMoto.Nullo
                Return TipoMoto.Scivolamento
            End If
            If (e0 IsNot Nothing) Then
                If (opz.ScivolaTmin.HasValue) Then
                    Dim dt As Double = e1.Tempo - e0.Tempo
                    If (dt <= opz.ScivolaTmin.Value) Then Return TipoMoto.Scivolamento
                End If
                If (opz.ScivolaSmin.HasValue) Then
                    Dim ds As Double = G3d.DistanzaPuntoPunto(e1.Punto, e0.Punto)
                    ' Example: ScivolaSmin 0.5 and diameter 2 treat hops of at most 1 as sliding.
                    If (ds <= opz.ScivolaSmin.Value * dm.Diametro) Then Return TipoMoto.Scivolamento
                End If
            End If
            If (opz.ScivolaVmin.HasValue) Then 'verifica della velocità in direzione locale perpendicolare all'inclinazione negativa locale
                Dim vl As G2dVettore = G2dVettore.Zero
                If (e1.Tipo = TipoEvento.Profilo) Then
                    vl = dpr.Locale(e1.IndiceA, e1.Velocita1)
                Else
                    vl = bar(e1.IndiceA).Locale(e1.IndiceB, e1.Velocita1)
                End If
                ' Sliding needs a non-negligible first local component and a second component no
                ' larger than ScivolaVmin.
                If (Math.Abs(vl.u) >= opz.Precisione AndAlso Math.Abs(vl.v) <= opz.ScivolaVmin.Value) Then Return TipoMoto.Scivolamento
            End If
            Return TipoMoto.Volo
        ElseIf (e1.Tipo = TipoEvento.Limiti) Then
            Return TipoMoto.Nullo
        End If
        Return TipoMoto.Volo
    End Function
    ''' <summary>
    ''' The checks run in a fixed order, so an event count or time cap wins over every other reason.
    ''' Low speed or energy stops the run only when no restart is possible. Leaving the limits
    ''' returns before the pit test.
    ''' </summary>
    Private Shared Function CalcolaSeFerma(ByVal de As IList(Of DatiEvento), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo) As TipoArresto
        Dim e1 As DatiEvento = de(de.Count - 1)
        If (de.Count >= opz.MaxEventi) Then Return TipoArresto.EventiMax
        If (e1.Tempo >= opz.MaxTempo) Then Return TipoArresto.TempoMax
        If (e1.Tipo = TipoEvento.Profilo OrElse e1.Tipo = TipoEvento.Barriera) Then
            If (e1.Velocita1.Modulo <= opz.VelocitaArresto) Then
                'se la velocità è minore o uguale alla velocità di arresto vediamo se si può rimettere in moto
                Dim bri As Boolean = CalcolaSeRiparte(de, dpr, bar, dg, opz)
                If (bri = False) Then Return TipoArresto.VelocitaMin
            End If
            If (e1.EnergiaTr1 <= opz.EnergiaArresto) Then
                Dim bri As Boolean = CalcolaSeRiparte(de, dpr, bar, dg, opz)
                If (bri = False) Then Return TipoArresto.EnergiaMin
            End If
        ElseIf (e1.Tipo = TipoEvento.Limiti) Then
            Return TipoArresto.OltreLimiti
        End If
        If (CalcolaSeBuca(de, opz)) Then Return TipoArresto.Buca
        Return TipoArresto.Nullo
    End Function
    ''' <summary>
    ''' Finds whether ind0–ind1 is an edge of the triangle in either orientation. il is set to i for
    ''' the edge from indt(i) to indt((i+1) Mod 3), or −1. Example: indt {4,7,9} with 9,4 gives il
    ''' 2.
    ''' </summary>
    Private Shared Function AdiacenzaTriangolo(ByVal ind0 As Integer, ByVal ind1 As Integer, ByVal indt() As Integer, ByRef il As Integer) As Boolean
        il = -1
        For i As Integer = 0 To 2 Step 1
            If (ind0 = indt((i + 1) Mod 3) AndAlso ind1 = indt(i)) Then
                il = i : Return True
            ElseIf (ind0 = indt(i) AndAlso ind1 = indt((i + 1) Mod 3)) Then
                il = i : Return True
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Reads and writes by position in the list, so an index outside 0..NumeroTerreni−1 raises the
    ''' list's out-of-range exception.
    ''' </summary>
    Default Public Property TipoTerreno(ByVal ind As Integer) As GeoCadutaMassi2D.DatiTerreno
        Get
            Return m_ter(ind)
        End Get
        Set(ByVal value As GeoCadutaMassi2D.DatiTerreno)
            m_ter(ind) = value
        End Set
    End Property
    Public ReadOnly Property NumeroTerreni() As Integer
        Get
            Return m_ter.Count
        End Get
    End Property
    Public Property Barriera(ByVal ind As Integer) As DatiBarriera
        Get
            Return m_bar(ind)
        End Get
        Set(ByVal value As DatiBarriera)
            m_bar(ind) = value
        End Set
    End Property
    Public ReadOnly Property NumeroBarriere() As Integer
        Get
            Return m_bar.Count
        End Get
    End Property
    Public Property PuntoDisgaggio(ByVal ind As Integer) As DatiPuntoDisgaggio
        Get
            Return m_pud(ind)
        End Get
        Set(ByVal value As DatiPuntoDisgaggio)
            m_pud(ind) = value
        End Set
    End Property
    Public ReadOnly Property NumeroPuntiDisgaggio() As Integer
        Get
            Return m_pud.Count
        End Get
    End Property
    Public Property Profilo() As DatiProfilo
        Get
            Return m_dpr
        End Get
        Set(ByVal value As DatiProfilo)
            m_dpr = value
        End Set
    End Property
    Public ReadOnly Property OpzioniDiCalcolo() As OpzioniCalcolo
        Get
            Return m_opz
        End Get
    End Property

    ''' <summary>
    ''' Appends a default-constructed terrain set.
    ''' </summary>
    Public Sub AggiungiTerreno()
        AggiungiTerreno(New GeoCadutaMassi2D.DatiTerreno)
    End Sub
    Public Sub AggiungiTerreno(ByVal dt As GeoCadutaMassi2D.DatiTerreno)
        m_ter.Add(dt)
    End Sub
    Public Sub InserisciTerreno(ByVal ind As Integer)
        m_ter.Insert(ind, New GeoCadutaMassi2D.DatiTerreno)
    End Sub
    ''' <summary>
    ''' Removes the last entry, so on an empty list the index −1 raises the list's out-of-range
    ''' exception. The same holds for RimuoviBarriera and RimuoviPuntoDisgaggio.
    ''' </summary>
    Public Sub RimuoviTerreno()
        m_ter.RemoveAt(m_ter.Count - 1)
    End Sub
    Public Sub EliminaTerreno(ByVal ind As Integer)
        m_ter.RemoveAt(ind)
    End Sub
    Public Sub SvuotaTerreni()
        m_ter.Clear()
    End Sub

    Public Sub AggiungiBarriera()
        AggiungiBarriera(New DatiBarriera)
    End Sub
    Public Sub AggiungiBarriera(ByVal dt As DatiBarriera)
        m_bar.Add(dt)
    End Sub
    Public Sub InserisciBarriera(ByVal ind As Integer)
        m_bar.Insert(ind, New DatiBarriera)
    End Sub
    Public Sub RimuoviBarriera()
        m_bar.RemoveAt(m_bar.Count - 1)
    End Sub
    Public Sub EliminaBarriera(ByVal ind As Integer)
        m_bar.RemoveAt(ind)
    End Sub
    Public Sub SvuotaBarriere()
        m_bar.Clear()
    End Sub

    Public Sub AggiungiPuntoDisgaggio()
        AggiungiPuntoDisgaggio(New DatiPuntoDisgaggio)
    End Sub
    Public Sub AggiungiPuntoDisgaggio(ByVal dp As DatiPuntoDisgaggio)
        m_pud.Add(dp)
    End Sub
    Public Sub InserisciPuntoDisgaggio(ByVal ind As Integer)
        m_pud.Insert(ind, New DatiPuntoDisgaggio)
    End Sub
    Public Sub RimuoviPuntoDisgaggio()
        m_pud.RemoveAt(m_pud.Count - 1)
    End Sub
    Public Sub EliminaPuntoDisgaggio(ByVal ind As Integer)
        m_pud.RemoveAt(ind)
    End Sub
    Public Sub SvuotaPuntiDisgaggio()
        m_pud.Clear()
    End Sub

    ''' <summary>
    ''' Delegates to the overload that takes an argument, passing Err.PattumieraErrori.
    ''' </summary>
    Public Function CalcolaCadutaMassi() As DatiAnalisi
        Return CalcolaCadutaMassi(Err.PattumieraErrori)
    End Function

End Class
