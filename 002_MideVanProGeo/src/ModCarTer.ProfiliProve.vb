' Draws the per-test columns of a soil profile drawing on an ICadDisegno: SPT blow counts,
' normalised SPT (N1)60 values and CPT qc, plus title boxes for the (N1)60 and the CPT qc and qt
' columns. Each column method first frames a window. Its height maps the depth band
' m_ddi_zmin..m_ddi_zmax through m_ddi_scve, and its width maps a padded value range onto lar. It
' then adds optional vertical value lines and horizontal depth lines, and last the data: bars for
' SPT, a polyline for CPT. All of them read the shared m_ddi_* geometry, the m_str_*, m_sre_* and
' m_ste_* styles, the options in m_o and the test data in m_d.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Math
Imports MideVan.UMis
Imports MideVan.UMisConvenzioni
Imports MideVan.Mat
Imports MideVan.G2d
Imports MideVan.ADatiI
Imports MideVan.ADatiO
Imports MideVan.Model
Imports MideVan.IO
Imports MideVan.Cad
Imports MideVan.GeoAlg
Imports MideVan.Norme

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

#Region "Campi Generale"

#End Region


#Region "Campi Disegno: SPT"


#End Region


#Region "Campi Disegno: SPTe160"


#End Region


#Region "Campi Disegno: CPT qc"


#End Region


#Region "Campi Disegno: CPT qt"


#End Region

#Region "Campi classe layer disegni"

#End Region

#Region "Campi Classe parametri grafici disegno"

#End Region

#Region "Campi Spt n_spt"
#End Region

