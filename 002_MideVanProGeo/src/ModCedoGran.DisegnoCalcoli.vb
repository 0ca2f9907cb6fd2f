' Computes foundation settlements on granular soil with the Burland-Burbidge and Schmertmann
' methods and draws the matching charts and result texts into an ICadDisegno. The calculation
' routines read input from m_d and fill the RisCedimenti entry m_r(isn) for one index isn; on
' failure they set an error string on m_r, notify eer and stop early. The drawing routines read
' the same m_d data and the result fields those routines set (influence depths, Iz values), so the
' calculations for isn must run before DisegnaIndiceIc and DisegnaTesti use them. Line and text
' styles come from the shared m_stt_* and m_ste_* fields.
Imports System.Drawing

Partial NotInheritable Class ModCedoGran
    Inherits ModModello
#Region "Membri Dati"
#End Region

#Region "Disegno"
    ''' <summary>
    ''' Draws a qc-versus-elevation chart of the CPT test in a frame lar wide spanning zmin to zmax,
    ''' shifted vertically by dzdis, with vertical grid lines every 20 qc units, horizontal ones
    ''' every 100 elevation units and the qc profile in red.
    ''' </summary>
    Private Sub DisegnaProvaCPT(ByVal dis As ICadDisegno,
                                ByVal x0 As Double, ByVal dzdis As Double, ByVal lar As Double,
                                ByVal zmax As Double, ByVal zmin As Double)
        Dim i1 As Int32
        Dim i2 As Int32
        Dim qmax As Double, p0 As Double, p1 As Double
        Dim sm As Double, i As Int32, p(0 To 1) As G2dPunto
        Dim al As G2d.Allineamento
        Dim npa As Int32, p0a As G2dPunto, p1a As G2dPunto
        Dim pl As G2dPolilinea, qimi As Double, qima As Double
        Dim zi As Int32, nz As Int32

        ' The frame is drawn before any data check, so the exits below still leave an empty frame.
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        dis.AggiungiSegmento(New G2dPunto(x0, zmax + dzdis),
                             New G2dPunto(x0 + lar, zmax + dzdis),
                             String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0, zmax + dzdis),
                             New G2dPunto(x0, zmin + dzdis),
                             String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0, zmin + dzdis),
                             New G2dPunto(x0 + lar, zmin + dzdis),
                             String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0 + lar, zmax + dzdis),
                             New G2dPunto(x0 + lar, zmin + dzdis),
                             String.Empty, Color.Black)
        '
        qimi = Geo.QcQuota(m_d.ProvaCPT, zmax)
        ' qimi and qima are qc at the top and bottom of the window. When the bottom value is not
        ' positive and interpolation is enabled, the last sounding's qc is extended down if that
        ' sounding lies above zmin.
        qima = Geo.QcQuota(m_d.ProvaCPT, zmin)
        If qima <= 0.0 AndAlso
           m_d.InterpolaDatiProve AndAlso
           m_d.ProvaCPT.NumeroSondaggi > 0 AndAlso
           m_d.ProvaCPT.Z(m_d.ProvaCPT.NumeroSondaggi - 1) > zmin Then
            qima = m_d.ProvaCPT.Qc(m_d.ProvaCPT.NumeroSondaggi - 1)
        End If
        ' When no soundings fall inside the window, the chart continues only if both end values
        ' are positive; otherwise only the frame remains.
        If Not Geo.SondaggiQuote(m_d.ProvaCPT, zmax, zmin, i1, i2) Then
            If qimi <= 0.0 Then Exit Sub
            If qima <= 0.0 Then Exit Sub
        End If
        '
        qmax = 0.0
        ' The horizontal scale peak is the largest sampled qc in i1..i2, raised by the two end
        ' values so that every drawn point fits inside the frame.
        If i1 >= 0 AndAlso i2 >= 0 Then _
            qmax = Geo.QcInd(m_d.ProvaCPT, Geo.IndiceQcMax(m_d.ProvaCPT, i1, i2 - i1 + 1))
        qmax = Math.Max(qmax, qimi)
        qmax = Math.Max(qmax, qima)
        '
        p0 = 0.0
        al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
        dis.Stili.AttivaStileTesto("Predefinito")
        p(0) = New G2dPunto(x0 + lar / 2.0 - lar / 12.0,
                            zmax + lar / 24.0 + dzdis)
        dis.AggiungiCasellaTesto(p(0), lar / 6.0, lar / 12.0,
                                 "qc", 0.0, al, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero,
                                 String.Empty, Color.Red)
        al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sotto)
        ' Scale p1 maps qc to x, with p0 = 0 as the left origin. Example: lar = 60 and qmax = 150
        ' give p1 = 0.4; if sm is 0 and the rounded qmax is 140, npa = 7 and grid lines at qc 0,
        ' 20 … 140 fall at x0 + 0, 8 … 56.
        p1 = lar / (qmax - p0)
        sm = Mat.ArrotondaPerEccesso(p0, 20.0)
        qmax = Mat.ArrotondaPerDifetto(qmax, 20.0)
        npa = Convert.ToInt32((qmax - sm) / 20.0)
        For i = 0 To npa
            p0a = New G2dPunto(x0 + p1 * (sm + 20.0 * i - p0),
                               zmax + dzdis)
            p1a = New G2dPunto(x0 + p1 * (sm + 20.0 * i - p0),
                               zmin + dzdis)
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(p0a, p1a,
                                 String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_dg2)
            dis.AggiungiTesto(p1a.Traslato(0.0, -0.5 * dis.Stili.StileTesto(m_ste_dg2).Testo.Altezza),
                              String.Format("{0:N0}", sm + 20.0 * i),
                              0.0#, al, String.Empty, Color.Black)
        Next i
        '
        al = New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra)
        ' sm and qmax are reused here as the rounded top and bottom elevations. Lines are spaced
        ' (sm - qmax) / nz apart; for example, sm = 200 and qmax = 0 give nz = 2 and lines at 200,
        ' 100 and 0.
        sm = Mat.ArrotondaPerDifetto(zmax, 100.0)
        qmax = Mat.ArrotondaPerEccesso(zmin, 100.0)
        nz = Convert.ToInt32((sm - qmax) / 100.0)
        For zi = 0 To nz
            p0a = New G2dPunto(x0, sm - zi * ((sm - qmax) / nz) + dzdis)
            p1a = New G2dPunto(x0 + lar, sm - zi * ((sm - qmax) / nz) + dzdis)
            dis.Stili.AttivaStileTratto(m_stt_dgg)
            dis.AggiungiSegmento(p0a, p1a,
                                 String.Empty, Color.Black)
            dis.Stili.AttivaStileTesto(m_ste_dg2)
            ' The label subtracts dzdis so it shows the true elevation rather than the shifted
            ' drawing coordinate.
            dis.AggiungiTesto(p1a.Traslato(0.5 * dis.Stili.StileTesto(m_ste_dg2).Testo.Altezza, 0.0),
                              String.Format("{0:N0}", p0a.y - dzdis),
                              0.0#, al, String.Empty, Color.Black)
        Next zi
        '
        pl = New G2dPolilinea
        ' The profile runs from the interpolated top value through the sampled points to the
        ' interpolated bottom value; end values that are not positive are left out, and nothing is
        ' drawn if no vertex remains.
        If qimi > 0.0 Then pl.Aggiungi(New G2dPunto(x0 + p1 * qimi, zmax + dzdis))
        If i1 >= 0 AndAlso i2 >= 0 Then
            For i = i1 To i2
                pl.Aggiungi(New G2dPunto(x0 + p1 * m_d.ProvaCPT.Qc(i), m_d.ProvaCPT.Z(i) + dzdis))
            Next i
        End If
        If qima > 0.0 Then pl.Aggiungi(New G2dPunto(x0 + p1 * qima, zmin + dzdis))
        If pl.NumVertici > 0 Then
            dis.Stili.AttivaStileTratto(m_stt_dg1)
            dis.AggiungiPolilinea(pl, String.Empty, Color.Red)
        End If
    End Sub

    ''' <summary>
    ''' Draws the Schmertmann strain-influence diagram as four vertices: zero x at foundation level,
    ''' Ibase at foundation level, Imax at depth RSchZiMax and zero again at RSchZiNul. Imax maps to
    ''' 0.8·lar; for example, lar = 10, Ibase = 0.1 and Imax = 0.5 put vertex 1 at x0 + 1.6 and
    ''' vertex 2 at x0 + 8.
    ''' </summary>
    Private Sub DisegnaIndiceIc(ByVal dis As ICadDisegno,
                                ByVal x0 As Double, ByVal dzdis As Double, ByVal lar As Double,
                                ByVal zmax As Double, ByVal zmin As Double,
                                ByVal isn As Int32)
        Dim pl As G2dPolilinea
        Dim al As G2d.Allineamento

        dis.Stili.AttivaStileTratto(m_stt_dg2)
        pl = New G2dPolilinea(4)
        pl.Vertice(0) = New G2dPunto(x0, m_d.FonZ0 + dzdis)
        pl.Vertice(1) = New G2dPunto(x0 + lar * 0.8 * m_r(isn).RSchIbase / m_r(isn).RSchImax,
                                     m_d.FonZ0 + dzdis)
        pl.Vertice(2) = New G2dPunto(x0 + lar * 0.8,
                                     m_d.FonZ0 - m_r(isn).RSchZiMax + dzdis)
        pl.Vertice(3) = New G2dPunto(x0, m_d.FonZ0 - m_r(isn).RSchZiNul + dzdis)
        dis.AggiungiPolilinea(pl, String.Empty, Color.Blue)
        dis.Stili.AttivaStileTesto(m_ste_dg1)
        al = G2d.Allineamento.SopraCentro
        dis.AggiungiTesto(pl.Vertice(1),
                          String.Format("{0:N2}", m_r(isn).RSchIbase),
                          0.0, al, String.Empty, Color.Black)
        dis.AggiungiTesto(pl.Vertice(2),
                          String.Format("{0:N2}", m_r(isn).RSchImax),
                          0.0, al, String.Empty, Color.Black)
    End Sub

    ''' <summary>
    ''' Places a method title and the results text for method met and index isn in a box under the
    ''' foundation, sized from the rectangle that RettSottoFond returns for the elevation zmax.
    ''' </summary>
    Private Sub DisegnaTesti(ByVal dis As ICadDisegno,
                             ByVal ind As Model.IndicazioniDisegno, ByVal met As ModMetodo, ByVal isn As Int32,
                             ByVal dzdis As Double)
        Dim h As Double, w As Double, p0 As G2dPunto
        Dim zmax As Double, ht As Double
        Dim s As String, tit As String
        Dim al As G2d.Allineamento, c As G2dPunto

        ' With several active methods, the shallowest influence depth among them, capped at
        ' 10·Base, sets the box depth. Example: Base 2, Zmin 0, RBurZi 3 and RSchZiNul 4 give
        ' min(20, 3, 4) = 3, so zmax = -3. Otherwise the depth of met alone is used, and 0 for any
        ' other method.
        If m_d.NumeroMetodiAttivi > 1 Then
            zmax = 10.0 * m_d.Fondazione.Base
            If m_d(ModMetodo.BurlandBurbidge) Then zmax = Math.Min(zmax, m_r(isn).RBurZi)
            If m_d(ModMetodo.Schmertmann) Then zmax = Math.Min(zmax, m_r(isn).RSchZiNul)
            If m_d(ModMetodo.BerardiLancellotta) Then zmax = Math.Min(zmax, m_r(isn).RBerZi)
            zmax = m_d.Fondazione.Zmin - zmax
        Else
            Select Case met
                Case ModMetodo.BurlandBurbidge
                    zmax = m_d.Fondazione.Zmin - m_r(isn).RBurZi
                Case ModMetodo.Schmertmann
                    zmax = m_d.Fondazione.Zmin - m_r(isn).RSchZiNul
                Case ModMetodo.BerardiLancellotta
                    zmax = m_d.Fondazione.Zmin - m_r(isn).RBerZi
                Case Else
                    zmax = 0.0
            End Select
        End If

        ' The box is shifted right by w/10 and down by h/10 plus dzdis, then narrowed to 80 %
        ' width; a title band h/10 high sits above a text box 70 % of the original height.
        m_d.RettSottoFond(zmax, p0, w, h)
        p0.Somma(w / 10.0, -h / 10.0 + dzdis)
        w = w * 0.8
        ht = h / 10.0
        h = h * 0.7
        c = p0.Traslato(0.0, -ht)
        p0 = c.Traslato(0.0, -h)
        ' The title depends on met and stays empty for methods other than the three listed.
        s = m_r.TestiRisultati(ind, met, isn)
        Select Case met
            Case ModMetodo.BurlandBurbidge
                tit = "Metodo di Burland e Burbidge"
            Case ModMetodo.Schmertmann
                tit = "Metodo di Schmertmann"
            Case ModMetodo.BerardiLancellotta
                tit = "Metodo di Berardi e Lancellotta"
            Case Else
                tit = String.Empty
        End Select
        dis.Stili.AttivaStileTesto(m_ste_car)
        al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
        dis.AggiungiCasellaTesto(c, w, ht, tit,
                                 0.0, al, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero,
                                 String.Empty, Color.Black)
        dis.Stili.AttivaStileTesto(m_ste_ris)
        al = New G2d.Allineamento(G2d.AllinOriz.Sinistra, G2d.AllinVert.Sopra)
        dis.AggiungiCasellaTesto(p0, w, h, s,
                                 0.0, al, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Zero,
                                 String.Empty, Color.Black)
    End Sub
#End Region

#Region "Calcoli"
    ''' <summary>
    ''' Burland-Burbidge settlement for index isn: fixes the influence depth Zi, averages Nspt over
    ''' it, derives the compressibility index, splits the load at the preconsolidation stress and
    ''' applies the shape, thickness and time factors. An error exit leaves r with whatever fields
    ''' were already set.
    ''' </summary>
    Private Sub CalcolaBurBur(ByVal isn As Int32, ByVal eer As IErrAscoltatoreEsteso)
        Dim i1 As Int32, i2 As Int32, i As Int32
        Dim xi0 As Double, xi1 As Double, g As GeoSondStrPiana2d
        Dim ocrm As Double, cb As Double, r As RisCedimenti

        r = m_r(isn)
        ' These resets are needed because later steps test RBurNSptDim and accumulate into
        ' RBurNSptMed.
        r.ROid = False
        r.RBurNSptDim = False
        r.RBurNSptN = 0
        r.RBurNSptMed = 0.0
        r.RBurIc = 0.0
        'Calcolo Zi
        If m_d.MetBurMetodoProfonditaInfluenza = ModCedoGran.ProfonditaInfluenza.Specificata Then
            'Scelta utente
            r.RBurZi = m_d.MetBurProfonditaInfluenzaUtente
        Else
            'Calcolo analitico
            r.RBurZi = 2.0 * m_d.Fondazione.BaseEquivalente
            ' The first trial depth is 2·B'. The test looks at whether Nspt decreases with depth
            ' in that range; if it does not, Zi is replaced by Geo.ZiBurlandBurbidge(B')
            ' afterwards.
            If Not Geo.SondaggiQuote(m_d.ProvaSPT,
                                     m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi,
                                     i1, i2) Then
                If m_d.InterpolaDatiProve Then
                    'Verifico se posso interpolare sotto la fondazione
                    xi0 = Geo.NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin)
                    xi1 = Geo.NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin - r.RBurZi)
                    ' Interpolated end values are usable only if both are non-negative and not
                    ' both zero; ROid then records that interpolated data were used.
                    If (xi0 >= 0.0 AndAlso xi1 >= 0.0) AndAlso
                       (xi0 <> 0.0 OrElse xi1 <> 0.0) Then
                        'Verifico se a valle della fondazione ho un andamento che decresce.
                        r.ROid = True
                        If xi1 < xi0 Then r.RBurNSptDim = True
                    Else
                        m_r.ErroreBur = String.Format("Impossibile interpolare i valori di Nspt alle quote ({0:N1} ÷ {1:N1})!",
                                                      m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi)
                        eer.Errore(m_r.ErroreBur, Err.LivelloErrore.Normale)
                        Exit Sub
                    End If
                Else
                    m_r.ErroreBur = String.Format("Non ci sono valori di Nspt nella profondità di influenza ({0:N1} ÷ {1:N1})!",
                                                  m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi)
                    eer.Errore(m_r.ErroreBur, Err.LivelloErrore.Normale)
                    Exit Sub
                End If
            Else
                ' Every later sample is compared with the first sample i1, not with its
                ' predecessor, and one lower value is enough to set RBurNSptDim.
                For i = i1 + 1 To i2
                    If Geo.NInd(m_d.ProvaSPT, i) < Geo.NInd(m_d.ProvaSPT, i1) Then
                        r.RBurNSptDim = True
                        Exit For
                    End If
                Next i
            End If
            'Ricalcolo se necessario
            If Not r.RBurNSptDim Then r.RBurZi = Geo.ZiBurlandBurbidge(m_d.Fondazione.BaseEquivalente)
        End If
        'Calcolo N Medio
        If Not Geo.SondaggiQuote(m_d.ProvaSPT,
                                 m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi,
                                 i1, i2) Then
            ' Without samples in Zi, the mean is the average of the two interpolated ends (for
            ' example, 10 and 20 give 15), and RBurNSptN = 0 marks that no samples were counted.
            If m_d.InterpolaDatiProve Then
                'Verifico se posso interpolare sotto la fondazione
                xi0 = Geo.NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin)
                xi1 = Geo.NQuota(m_d.ProvaSPT, m_d.Fondazione.Zmin - r.RBurZi)
                If (xi0 >= 0.0 AndAlso xi1 >= 0.0) AndAlso
                       (xi0 <> 0.0 OrElse xi1 <> 0.0) Then
                    r.ROid = True
                    r.RBurNSptN = 0
                    r.RBurNSptMed = 0.5 * (xi0 + xi1)
                Else
                    m_r.ErroreBur = String.Format("Impossibile interpolare i valori di Nspt alle quote ({0:N1} ÷ {1:N1})!",
                                                  m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi)
                    eer.Errore(m_r.ErroreBur, Err.LivelloErrore.Normale)
                    Exit Sub
                End If
            Else
                m_r.ErroreBur = String.Format("Non ci sono valori di Nspt nella profondità di influenza ({0:N1} ÷ {1:N1})!",
                                              m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi)
                eer.Errore(m_r.ErroreBur, Err.LivelloErrore.Normale)
                Exit Sub
            End If
        Else
            'Calcolo il valore medio rispetto a Zi di NSpt
            r.RBurNSptN = i2 - i1 + 1
            ' Relies on RBurNSptMed having been reset to 0 above; for example, samples 12, 15 and
            ' 18 give N = 3 and a mean of 15.
            For i = i1 To i2
                r.RBurNSptMed += Geo.NInd(m_d.ProvaSPT, i)
            Next i
            r.RBurNSptMed /= r.RBurNSptN
        End If
        If m_d.MetBurApplicaTerzaghiPeck Then
            r.RBurNSptMed = Geo.SPTCorreggiTerzaghiPeck(r.RBurNSptMed)
        End If
        ' A mean that is not positive, possibly after the Terzaghi-Peck correction, would give no
        ' usable Ic, so the calculation stops here.
        If r.RBurNSptMed <= 0.0 Then
            m_r.ErroreBur = String.Format("Valore medio di Nspt nullo o negativo.")
            eer.ErroreNumeroOltreLimiteInf(0.0, 0.0, UMisGrandezza.Nessuna, "Valore medio di Nspt non adatto.", Err.LivelloErrore.Normale)
            Exit Sub
        End If
        'Indice di Compressibilità
        r.RBurIc = Geo.IcBurlandBurbidge(r.RBurNSptMed)
        'Carico netto sul terreno
        r.RBurQ1 = m_d.Fondazione.CaricoUnitario(m_d.SolN(isn))
        'Tensione efficace
        g = m_d.Stratigrafia.SondaggioVerticale()
        ' The preconsolidation stress is the mean OCR over the influence depth times the effective
        ' vertical stress at foundation level.
        ocrm = CalcolaOCRMedio(g, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RBurZi)
        r.RBurS1v0 = g.TensSigma1v(m_d.Fondazione.Zmin)
        r.RBurS1vp = ocrm * r.RBurS1v0
        '
        cb = (m_d.Fondazione.BaseEquivalente / 100.0) ^ 0.7
        ' cb = (B'/100)^0.7. The part of the load up to the yield stress (σ'p if greater than
        ' σ'v0, else σ'v0) uses Ic/3, and any excess uses the full Ic. Example: σ'v0 0.5, σ'p 1.0,
        ' q 1.5, cb 1, Ic 0.02 give 10·0.02/3 + 5·0.02 ≈ 0.067 + 0.1 = 0.167.
        If r.RBurS1vp > r.RBurS1v0 Then
            If r.RBurQ1 > r.RBurS1vp Then
                r.RBurS = 0.1 * (r.RBurS1vp * 100.0) * cb * r.RBurIc / 3.0
                r.RBurS += 0.1 * ((r.RBurQ1 - r.RBurS1vp) * 100.0) * cb * r.RBurIc
            Else
                r.RBurS = 0.1 * (r.RBurQ1 * 100.0) * cb * r.RBurIc / 3.0
            End If
        Else
            If r.RBurQ1 > r.RBurS1v0 Then
                r.RBurS = 0.1 * (r.RBurS1v0 * 100.0) * cb * r.RBurIc / 3.0
                r.RBurS += 0.1 * ((r.RBurQ1 - r.RBurS1v0) * 100.0) * cb * r.RBurIc
            Else
                r.RBurS = 0.1 * (r.RBurQ1 * 100.0) * cb * r.RBurIc / 3.0
            End If
        End If

        'Coef Forma
        r.RBurFs = 1.0
        ' Each correction factor stays 1 unless its option is enabled, so disabled factors leave
        ' the settlement unchanged.
        If m_d.MetBurApplicaFs Then
            'Rapp tra larghezza (fondaz rettangolare) e lunghezza (stessa area della circolare)
            r.RBurFs = Geo.FsBurlandBurbidge(m_d.Fondazione.BaseEquivalente, m_d.Fondazione.LunghezzaEquivalente)
        End If

        'Coef Fh
        r.RBurFh = 1.0
        If m_d.MetBurApplicaFh Then
            r.RBurFh = Geo.FhBurlandBurbidge(r.RBurZi, m_d.MetBurApplicaFhHcomp)
        End If

        'Considero i coefficienti moltiplicatori
        r.RBurS *= r.RBurFs * r.RBurFh

        'Creep
        r.RBurFt = 1.0
        ' RBurS keeps the settlement before creep, and RBurSt the value after multiplying by the
        ' creep factor.
        If m_d.MetBurApplicaFt Then
            'Legge del Creep
            r.RBurFt = Geo.FtBurlandBurbidge(m_d.MetBurApplicaFtAnni, m_d.MetBurCarichiCiclici)
        End If

        'Risultati
        r.RBurSt = r.RBurS * r.RBurFt
    End Sub

    ''' <summary>
    ''' Schmertmann settlement for index isn: computes the Iz diagram limits from B' and L',
    ''' integrates Iz/E over nz layers down to RSchZiNul, scales the sum by the net pressure, and
    ''' applies C1, the optional C2 and an overconsolidation reduction.
    ''' </summary>
    Private Sub CalcolaSchmer(ByVal isn As Int32, ByVal eer As IErrAscoltatoreEsteso)
        Dim dz As Double, csp As Double, c1 As Double
        Dim ocrm As Double, g As GeoSondStrPiana2d
        Dim i As Int32, nz As Int32, z As Double, r As RisCedimenti
        Dim qc As Double

        r = m_r(isn)
        r.ROid = False
        'Izm e Izn
        r.RSchZiMax = Geo.IzSchmertmannZImax(m_d.Fondazione.BaseEquivalente, m_d.Fondazione.LunghezzaEquivalente)
        r.RSchZiNul = Geo.IzSchmertmannZInul(m_d.Fondazione.BaseEquivalente, m_d.Fondazione.LunghezzaEquivalente)
        'Sigma
        g = m_d.Stratigrafia.SondaggioVerticale()
        r.RSchS1v0 = g.TensSigma1v(m_d.Fondazione.Zmin)
        r.RSchS1vi = g.TensSigma1v(m_d.Fondazione.Zmin - r.RSchZiMax)
        r.RSchQ1 = m_d.Fondazione.CaricoUnitario(m_d.SolN(isn))
        ' The net pressure is clamped at zero, so a load below σ'v0 yields zero settlement.
        r.RSchDq = Math.Max(r.RSchQ1 - r.RSchS1v0, 0.0)
        'Ib e Im
        r.RSchIbase = Geo.IzSchmertmannIbase(m_d.Fondazione.BaseEquivalente, m_d.Fondazione.LunghezzaEquivalente)
        r.RSchImax = Geo.IzSchmertmannImax(m_d.Fondazione.BaseEquivalente,
                                           m_d.Fondazione.LunghezzaEquivalente,
                                           r.RSchDq, r.RSchS1vi)
        dz = m_d.DatiSch.Passo
        ' Layer count example: RSchZiNul 4 and Passo 0.5 give nz = 8 and dz = 0.5; Passo 3 gives
        ' 4/3 → 1, raised to 2, so dz = 2. Sampling starts at the midpoint dz/2 below Zmin.
        nz = Math.Max(Convert.ToInt32(r.RSchZiNul / dz), 2)
        dz = r.RSchZiNul / nz
        z = m_d.Fondazione.Zmin - dz / 2
        r.RSchS = 0.0#
        For i = 0 To nz - 1
            ' Below the last CPT reading, when interpolation is enabled, its qc is reused and ROid
            ' is set.
            qc = Geo.QcQuota(m_d.ProvaCPT, z)
            If qc <= 0.0 AndAlso
               m_d.InterpolaDatiProve AndAlso
               m_d.ProvaCPT.NumeroSondaggi > 0 AndAlso
               z < m_d.ProvaCPT.Z(m_d.ProvaCPT.NumeroSondaggi - 1) Then
                qc = m_d.ProvaCPT.Qc(m_d.ProvaCPT.NumeroSondaggi - 1)
                r.ROid = True
            End If
            csp = Geo.ESchmertmann(m_d.Fondazione.BaseEquivalente, m_d.Fondazione.LunghezzaEquivalente, qc)
            c1 = Geo.IzSchmertmann(z, m_d.Fondazione.Zmin, r.RSchZiNul, r.RSchZiMax, r.RSchIbase, r.RSchImax)
            ' A modulus that is not positive means no qc at that depth; the loop stops with RSchS
            ' holding only a partial sum.
            If csp <= 0.0 Then
                m_r.ErroreSch = "Valore CPT non trovato nella profondita' di influenza!"
                eer.Errore(m_r.ErroreSch, Err.LivelloErrore.Normale)
                Exit Sub
            End If
            ' Midpoint-rule sum of dz·Iz/E; it is multiplied by RSchDq after the loop.
            r.RSchS += dz * c1 / csp
            z -= dz
        Next i
        ' Pongo infine delta_p (= q - sigma v0)
        r.RSchS *= r.RSchDq
        'Applico Fatt C1
        r.RSchC1 = Geo.C1Schmertmann(r.RSchDq, r.RSchS1v0)
        r.RSchC2 = 1.0
        ' RSchS2 is the settlement including C2 (time), while RSchS excludes it.
        If m_d.MetSchApplicaC2 Then
            r.RSchC2 = Geo.C2Schmertmann(m_d.MetSchApplicaC2Anni)
        End If
        r.RSchS *= r.RSchC1
        'Registro risultato
        r.RSchS2 = r.RSchS * r.RSchC2
        'OCR Medio a profondita' Zi (Derbye-Frank 2002)
        ocrm = CalcolaOCRMedio(g, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - r.RSchZiNul)
        ' When the mean OCR over the influence depth exceeds 1, both results are divided by the
        ' user reduction MetSchRiduzioneOC.
        If ocrm > 1 Then
            'Casi con OCR>4 e' riportato non conservativo da Derbye-Frank 2002
            r.RSchS /= m_d.MetSchRiduzioneOC
            r.RSchS2 /= m_d.MetSchRiduzioneOC
        End If
    End Sub
#End Region

End Class