#Region "Campi Disegno: Spt n_spt"

    ''' <summary>
    ''' Draws the SPT column for test ispt with p0 as the top-left corner of the window: y grows
    ''' downward with depth as p0.Y - m_ddi_scve*(m_ddi_zmax - z), and x as p0.X + (value -
    ''' nmin)*scanz. Each reading gets four stacked horizontal bars taken from NInd, N1, N2 and N3.
    ''' The frame is always drawn, even when the method later returns early for lack of data.
    ''' </summary>
    Private Sub DisegnaSptN(dis As ICadDisegno, ispt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)

        Dim topz1 As OpzTesto = OpzTesto.Predefinito

        Dim indq1 As Int32
        Dim indq2 As Int32


        Dim nmin As Double
        Dim nmax As Double

        Dim scanz As Double

        'Creo la finestra

        Dim p11 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmin) * Me.m_ddi_scve))
        ' p11 and p12 are the bottom corners, m_ddi_zmax - m_ddi_zmin depth units below p0; p22
        ' lands exactly on p0 because its depth term is zero, so the four vertices run
        ' bottom-left, bottom-right, top-right, top-left.
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)

        Dim p21 As G2dPunto
        Dim p22 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmax) * Me.m_ddi_scve))

        p21 = p22.Traslato(lar, 0)

        Dim pol_cor As New G2dPoligono(4)

        pol_cor.Vertice(0) = p11
        pol_cor.Vertice(1) = p12
        pol_cor.Vertice(2) = p21
        pol_cor.Vertice(3) = p22

        ' The frame is added before the range checks, so an empty window still appears when the
        ' checks below end the method.
        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_dgc, Me.m_sre_dgs)

        'Calcolo i valorio di ni minimo e massimo

        If Not (Geo.NMinMax(Me.m_d(ispt), Me.m_ddi_zmax, Me.m_ddi_zmin, nmin, nmax)) Then Exit Sub

        ' Both ends at or below zero means there is nothing positive to plot; a negative span is
        ' treated as invalid data and also ends the method.
        If nmin <= 0 AndAlso nmax <= 0 Then Exit Sub

        If nmax - nmin < 0 Then Exit Sub ' ERRORE

        ' A zero span would make scanz divide by zero, so a flat range is widened to ±5 around the
        ' single value: nmin = nmax = 12 gives 7..17, or 0..17 when zero must be shown.
        If nmax - nmin = 0 Then
            nmax = nmin + 5
            nmin = nmin - 5

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaSptIn0 Then
                nmin = Min(nmin, 0)
            End If

        Else
            ' A real span is padded by 10% on each side so the extreme bars do not touch the
            ' frame: nmin = 10, nmax = 30 gives s = 20 and a range of 8..32; with DisDiaSptIn0
            ' set, nmin becomes 0, and with lar = 40 scanz is then 40/32 = 1.25.
            Dim s As Double = nmax - nmin
            nmax = nmax + 0.1 * s
            nmin = nmin - 0.1 * s

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaSptIn0 Then
                nmin = Min(nmin, 0)
            End If

        End If

        'Fattore conversione distanze

        scanz = lar / (nmax - nmin)

        'Scrivo i valori con passo adeguato il passo adeguato per le Nspt 1,2,3
        If Me.m_o.DisDiaQuoVal Then
            Dim pasnq As Double

            ' The step aims at about five divisions of the visible range before being passed to
            ' ArrotondaACifraSignificativa with one digit; a zero step here would make the Floor
            ' and Ceiling divisions below fail.
            pasnq = (nmax - nmin) / 5

            pasnq = ArrotondaACifraSignificativa(pasnq, 1)

            Dim imin As Double
            Dim imax As Double

            ' imin and imax are the step multiples just outside the range. The loop adds the step
            ' before testing, so imin itself is never used as a line. For range 8..32 and a step
            ' of 5, the loop visits 10, 15, 20, 25 and 30. Only 15, 20 and 25 pass the half-step
            ' margin test (10.5 ≤ x ≤ 29.5), so labels are kept away from the frame edges.
            imin = Floor(nmin / pasnq) * pasnq
            imax = Ceiling(nmax / pasnq) * pasnq

            While imin < imax - pasnq
                imin = imin + pasnq
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= nmin + 0.5 * pasnq) AndAlso (imin <= nmax - 0.5 * pasnq) Then
                    ' Each value line runs the full window height from the top edge down to
                    ' m_ddi_zmin, and its label is anchored at the top end with SottoCentro
                    ' alignment.
                    Dim p11q As G2dPunto
                    Dim p12q As G2dPunto
                    Dim txtq As String
                    p11q = p0.Traslato(scanz * (imin - nmin), 0)
                    p12q = p0.Traslato(scanz * (imin - nmin), -Me.m_ddi_scve * (Me.m_ddi_zmax - Me.m_ddi_zmin))

                    txtq = String.Format("{0}", Round(imin, 0))

                    'Coordinate riferite al punto in basso a sinistra
                    dis.AggiungiSegmento(p11q, p12q, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)
                    dis.AggiungiTesto(p11q, txtq, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)
                End If
            End While
        End If


        ' Horizontal depth lines use a fixed step of 100 depth units with the same half-step
        ' margin rule as the value lines. For zmin = 30 and zmax = 420, lines are drawn at 100,
        ' 200, 300 and 400. Only the segment is added to the drawing.
        If Me.m_o.DisDiaQuoVer Then
            Dim pasz As Double
            Dim imin As Double
            Dim imax As Double

            pasz = 100

            pasz = ArrotondaACifraSignificativa(pasz, 1)

            imin = Floor(Me.m_ddi_zmin / pasz) * pasz
            imax = Ceiling(Me.m_ddi_zmax / pasz) * pasz

            While imin < imax - pasz
                imin = imin + pasz
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= Me.m_ddi_zmin + 0.5 * pasz) AndAlso (imin <= Me.m_ddi_zmax - 0.5 * pasz) Then
                    Dim p11z As G2dPunto
                    Dim p12z As G2dPunto
                    Dim txtz As String
                    ' Both ends share the y of depth imin and span the window width from x = 0 to
                    ' lar.
                    p11z = p0.Traslato(0, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))
                    p12z = p0.Traslato(lar, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))

                    txtz = String.Format("{0}", Round(imin, 0))

                    dis.AggiungiSegmento(p11z, p12z, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)

                End If
            End While
        End If

        ' Geo.IndiciDatiQuote returns in indq1 and indq2 the first and last reading indices used
        ' for the depth band; the loop covers both ends inclusively.
        Geo.IndiciDatiQuote(Me.m_d(ispt), Me.m_ddi_zmax, Me.m_ddi_zmin, indq1, indq2)

        ' For each reading q, a vertical band z_inf..z_sup is built around Z(q). Four bars are
        ' then stacked inside it, each starting at the x of value zero and ending at the x of its
        ' own value, with a label when DisDiaTesVal is set.
        For q As Int32 = indq1 To indq2


            Dim z_sup As Double
            Dim z_inf As Double

            Dim d_sup As Double = 0.0
            Dim d_inf As Double = 0.0

            'Valori delle spessloreindicti dalla norma
            If q > indq1 Then
                ' d_sup and d_inf are the depth gaps to the previous and next reading; they stay 0
                ' at the first and last reading, so the band there stops at Z(q) on that side.
                d_sup = Me.m_d(ispt).Z(q - 1) - Me.m_d(ispt).Z(q)
            End If

            If q < indq2 Then
                d_inf = Me.m_d(ispt).Z(q) - Me.m_d(ispt).Z(q + 1)
            End If

            ' Each half of the band is capped at 5 depth units: Z(q-1) = 12, Z(q) = 10 and Z(q+1)
            ' = 2 give d_sup = 2 and d_inf = 8. The band is then z_sup = 12 and z_inf = 10 - 5 =
            ' 5.
            z_sup = Me.m_d(ispt).Z(q) + Min(d_sup, 5.0)
            z_inf = Me.m_d(ispt).Z(q) - Min(d_inf, 5.0)


            'PUNTO 1
            'Calcolo il punto medio
            'Primo rettangolo
            pol_cor = New G2dPoligono(4)

            '1 -5 ;0
            pol_cor.Vertice(0) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_inf))

            '2 -50;0
            pol_cor.Vertice(1) = New G2dPunto(p0.X + (Geo.NInd(Me.m_d(ispt), q) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_inf))
            '3 -50;+5*0,65
            pol_cor.Vertice(2) = New G2dPunto(p0.X + (Geo.NInd(Me.m_d(ispt), q) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.65 * (z_sup - z_inf)))))
            '4 -5 ;+5*0,65
            pol_cor.Vertice(3) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.65 * (z_sup - z_inf)))))

            ' The first bar shows Geo.NInd for the reading and fills the lower 65% of the band,
            ' from z_inf up to z_inf + 0.65*(z_sup - z_inf); it uses DisDiaColSptNspt, while the
            ' three partial bars below share DisDiaColSptN123.
            dis.AggiungiPoligono(pol_cor, String.Empty, Me.m_o.DisDiaColSptNspt, 1, 0)

            'Simbolo del numero di colpi e della lunghezza delle aste per i colpi (Geo.NInd(Me.m_d(ispt), q))
            If Me.m_o.DisDiaTesVal Then
                Dim txtnsp As String

                ' The label sits at the middle of the bar's far edge. Values above 85% of the
                ' range switch from CentroDestra to Centrato alignment. With range 0..32 the
                ' threshold is 27.2, so a value of 30 is centred on the bar end.
                txtnsp = String.Format("{0}", Round(Geo.NInd(Me.m_d(ispt), q), 0))
                If Geo.NInd(Me.m_d(ispt), q) > nmin + 0.85 * (nmax - nmin) Then

                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtnsp, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)

                Else

                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtnsp, 0.0, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)

                End If

            End If

            'PUNTO 2
            pol_cor = New G2dPoligono(4)

            '1 -5;0
            pol_cor.Vertice(0) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.7 * (z_sup - z_inf)))))

            '2 25;0
            pol_cor.Vertice(1) = New G2dPunto(p0.X + ((Me.m_d(ispt).N1(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.7 * (z_sup - z_inf)))))
            '3 25;+10
            pol_cor.Vertice(2) = New G2dPunto(p0.X + ((Me.m_d(ispt).N1(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_sup)))

            '4 -5;+10
            pol_cor.Vertice(3) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_sup)))

            ' The N1 bar occupies the top 30% of the band, from 0.7 of its height up to z_sup, and
            ' its label uses the m_ste_tmp text style with SopraCentro or SopraDestra alignment.
            dis.AggiungiPoligono(pol_cor, String.Empty, Me.m_o.DisDiaColSptN123, 1, 0)

            'Simbolo del numero di colpi e della lunghezza delle aste per i colpi
            If Me.m_o.DisDiaTesVal Then


                Dim txtn As String


                ' The same 85% threshold as the main bar decides the alignment, here tested on
                ' N1(q).
                txtn = String.Format("{0}", Round(m_d(ispt).N1(q), 0))

                If Me.m_d(ispt).N1(q) > nmin + 0.85 * (nmax - nmin) Then
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.SopraCentro, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                Else
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.SopraDestra, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                End If

            End If

            'PUNTO 3
            pol_cor = New G2dPoligono(4)

            '1 -5   ;0
            pol_cor.Vertice(0) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.35 * (z_sup - z_inf)))))

            '2 +5*10;0
            pol_cor.Vertice(1) = New G2dPunto(p0.X + ((Me.m_d(ispt).N2(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.35 * (z_sup - z_inf)))))
            '3 +5*10;0,65
            pol_cor.Vertice(2) = New G2dPunto(p0.X + ((Me.m_d(ispt).N2(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.65 * (z_sup - z_inf)))))

            '4 -5   ;0,65
            pol_cor.Vertice(3) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.65 * (z_sup - z_inf)))))

            ' The N2 bar spans 0.35 to 0.65 of the band height, so it overlaps the upper part of
            ' the first bar drawn earlier; the later polygon is added after the first one.
            dis.AggiungiPoligono(pol_cor, String.Empty, Me.m_o.DisDiaColSptN123, 1, 0)

            'Simbolo del numero di colpi e della lunghezza delle aste per i colpi
            If Me.m_o.DisDiaTesVal Then
                Dim txtn As String
                txtn = String.Format("{0}", Round(Me.m_d(ispt).N2(q), 0))
                If Me.m_d(ispt).N2(q) > nmin + 0.85 * (nmax - nmin) Then
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                Else
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                End If
            End If


            'PUNTO 4
            pol_cor = New G2dPoligono(4)

            '1 -5;0
            pol_cor.Vertice(0) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf)))

            '2 25;0
            pol_cor.Vertice(1) = New G2dPunto(p0.X + ((Me.m_d(ispt).N3(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf)))
            '3 25;-5
            pol_cor.Vertice(2) = New G2dPunto(p0.X + ((Me.m_d(ispt).N3(q)) - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.3 * (z_sup - z_inf)))))

            '4 -5;-5
            pol_cor.Vertice(3) = New G2dPunto(p0.X + (0 - nmin) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - (z_inf + (0.3 * (z_sup - z_inf)))))

            ' The N3 bar covers the bottom 30% of the band, from z_inf to 0.3 of its height, with
            ' labels aligned SottoCentro or SottoDestra by the 85% rule.
            dis.AggiungiPoligono(pol_cor, String.Empty, Me.m_o.DisDiaColSptN123, 1, 0)

            'Simbolo del numero di colpi e della lunghezza delle aste per i colpi
            If Me.m_o.DisDiaTesVal Then
                Dim txtn As String
                txtn = String.Format("{0}", Round(Me.m_d(ispt).N3(q), 0))
                If Me.m_d(ispt).N3(q) > nmin + 0.85 * (nmax - nmin) Then
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                Else
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtn, 0.0, G2d.Allineamento.SottoDestra, String.Empty, Drawing.Color.Black, Me.m_ste_tmp)
                End If
            End If


        Next

    End Sub

#End Region

#Region "Classe Disegno: sptn_160"

    ''' <summary>
    ''' Draws the title cell of the (N1)60 column: a rectangle lar wide and m_ddi_alti tall rising
    ''' from p0, filled by a text box with the same size.
    ''' </summary>
    Private Sub DisegnaSptN160Titolo(dis As ICadDisegno, ispt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)
        Dim pol_cor As G2dPoligono

        pol_cor = New G2dPoligono(4)

        pol_cor.Vertice(0) = p0
        pol_cor.Vertice(1) = p0.Traslato(lar, 0)
        pol_cor.Vertice(2) = p0.Traslato(lar, Me.m_ddi_alti)
        pol_cor.Vertice(3) = p0.Traslato(0, Me.m_ddi_alti)

        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_tic, Me.m_sre_tis)

        ' The displayed test number is ispt + 1, so index 0 is labelled as test 1.
        Dim txt As String = String.Format("S.P.T. {0}", ispt + 1) & Environment.NewLine & "(N1)60"

        ' The margin is one twentieth of the title height, and MCAdattamento.Restringi is passed
        ' to fit the two lines inside the box.
        Dim marg As New G2d.MarginiRett(Me.m_ddi_alti / 20)

        dis.AggiungiCasellaTesto(p0, lar, Me.m_ddi_alti, txt,
         0, G2d.Allineamento.Centrato, MCAdattamento.Restringi, marg, String.Empty, Drawing.Color.Black, Me.m_ste_tit)

    End Sub

    ''' <summary>
    ''' Same window, range padding and grid as DisegnaSptN, but each reading gets a single bar over
    ''' its whole band. The value comes from GeoInterpretazione.CalcolaN160 instead of the stored
    ''' blow counts.
    ''' </summary>
    Private Sub DisegnaSptN160(dis As ICadDisegno, ispt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)

        Dim topz1 As OpzTesto = OpzTesto.Predefinito
        Dim indq1 As Int32
        Dim indq2 As Int32
        Dim nfdp160 As IGeoSondaggioVerticale
        Dim n160min As Double
        Dim n160max As Double
        Dim scanz As Double
        'Creo la finestra
        Dim p11 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmin) * Me.m_ddi_scve))
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)
        Dim p21 As G2dPunto
        Dim p22 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmax) * Me.m_ddi_scve))
        Dim pol_cor As New G2dPoligono(4)

        p21 = p22.Traslato(lar, 0)
        pol_cor.Vertice(0) = p11
        pol_cor.Vertice(1) = p12
        pol_cor.Vertice(2) = p21
        pol_cor.Vertice(3) = p22

        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_dgc, Me.m_sre_dgs)

        ' The vertical survey from the stratigraphy and the SPT options from IntOpzCalcolo are
        ' fetched once and passed both to N160MinMax and to each CalcolaN160 call, so the range
        ' and the bars are computed from the same inputs.
        nfdp160 = m_d.Stratigrafia.SondaggioVerticale()
        'Calcolo i valorio di ni minimo e massimo

        If Not (Geo.N160MinMax(Me.m_d(ispt), nfdp160, Me.m_d.IntOpzCalcolo.OpzioniSpt, Me.m_ddi_zmax, Me.m_ddi_zmin, n160min, n160max)) Then Exit Sub
        ' Same early exits as the raw SPT column: both ends non-positive, or a negative span.
        If n160min <= 0 AndAlso n160max <= 0 Then Exit Sub
        If n160max - n160min < 0 Then Exit Sub
        ' ERRORE

        If n160max - n160min = 0 Then

            ' A flat range is widened by ±5 so scanz stays finite; DisDiaSptIn0 then optionally
            ' pulls the lower end to zero.
            n160max = n160min + 5
            n160min = n160min - 5

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaSptIn0 Then
                n160min = Min(n160min, 0)
            End If

        Else

            ' The 10% padding per side keeps the largest bar clear of the right frame edge.
            Dim s As Double = n160max - n160min
            n160max = n160max + 0.1 * s
            n160min = n160min - 0.1 * s

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaSptIn0 Then
                n160min = Min(n160min, 0)
            End If

        End If

        'Fattore conversione distanze
        scanz = lar / (n160max - n160min)
        'Scrivo i valori con passo adeguato il passo adeguato per le Nspt 1,2,3
        If Me.m_o.DisDiaQuoVal Then
            Dim pasnq As Double
            pasnq = (n160max - n160min) / 5

            ' Tick labels are rounded to whole numbers, like the raw SPT column and unlike the CPT
            ' column, which uses the unit conventions.
            pasnq = ArrotondaACifraSignificativa(pasnq, 1)

            Dim imin As Double
            Dim imax As Double
            ' Same half-step margin rule as in DisegnaSptN decides which value lines are drawn.
            imin = Floor(n160min / pasnq) * pasnq
            imax = Ceiling(n160max / pasnq) * pasnq

            While imin < imax - pasnq
                imin = imin + pasnq
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= n160min + 0.5 * pasnq) AndAlso (imin <= n160max - 0.5 * pasnq) Then
                    Dim p11q As G2dPunto
                    Dim p12q As G2dPunto
                    Dim txtq As String
                    p11q = p0.Traslato(scanz * (imin - n160min), 0)
                    p12q = p0.Traslato(scanz * (imin - n160min), -Me.m_ddi_scve * (Me.m_ddi_zmax - Me.m_ddi_zmin))

                    txtq = String.Format("{0}", Round(imin, 0))

                    'Coordinate riferite al punto in basso a sinistra
                    dis.AggiungiSegmento(p11q, p12q, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)
                    dis.AggiungiTesto(p11q, txtq, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)
                End If
            End While

        End If


        ' Depth lines use the same fixed step of 100 as the other columns, so grids line up across
        ' columns sharing m_ddi_zmin and m_ddi_zmax.
        If Me.m_o.DisDiaQuoVer Then
            Dim pasz As Double
            Dim imin As Double
            Dim imax As Double
            pasz = 100
            pasz = ArrotondaACifraSignificativa(pasz, 1)
            imin = Floor(Me.m_ddi_zmin / pasz) * pasz
            imax = Ceiling(Me.m_ddi_zmax / pasz) * pasz

            While imin < imax - pasz
                imin = imin + pasz
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= Me.m_ddi_zmin + 0.5 * pasz) AndAlso (imin <= Me.m_ddi_zmax - 0.5 * pasz) Then
                    Dim p11z As G2dPunto
                    Dim p12z As G2dPunto
                    Dim txtz As String
                    p11z = p0.Traslato(0, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))
                    p12z = p0.Traslato(lar, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))

                    txtz = String.Format("{0}", Round(imin, 0))

                    dis.AggiungiSegmento(p11z, p12z, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)

                End If
            End While

        End If

        ' Reading indices are taken from the SPT record, while the plotted values come from
        ' CalcolaN160 on the same index q.
        Geo.IndiciDatiQuote(Me.m_d(ispt), Me.m_ddi_zmax, Me.m_ddi_zmin, indq1, indq2)

        For q As Int32 = indq1 To indq2
            Dim z_sup As Double
            Dim z_inf As Double
            Dim d_sup As Double = 0.0
            Dim d_inf As Double = 0.0
            Dim n160 As Double

            'Valori delle spessloreindicti dalla norma
            If q > indq1 Then
                ' The band half-widths are computed as in DisegnaSptN and capped at 5 depth units
                ' on each side.
                d_sup = Me.m_d(ispt).Z(q - 1) - Me.m_d(ispt).Z(q)
            End If
            If q < indq2 Then
                d_inf = Me.m_d(ispt).Z(q) - Me.m_d(ispt).Z(q + 1)
            End If
            ' Here the single bar spans the full band, from z_inf to z_sup.
            z_sup = Me.m_d(ispt).Z(q) + Min(d_sup, 5.0)
            z_inf = Me.m_d(ispt).Z(q) - Min(d_inf, 5.0)
            'PUNTO 1
            n160 = GeoInterpretazione.CalcolaN160(nfdp160, Me.m_d(ispt), q, Me.m_d.IntOpzCalcolo.OpzioniSpt)
            'Primo rettangolo

            pol_cor = New G2dPoligono(4)
            '1 -5 ;0
            pol_cor.Vertice(0) = New G2dPunto(p0.X + (0 - n160min) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_inf))
            '2 -50;0
            pol_cor.Vertice(1) = New G2dPunto(p0.X + (n160 - n160min) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_inf))
            '3 -50;+5
            pol_cor.Vertice(2) = New G2dPunto(p0.X + (n160 - n160min) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_sup))
            '4 -5 ;+5
            pol_cor.Vertice(3) = New G2dPunto(p0.X + (0 - n160min) * scanz, p0.Y - Me.m_ddi_scve * (Me.m_ddi_zmax - z_sup))

            ' The bar uses DisDiaColSptNspt, the same colour as the main bar of the raw SPT
            ' column.
            dis.AggiungiPoligono(pol_cor, String.Empty, Me.m_o.DisDiaColSptNspt, 1, 0)
            'Simbolo del numero di colpi normalizzato
            If Me.m_o.DisDiaTesVal Then
                Dim txtnsp As String
                txtnsp = String.Format("{0}", Round(n160, 0))
                ' A label on a bar past 85% of the padded range is centred on the bar end instead
                ' of using CentroDestra.
                If n160 > n160min + 0.85 * (n160max - n160min) Then
                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtnsp, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)
                Else

                    dis.AggiungiTesto(G2d.PuntoMedio(pol_cor.Vertice(1), pol_cor.Vertice(2), 0.5), txtnsp, 0.0, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)

                End If

            End If

        Next
    End Sub

#End Region

#Region "Classe disegno Cpt qc"
    'Titolo


    '================================================================================
    'DISEGNOCPTQCTITOLO
    '================================================================================
    Private Sub DisegnaCptQcTitolo(dis As ICadDisegno, icpt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)

        ' Draws the title cell of the CPT qc column: a framed rectangle of height m_ddi_alti
        ' rising from p0 and a shrink-to-fit text box. The text gives the test number icpt + 1,
        ' the quantity name and the unit symbol from ind.UMConvenzioni.
        Dim topz1 As OpzTesto = OpzTesto.Predefinito

        Dim pol_cor As G2dPoligono

        pol_cor = New G2dPoligono(4)

        pol_cor.Vertice(0) = p0
        pol_cor.Vertice(1) = p0.Traslato(lar, 0)
        pol_cor.Vertice(2) = p0.Traslato(lar, Me.m_ddi_alti)
        pol_cor.Vertice(3) = p0.Traslato(0, Me.m_ddi_alti)

        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_tic, Me.m_sre_tis)

        ' The third line of text is the unit symbol for the NumeroGenerico type under
        ' ind.UMConvenzioni, with the default symbol options.
        Dim txt As String = String.Format("C.P.T. {0}", icpt + 1) & Environment.NewLine & "qc" _
         & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.NumeroGenerico, topz1.OpzioniSimbolo)

        Dim marg As New G2d.MarginiRett(Me.m_ddi_alti / 20)

        ' The margins are m_ddi_alti / 20 on every side, as in the other title cells.
        dis.AggiungiCasellaTesto(p0, lar, Me.m_ddi_alti, txt, 0, G2d.Allineamento.Centrato, MCAdattamento.Restringi, marg, String.Empty, Drawing.Color.Black, Me.m_ste_tit)



    End Sub


    '================================================================================
    'DISEGNOCPTQC
    '================================================================================
    Private Sub DisegnaCptQc(dis As ICadDisegno, icpt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)

        ' Draws the qc profile of CPT test icpt as one polyline through every reading in the depth
        ' band, inside the same framed window and value scaling used by the SPT columns.
        ' DisDiaCptIn0 replaces DisDiaSptIn0 to decide whether zero is forced into the range.
        Dim topz1 As OpzTesto = OpzTesto.Predefinito

        Dim indq1 As Int32
        Dim indq2 As Int32

        Dim pli As G2dPolilinea

        Dim qcmin As Double
        Dim qcmax As Double

        Dim scanz As Double

        'Creo la finestra

        Dim p11 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmin) * Me.m_ddi_scve))
        ' p11 and p12 are the bottom corners and p22 coincides with p0, giving the window frame
        ' from m_ddi_zmax at the top down to m_ddi_zmin.
        Dim p12 As G2dPunto = p11.Traslato(lar, 0)

        Dim p21 As G2dPunto
        Dim p22 As New G2dPunto(p0.x, p0.y - ((Me.m_ddi_zmax - Me.m_ddi_zmax) * Me.m_ddi_scve))

        p21 = p22.Traslato(lar, 0)

        Dim pol_cor As New G2dPoligono(4)

        pol_cor.Vertice(0) = p11
        pol_cor.Vertice(1) = p12
        pol_cor.Vertice(2) = p21
        pol_cor.Vertice(3) = p22

        ' The frame is added before the range checks, so it remains even when no qc data fall in
        ' the band.
        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_dgc, Me.m_sre_dgs)

        'Calcolo i valorio di ni minimo e massimo

        If Not (Geo.QcMinMax(Me.m_d.ProvaCpt(icpt), Me.m_ddi_zmax, Me.m_ddi_zmin, qcmin, qcmax)) Then Exit Sub

        ' No positive values or a negative span ends the method; a zero span is widened to ±5
        ' below so the scale factor stays finite.
        If qcmin <= 0 AndAlso qcmax <= 0 Then Exit Sub

        If qcmax - qcmin < 0 Then Exit Sub ' ERRORE

        ' With qcmin = qcmax = 3, the range becomes -2..8 and, with DisDiaCptIn0 set, stays -2..8
        ' because Min keeps the lower value.
        If qcmax - qcmin = 0 Then
            qcmax = qcmin + 5
            qcmin = qcmin - 5

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaCptIn0 Then
                qcmin = Min(qcmin, 0)
            End If

        Else
            ' The 10% padding per side turns qc 2..12 into 1..13.
            Dim s As Double = qcmax - qcmin
            qcmax = qcmax + 0.1 * s
            qcmin = qcmin - 0.1 * s

            'Se imposto che lo zero venga comunque disegnato
            If Me.m_o.DisDiaCptIn0 Then
                qcmin = Min(qcmin, 0)
            End If

        End If

        'Fattore conversione distanze

        scanz = lar / (qcmax - qcmin)

        'Scrivo i valori con passo adeguato
        If Me.m_o.DisDiaQuoVal Then
            Dim pasnq As Double

            ' One fifth of the padded range is the raw step; for 1..13 that is 2.4 before it goes
            ' through ArrotondaACifraSignificativa.
            pasnq = (qcmax - qcmin) / 5

            pasnq = ArrotondaACifraSignificativa(pasnq, 1)

            Dim imin As Double
            Dim imax As Double

            imin = Floor(qcmin / pasnq) * pasnq
            imax = Ceiling(qcmax / pasnq) * pasnq

            While imin < imax - pasnq
                imin = imin + pasnq
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= qcmin + 0.5 * pasnq) AndAlso (imin <= qcmax - 0.5 * pasnq) Then
                    Dim p11q As G2dPunto
                    Dim p12q As G2dPunto
                    Dim txtq As String
                    p11q = p0.Traslato(scanz * (imin - qcmin), 0)
                    p12q = p0.Traslato(scanz * (imin - qcmin), -Me.m_ddi_scve * (Me.m_ddi_zmax - Me.m_ddi_zmin))

                    ' Value labels go through ind.UMConvenzioni.TestoNumero instead of being
                    ' rounded to integers, so their format follows the unit conventions.
                    txtq = ind.UMConvenzioni.TestoNumero(imin, UMisConvenzioni.Tipologia.NumeroGenerico, topz1.OpzioniNumero)

                    'Coordinate riferite al punto in basso a sinistra
                    dis.AggiungiSegmento(p11q, p12q, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)
                    dis.AggiungiTesto(p11q, txtq, 0.0, G2d.Allineamento.SottoCentro, String.Empty, Drawing.Color.Black, Me.m_ste_tpi)
                End If
            End While
        End If


        ' The depth grid uses the fixed 100-unit step and the half-step margin rule shared by all
        ' columns.
        If Me.m_o.DisDiaQuoVer Then
            Dim pasz As Double
            Dim imin As Double
            Dim imax As Double

            pasz = 100

            pasz = ArrotondaACifraSignificativa(pasz, 1)

            imin = Floor(Me.m_ddi_zmin / pasz) * pasz
            imax = Ceiling(Me.m_ddi_zmax / pasz) * pasz

            While imin < imax - pasz
                imin = imin + pasz
                'Si stampa se supera di 0.5pasnq l'inizio della scala visibile e l'estremo finale sta dentro la scala visibile
                If (imin >= Me.m_ddi_zmin + 0.5 * pasz) AndAlso (imin <= Me.m_ddi_zmax - 0.5 * pasz) Then
                    Dim p11z As G2dPunto
                    Dim p12z As G2dPunto
                    Dim txtz As String
                    p11z = p0.Traslato(0, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))
                    p12z = p0.Traslato(lar, -Me.m_ddi_scve * (Me.m_ddi_zmax - imin))

                    txtz = String.Format("{0}", Round(imin, 0))


                    dis.AggiungiSegmento(p11z, p12z, String.Empty, Drawing.Color.Gray, Me.m_str_dv1)

                End If
            End While
        End If

        ' The polyline gets exactly one vertex per reading from indq1 to indq2. Vertices are
        ' stored from index 0 through q - indq1: indq1 = 3 and indq2 = 7 give five vertices, 0..4.
        Geo.IndiciDatiQuote(Me.m_d.ProvaCpt(icpt), Me.m_ddi_zmax, Me.m_ddi_zmin, indq1, indq2)
        pli = New G2dPolilinea(indq2 - indq1 + 1)
        For q As Int32 = indq1 To indq2
            ' x maps Geo.QcInd through the padded range and y maps the reading's own depth Z(q).
            ' Vertices therefore keep reading order, and the line is not clipped to the window.
            pli.Vertice(q - indq1) = New G2dPunto(p0.x + (Geo.QcInd(Me.m_d.ProvaCpt(icpt), q) - qcmin) * scanz, p0.y - Me.m_ddi_scve * (Me.m_ddi_zmax - Me.m_d.ProvaCpt(icpt).Z(q)))
        Next
        ' The polyline is drawn with the DisDiaColCptQc colour and the m_str_dv0 stroke.
        dis.AggiungiPolilinea(pli, String.Empty, Me.m_o.DisDiaColCptQc, Me.m_str_dv0)
    End Sub


#End Region


#Region "Classe disegno Cpt qt"
    'Titolo

    Private Sub DisegnaCptQtTitolo(dis As ICadDisegno, icpt As Int32, p0 As G2dPunto, lar As Double, ind As IndicazioniDisegno)
        ' Builds the CPT qt title cell exactly as the qc one, differing only in the quantity name
        ' on the second text line.
        Dim topz1 As OpzTesto = OpzTesto.Predefinito

        Dim pol_cor As G2dPoligono

        pol_cor = New G2dPoligono(4)

        pol_cor.Vertice(0) = p0
        pol_cor.Vertice(1) = p0.Traslato(lar, 0)
        pol_cor.Vertice(2) = p0.Traslato(lar, Me.m_ddi_alti)
        pol_cor.Vertice(3) = p0.Traslato(0, Me.m_ddi_alti)
        dis.AggiungiPoligono(pol_cor, String.Empty, Drawing.Color.Black, Me.m_str_tic, Me.m_sre_tis)
        ' The test is labelled icpt + 1, followed by "qt" and the unit symbol for NumeroGenerico
        ' from the drawing's unit conventions.
        Dim txt As String = String.Format("C.P.T. {0}", icpt + 1) & Environment.NewLine & "qt" _
         & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.NumeroGenerico, topz1.OpzioniSimbolo)
        Dim marg As New G2d.MarginiRett(Me.m_ddi_alti / 20)
        ' The text box covers the rectangle just drawn, with m_ddi_alti / 20 margins, Centrato
        ' alignment and shrink-to-fit.
        dis.AggiungiCasellaTesto(p0, lar, Me.m_ddi_alti, txt, 0, G2d.Allineamento.Centrato, MCAdattamento.Restringi,
                                 marg, String.Empty, Drawing.Color.Black, Me.m_ste_tit)
    End Sub


#End Region

End Class
