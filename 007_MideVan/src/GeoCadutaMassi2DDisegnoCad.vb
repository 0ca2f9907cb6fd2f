''' <summary>
''' Draws results held in a GeoCadutaMassi2D.DatiAnalisi into an ICadDisegno, through four public
''' routines that each take their own options class. DisegnaTraiettoria plots one trajectory with
''' its event points, optional energy and speed profiles stacked above it, and a table of per-event
''' values below it. DisegnaGraficoBarriera and DisegnaGraficoSezione pass the statistics of one
''' barrier or one section to StatDisegnoCad, which draws a relative-frequency chart and, beneath
''' it, a normal-distribution chart. DisegnaGraficoSezioni plots min, max, mean and 0.95 series
''' along all sections through CadDisegniStandard.DisegnaGrafico. Styles are looked up in dis.Stili
''' by the options' Prefisso plus a fixed suffix, created if missing and then overwritten, so calls
''' that share a prefix share and resize the same styles. Text heights and line widths follow the
''' extent being drawn, scaled by the options' coefficients, and labels are English only when
''' CodiceLingua matches "en" ignoring case.
''' </summary>
Public Module GeoCadutaMassi2DDisegnoCad


#Region "Disegno"

#Region "Traiettoria"

    ''' <summary>
    ''' Settings read by DisegnaTraiettoria and by the private Crea functions, which call
    ''' AltezzaTesto and SpessoreLinea on the trajectory's bounding box.
    ''' </summary>
    Public Class OpzioniTraiettoria

#Region "Proprieta"

        ''' <summary>
        ''' Tested bit by bit with And, once against Energia and once against Velocita, so both
        ''' profiles can be requested together; the trajectory itself and the value table are drawn
        ''' whatever this holds.
        ''' </summary>
        Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla

        Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito

        ''' <summary>
        ''' Produces every formatted number, measure and unit symbol in the labels of
        ''' DisegnaTraiettoria.
        ''' </summary>
        Public Property UMSistema As UMisSistema = UMisSistema.Predefinito

        ''' <summary>
        ''' DisegnaTraiettoria passes the whole object to TestoMisura, but only OpzioniNumero to
        ''' TestoNumero and only OpzioniSimbolo to TestoSimbolo.
        ''' </summary>
        Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        ''' <summary>
        ''' Only a case-insensitive match with "en" selects English labels; every other code gives
        ''' Italian.
        ''' </summary>
        Public Property CodiceLingua As String = System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName

        ''' <summary>
        ''' Placed in front of every style name such as "_Tratto0". Drawings built with the same
        ''' prefix share those styles, and the last call that sets them decides their size.
        ''' </summary>
        Public Property Prefisso As String = "Mas2D"

        ''' <summary>
        ''' When True, each value row of the table under the trajectory gets an extra row with the
        ''' change from the previous event, placed midway between the two events.
        ''' </summary>
        Public Property Parziali As Boolean = True

        ''' <summary>
        ''' When True, gray guide segments join each plotted event to its axis.
        ''' </summary>
        Public Property Tratti As Boolean = True

        ''' <summary>
        ''' Multiplier on the text height that AltezzaTesto returns; 2 doubles every label of the
        ''' trajectory drawing.
        ''' </summary>
        Public Property CoefficienteTesti As Double = 1

        ''' <summary>
        ''' Multiplier on the line width that SpessoreLinea returns.
        ''' </summary>
        Public Property CoefficienteLinee As Double = 1

        ''' <summary>
        ''' Horizontal stretch of the trajectory drawing. The event points, the polyline and the
        ''' profiles are scaled in x by this factor about the left edge of the bounding box, and the
        ''' box is widened to match.
        ''' </summary>
        Public Property ScalaX As Double = 1

#End Region

#Region "Costruttori"

        Public Sub New()
            ' Labels are rounded to two significant digits rather than to a fixed number of
            ' decimals.
            OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            OpzTesto.OpzioniNumero.CifreSignificative = 2
        End Sub

#End Region

#Region "Metodi interni"

        ''' <summary>
        ''' One fortieth of the box height, times CoefficienteTesti: a box 2000 high with
        ''' coefficient 1.5 gives 2000/40*1.5 = 75. The width plays no part, so a long flat
        ''' trajectory gets small labels.
        ''' </summary>
        Friend Function AltezzaTesto(r As G2dRett) As Double
            Dim res As Double = r.Altezza / 40
            res *= CoefficienteTesti
            Return res
        End Function

        ''' <summary>
        ''' Half the sum of the x-stretched width and the height, divided by 300, times
        ''' CoefficienteLinee: width 6000, height 2000 and ScalaX 1 give 0.5*8000/300 ≈ 13.3.
        ''' DisegnaTraiettoria passes the box before widening it by ScalaX, so the stretch is
        ''' counted only once here.
        ''' </summary>
        Friend Function SpessoreLinea(r As G2dRett) As Double
            Dim res As Double = 0.5 * (r.Base * ScalaX + r.Altezza) / 300
            res *= CoefficienteLinee
            Return res
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Builds the eight styles from the trajectory's bounding box. It then draws the energy and/or
    ''' speed profiles above the box when TipoGrafico asks for them, followed by the axes, the
    ''' segments between successive events and the sampled polyline. Last comes a table under the x
    ''' axis with time, distance, level, speed and energy for each event. Every offset is a multiple
    ''' of a, the height of style Testo0, so the layout grows with the labels. Nothing already in
    ''' dis is removed; entities are only added.
    ''' </summary>
    Public Sub DisegnaTraiettoria(da As GeoCadutaMassi2D.DatiAnalisi, itr As Integer, dis As ICadDisegno, opz As OpzioniTraiettoria)
        ' Sampled trajectory polyline. Its extent sizes text and lines, and after the x stretch it
        ' is drawn in red.
        Dim linea As G2dPolilinea = da.LineaTraiettoria(itr, 0.1, 10)

        ' Read before the ScalaX widening below, so the styles are sized on the unstretched box.
        Dim r As G2dRett = linea.Limiti

        ' creazione degli stili grafici usati

        Dim stTratto0 As Integer
        Dim stTratto1 As Integer
        Dim stTratto2 As Integer
        Dim stTratto3 As Integer
        Dim stTesto0 As Integer
        Dim stTesto1 As Integer
        Dim stTesto2 As Integer
        Dim stTesto3 As Integer
        ' Each builder creates or updates its style and returns the index the Aggiungi calls use.
        ' All of them run before anything is drawn, because a is read from Testo0 afterwards.
        stTratto0 = CreaStTratto0(dis, opz.Prefisso & "_Tratto0", opz, r)
        stTratto1 = CreaStTratto1(dis, opz.Prefisso & "_Tratto1", opz, r)
        stTratto2 = CreaStTratto2(dis, opz.Prefisso & "_Tratto2", opz, r)
        stTratto3 = CreaStTratto3(dis, opz.Prefisso & "_Tratto3", opz, r)
        stTesto0 = CreaStTesto0(dis, opz.Prefisso & "_Testo0", opz, r)
        stTesto1 = CreaStTesto1(dis, opz.Prefisso & "_Testo1", opz, r)
        stTesto2 = CreaStTesto2(dis, opz.Prefisso & "_Testo2", opz, r)
        stTesto3 = CreaStTesto3(dis, opz.Prefisso & "_Testo3", opz, r)
        '        
        ' tracciatura degli oggetti di disegno
        Dim a As Double

        ' Keeps PMin and moves PMax so that r.Base becomes the stretched width. PMin.x 0, width
        ' 100 and ScalaX 2 give PMax.x 200 and r.Base 200, and the axis and separator lengths
        ' below use that width.
        If opz.ScalaX <> 1 Then
            r.PMax = New G2dPunto(r.PMin.x + r.Base * opz.ScalaX, r.PMax.y)
        End If

        ' The spacing unit of the whole layout; it equals the height CreaStTesto0 has just given
        ' to Testo0.
        a = dis.Stili.StileTesto(stTesto0).Testo.Altezza


        Dim nev As Integer
        Dim d As Double

        ' Number of events of the trajectory. With 0, no event segments, guides or table cells are
        ' drawn, only the axes, the polyline and any profile curves.
        nev = da.DatiTraiettorie(itr).NumeroEventi

        ' P1,P2... origini
        Dim P1 As G2dPunto, P2 As G2dPunto, P3 As G2dPunto, P4 As G2dPunto

        ' Q1,Q2... punti centrali
        Dim Q1 As G2dPunto
        Dim Q2 As G2dPunto
        Dim Q3 As G2dPunto

        ' R1,R2... punti estremi sinistri
        Dim R1 As G2dPunto
        Dim R2 As G2dPunto
        Dim R3 As G2dPunto

        ' S1,S2... punti estremi destri
        Dim S1 As G2dPunto
        Dim S2 As G2dPunto
        Dim S3 As G2dPunto
        Dim S4 As G2dPunto


        ' base del sistema cartesiano
        P1 = r.PMin.Traslato(-a, -a)
        ' The x axis starts a to the left of and a below the box corner and ends a past the right
        ' edge.
        S1 = r.PMin.Traslato(r.Base + a, -a)

        ' altezza del sistema cartesiano
        P2 = r.PMin.Traslato(-a, -a)
        ' The y axis rises from the same corner to a above the top of the box.
        S2 = r.PMin.Traslato(-a, r.Altezza + a)

        ' grafico dell'energia
        Q1 = r.PMin.Traslato(-a, r.Altezza + a)
        ' The base line of the energy chart sits a above the box and spans its width plus 2a. Its
        ' vertical axis, P3 to S3, is half the box height plus 2a tall.
        R2 = Q1.Traslato(r.Base + 2 * a, 0)
        P3 = Q1
        S3 = P3.Traslato(0, 0.5 * r.Altezza + a + a)

        ' grafico della velocità
        Q3 = r.PMin.Traslato(-a, r.Altezza + a)
        ' Until the energy test below, the speed chart takes the energy chart's place, so when it
        ' is drawn alone it sits directly above the box.
        R3 = Q1.Traslato(r.Base + 2 * a, 0)
        P4 = Q1
        S4 = P3.Traslato(0, 0.5 * r.Altezza + a + a)

        ' con il grafico dell'energia, quello della velocità va sopra
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then
            ' Raises the speed chart by the full height of the energy chart, 0.5*r.Altezza + 2a,
            ' so the two charts do not overlap.
            Q3 = r.PMin.Traslato(-a, r.Altezza + a + 0.5 * r.Altezza + a + a)
            R3 = Q3.Traslato(r.Base + 2 * a, 0)
            P4 = Q3
            S4 = P4.Traslato(0, 0.5 * r.Altezza + a + a)
        End If


        ' disegno del grafico dell'energia
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then

            Dim l As G2dPolilinea
            ' Energy profile of the same trajectory. Its bounding box rg is used to fit the curve
            ' into the chart area.
            l = da.LineaTraiettoria(itr, GeoCadutaMassi2D.DatiMoto.Energia, 0.1, 10)
            Dim rg As G2dRett = l.Limiti

            ' A flat profile has zero height and would make f a division by zero. In that case
            ' none of the energy chart is drawn, not even its axes.
            If rg.Altezza > 0 Then
                dis.AggiungiSegmento(Q1, R2, String.Empty, Color.Black, stTratto0)
                dis.AggiungiSegmento(P3, S3, String.Empty, Color.Black, stTratto0)
                ' Moves the profile so that the corner of its box lands a inside the chart corner
                ' Q1.
                Dim v As New G2dVettore(Q1.x + a - rg.PMin.x, Q1.y + a - rg.PMin.y)
                l.Trasla(v)
                Dim f As Double
                ' Fits the profile into half the trajectory box height: rg.Altezza 500 and
                ' r.Altezza 2000 give f = 2, which makes a curve 1000 high.
                f = 0.5 * r.Altezza / rg.Altezza
                Dim trsf As New G2dTrasf
                ' Stretches x by ScalaX and y by f about the point the translation moved the
                ' profile corner to, so that corner stays where it is.
                trsf.ImpScala(opz.ScalaX, f, Q1.x + a, Q1.y + a)
                l.Trasforma(trsf)
                dis.AggiungiPolilinea(l, String.Empty, Color.Red, stTratto0)

                ' Each event's energy goes through the same translation and scaling as the curve.
                ' A gray guide then runs from the chart's vertical axis to that point, and the
                ' value is written a to the left of the axis.
                For i As Integer = 0 To nev - 1
                    Dim E As G2dPunto = da.DatiTraiettorie(itr)(i).Punto
                    Dim Eh0 As Double = da.DatiTraiettorie(itr)(i).EnergiaTr0
                    Dim Eloc As G2dPunto
                    Dim EE As G2dPunto
                    Dim et As String
                    Eloc = New G2dPunto(E.x, Eh0)
                    Eloc = Eloc + v
                    EE = trsf.Trasforma(Eloc)
                    Eloc = New G2dPunto(P3.x, EE.y)
                    If opz.Tratti Then
                        dis.AggiungiSegmento(Eloc, EE, String.Empty, Color.Gray, stTratto3)
                    End If
                    ' TestoMisura receives the whole OpzTesto here, while the table below formats
                    ' with TestoNumero and only OpzioniNumero.
                    et = opz.UMSistema.TestoMisura(Eh0, UMisGrandezza.Energia, opz.OpzTesto)
                    dis.AggiungiTesto(Eloc.Traslato(-a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto1)
                Next i

            End If

        End If

        ' disegno del grafico della velocita
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Velocita) = GeoCadutaMassi2D.DatiMoto.Velocita Then

            Dim l As G2dPolilinea
            ' Speed profile, handled exactly like the energy one but anchored at Q3.
            l = da.LineaTraiettoria(itr, GeoCadutaMassi2D.DatiMoto.Velocita, 0.1, 10)
            Dim rg As G2dRett = l.Limiti

            ' Same zero-height guard as the energy chart.
            If rg.Altezza > 0 Then
                dis.AggiungiSegmento(Q3, R3, String.Empty, Color.Black, stTratto0)
                dis.AggiungiSegmento(P4, S4, String.Empty, Color.Black, stTratto0)
                Dim v As New G2dVettore(Q3.x + a - rg.PMin.x, Q3.y + a - rg.PMin.y)
                l.Trasla(v)
                Dim f As Double
                ' As for energy, f maps the profile height to half the trajectory box height.
                f = 0.5 * r.Altezza / rg.Altezza
                Dim trsf As New G2dTrasf
                trsf.ImpScala(opz.ScalaX, f, Q3.x + a, Q3.y + a)
                l.Trasforma(trsf)
                dis.AggiungiPolilinea(l, String.Empty, Color.Red, stTratto0)

                For i As Integer = 0 To nev - 1
                    Dim E As G2dPunto = da.DatiTraiettorie(itr)(i).Punto
                    Dim Vloc As G2dPunto
                    Dim Vg As G2dPunto
                    Dim et As String
                    Dim vel As Double
                    ' The plotted ordinate is the magnitude of the event's Velocita0, the same
                    ' value that is written as the label.
                    Vloc = New G2dPunto(E.x, da.DatiTraiettorie(itr)(i).Velocita0.Modulo)
                    Vloc = Vloc + v
                    Vg = trsf.Trasforma(Vloc)
                    vel = da.DatiTraiettorie(itr)(i).Velocita0.Modulo
                    Vloc = New G2dPunto(P4.x, Vg.y)
                    If opz.Tratti Then
                        dis.AggiungiSegmento(Vloc, Vg, String.Empty, Color.Gray, stTratto3)
                    End If
                    et = opz.UMSistema.TestoMisura(vel, UMisGrandezza.Velocita, opz.OpzTesto)
                    dis.AggiungiTesto(Vloc.Traslato(-a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto1)
                Next i
            End If

        End If

        P1 = r.PMin.Traslato(-a, -a)
        S1 = r.PMin.Traslato(r.Base + a, -a)
        P2 = r.PMin.Traslato(-a, -a)
        S2 = r.PMin.Traslato(-a, r.Altezza + a)


        ' Axes of the trajectory chart itself, drawn after the profiles.
        dis.AggiungiSegmento(P1, S1, String.Empty, Color.Black, stTratto0)
        dis.AggiungiSegmento(P2, S2, String.Empty, Color.Black, stTratto0)

        Dim trasfa As New G2dTrasf

        ' Stretches x by ScalaX about (P1.x+a, P2.y+a), which is r.PMin, and leaves y untouched.
        ' With PMin.x 100 and ScalaX 2, an event at x 150 moves to x 200.
        trasfa.ImpScala(opz.ScalaX, 1, P1.x + a, P2.y + a)
        ' Starts at 1 so that every segment has a previous event, and joins the events in order
        ' with dashed brown segments. With fewer than two events no segment is drawn.
        For i As Integer = 1 To nev - 1
            Dim E1 As G2dPunto = da.DatiTraiettorie(itr)(i - 1).Punto
            Dim E2 As G2dPunto = da.DatiTraiettorie(itr)(i).Punto
            dis.AggiungiSegmento(trasfa.Trasforma(E1), trasfa.Trasforma(E2), String.Empty, Color.Brown, stTratto1)
        Next i
        ' Transforms the sampled polyline in place so it lines up with the stretched events.
        linea.Trasforma(trasfa)
        dis.AggiungiPolilinea(linea, String.Empty, Color.Red, stTratto0)

        ' For each event the loop draws a gray guide to the y axis with the event's level, then a
        ' guide down to the x axis, then a column of table cells going down from below the axis.
        ' Row titles and row separators are added only when i is 0.
        For i As Integer = 0 To nev - 1

            Q2 = da.DatiTraiettorie(itr)(i).Punto

            ' Stretched position. Its y is unchanged, so the label written beside the y axis shows
            ' the event's own level.
            Q2 = trasfa.Trasforma(Q2)

            ' Left end of the horizontal guide, on the y axis.
            R1 = New G2dPunto(r.PMin.x - a, Q2.y)
            S2 = Q2
            If opz.Tratti Then
                dis.AggiungiSegmento(R1, S2, String.Empty, Color.Gray, stTratto3)
            End If

            Dim et As String
            Dim q As Double

            ' Formatted with TestoMisura and the full text options, like the profile labels.
            et = opz.UMSistema.TestoMisura(Q2.y, UMisGrandezza.Lunghezza, opz.OpzTesto)
            dis.AggiungiTesto(R1.Traslato(-a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto1)

            '###################################################


            R2 = New G2dPunto(Q2.x, r.PMin.y - a)
            ' S2 is reused as the upper end of the vertical guide down to the x axis.
            S2 = Q2
            If opz.Tratti Then
                dis.AggiungiSegmento(R2, S2, String.Empty, Color.Gray, stTratto3)
            End If

            ' Elapsed time since the first event. It is written without a unit; the unit symbol
            ' goes into the row title.
            q = da.DatiTraiettorie(itr)(i).Tempo - da.DatiTraiettorie(itr)(0).Tempo
            et = opz.UMSistema.TestoNumero(q, UMisGrandezza.Tempo, opz.OpzTesto.OpzioniNumero)
            ' Each table row takes a band 2a high: R2 drops by a, the text is placed, and R2 drops
            ' by another a. With a = 10 and r.PMin.y = 0, R2 starts at -10 and the time text sits
            ' at -20. Without partial rows, the separator follows at -30 and the distance text at
            ' -40.
            R2.y = R2.y - a
            dis.AggiungiTesto(R2, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto1)
            If i = 0 Then
                et = opz.UMSistema.TestoSimbolo(UMisGrandezza.Tempo, opz.OpzTesto.OpzioniSimbolo)
                ' Row titles are chosen by the same case-insensitive "en" test used throughout the
                ' module.
                If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                    et = "Time " & et
                Else
                    et = "Tempo " & et
                End If
                ' The title is anchored 2a to the left of the first event's column with
                ' CentroSinistra alignment, in the larger Testo0 style.
                dis.AggiungiTesto(R2.Traslato(-2 * a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto0)
            End If
            R2.y = R2.y - a

            '#########

            If opz.Parziali Then
                ' A partial row adds another 2a band. For event 0 the band stays empty, because
                ' there is no previous event.
                R2.y = R2.y - a
                If i > 0 Then
                    q = da.DatiTraiettorie(itr)(i).Tempo - da.DatiTraiettorie(itr)(i - 1).Tempo
                    et = opz.UMSistema.TestoNumero(q, UMisGrandezza.Tempo, opz.OpzTesto.OpzioniNumero)
                    ' Midpoint of the raw x of the two events, stretched by trasfa like the events
                    ' themselves, so the interval value sits between their columns.
                    Dim xm As Double = 0.5 * (da.DatiTraiettorie(itr)(i).Punto.x + da.DatiTraiettorie(itr)(i - 1).Punto.x)
                    Dim T1 As New G2dPunto(xm, R2.y)
                    T1 = trasfa.Trasforma(T1)
                    ' Time intervals always use style Testo2; the other partial rows switch to
                    ' Testo3 when the change is negative.
                    dis.AggiungiTesto(T1, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto2)
                End If
                R2.y = R2.y - a
            End If
            '##########
            If i = 0 Then
                ' Separator drawn once, at the first event. It runs from a left of that event's
                ' column to r.Base+a right of it, and r.Base is already the stretched width.
                dis.AggiungiSegmento(R2.Traslato(-a, 0), R2.Traslato(r.Base + a, 0), String.Empty, Color.DarkGray, stTratto2)
            End If
            ' Horizontal distance from the first event, in raw units without the stretch.
            q = da.DatiTraiettorie(itr)(i).Punto.x - da.DatiTraiettorie(itr)(0).Punto.x
            et = opz.UMSistema.TestoNumero(q, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
            R2.y = R2.y - a
            dis.AggiungiTesto(R2, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto1)

            If i = 0 Then
                et = opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
                If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                    et = "Distance " & et
                Else
                    et = "Distanza " & et
                End If
                dis.AggiungiTesto(R2.Traslato(-2 * a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto0)
            End If
            R2.y = R2.y - a

            '#########

            If opz.Parziali Then
                R2.y = R2.y - a
                If i > 0 Then
                    d = da.DatiTraiettorie(itr)(i).Punto.x - da.DatiTraiettorie(itr)(i - 1).Punto.x
                    et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
                    Dim xm As Double = 0.5 * (da.DatiTraiettorie(itr)(i).Punto.x + da.DatiTraiettorie(itr)(i - 1).Punto.x)
                    Dim T1 As New G2dPunto(xm, R2.y)
                    T1 = trasfa.Trasforma(T1)
                    ' Green Testo2 for a change of zero or more, red Testo3 for a negative change.
                    dis.AggiungiTesto(T1, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, If(d >= 0, stTesto2, stTesto3))
                End If
                R2.y = R2.y - a
            End If

            '##########

            If i = 0 Then
                dis.AggiungiSegmento(R2.Traslato(-a, 0), R2.Traslato(r.Base + a, 0), String.Empty, Color.DarkGray, stTratto2)
            End If
            ' Absolute level of the event, not measured from the first event as time and distance
            ' are.
            d = da.DatiTraiettorie(itr)(i).Punto.y
            et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
            R2.y = R2.y - a
            dis.AggiungiTesto(R2, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto1)

            If i = 0 Then
                et = opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
                If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                    et = "Z Level " & et
                Else
                    et = "Quota " & et
                End If
                dis.AggiungiTesto(R2.Traslato(-2 * a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto0)
            End If
            R2.y = R2.y - a

            '#######

            If opz.Parziali Then
                R2.y = R2.y - a
                If i > 0 Then
                    ' Change in level between consecutive events; a descent gives a negative d and
                    ' a red label.
                    d = da.DatiTraiettorie(itr)(i).Punto.y - da.DatiTraiettorie(itr)(i - 1).Punto.y
                    et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
                    Dim xm As Double = 0.5 * (da.DatiTraiettorie(itr)(i).Punto.x + da.DatiTraiettorie(itr)(i - 1).Punto.x)
                    Dim T1 As New G2dPunto(xm, R2.y)
                    T1 = trasfa.Trasforma(T1)
                    dis.AggiungiTesto(T1, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, If(d >= 0, stTesto2, stTesto3))
                End If
                R2.y = R2.y - a
            End If
            '###########
            If i = 0 Then
                dis.AggiungiSegmento(R2.Traslato(-a, 0), R2.Traslato(r.Base + a, 0), String.Empty, Color.DarkGray, stTratto2)
            End If
            ' The speed row uses the magnitude of Velocita0, the value the speed profile plots.
            d = da.DatiTraiettorie(itr)(i).Velocita0.Modulo
            et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Velocita, opz.OpzTesto.OpzioniNumero)
            R2.y = R2.y - a
            dis.AggiungiTesto(R2, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto1)

            If i = 0 Then
                et = opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo)
                If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                    et = "Speed " & et
                Else
                    et = "Velocità " & et
                End If
                dis.AggiungiTesto(R2.Traslato(-2 * a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto0)
            End If
            R2.y = R2.y - a

            '#########

            If opz.Parziali Then
                R2.y = R2.y - a
                If i > 0 Then
                    ' Change in speed magnitude from the previous event.
                    d = da.DatiTraiettorie(itr)(i).Velocita0.Modulo - da.DatiTraiettorie(itr)(i - 1).Velocita0.Modulo
                    et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Velocita, opz.OpzTesto.OpzioniNumero)
                    Dim xm As Double = 0.5 * (da.DatiTraiettorie(itr)(i).Punto.x + da.DatiTraiettorie(itr)(i - 1).Punto.x)
                    Dim T1 As New G2dPunto(xm, R2.y)
                    T1 = trasfa.Trasforma(T1)
                    dis.AggiungiTesto(T1, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, If(d >= 0, stTesto2, stTesto3))
                End If
                R2.y = R2.y - a
            End If
            If i = 0 Then
                dis.AggiungiSegmento(R2.Traslato(-a, 0), R2.Traslato(r.Base + a, 0), String.Empty, Color.DarkGray, stTratto2)
            End If
            ' The energy row uses EnergiaTr0, the quantity the energy profile plots.
            d = da.DatiTraiettorie(itr)(i).EnergiaTr0
            et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Energia, opz.OpzTesto.OpzioniNumero)
            R2.y = R2.y - a
            dis.AggiungiTesto(R2, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, stTesto1)

            If i = 0 Then
                et = opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo)
                If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                    et = "Energy " & et
                Else
                    et = "Energia " & et
                End If
                dis.AggiungiTesto(R2.Traslato(-2 * a, 0), et, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, stTesto0)
            End If
            R2.y = R2.y - a

            '#########

            If opz.Parziali Then
                R2.y = R2.y - a
                If i > 0 Then
                    ' Change in EnergiaTr0 from the previous event; a loss shows in red.
                    d = da.DatiTraiettorie(itr)(i).EnergiaTr0 - da.DatiTraiettorie(itr)(i - 1).EnergiaTr0
                    et = opz.UMSistema.TestoNumero(d, UMisGrandezza.Energia, opz.OpzTesto.OpzioniNumero)
                    Dim xm As Double = 0.5 * (da.DatiTraiettorie(itr)(i).Punto.x + da.DatiTraiettorie(itr)(i - 1).Punto.x)
                    Dim T1 As New G2dPunto(xm, R2.y)
                    T1 = trasfa.Trasforma(T1)
                    dis.AggiungiTesto(T1, et, 0, G2d.Allineamento.Centrato, String.Empty, Color.Black, If(d >= 0, stTesto2, stTesto3))
                End If
                R2.y = R2.y - a
            End If

            If i = 0 Then
                ' Closing separator under the last row of the table.
                dis.AggiungiSegmento(R2.Traslato(-a, 0), R2.Traslato(r.Base + a, 0), String.Empty, Color.DarkGray, stTratto2)
            End If
            '###########
        Next i

    End Sub

#End Region

#Region "Grafico barriera"

    ''' <summary>
    ''' Settings for DisegnaGraficoBarriera. Origine and Dimensioni place and size the first chart,
    ''' with Dimensioni.u as width and Dimensioni.v as height; the second chart goes below the
    ''' first.
    ''' </summary>
    Public Class OpzioniBarriera

        ''' <summary>
        ''' DisegnaGraficoBarriera compares this by equality, not as a flag. Only exactly Velocita
        ''' or exactly Energia changes the chart; any other value, combined flags included, shows
        ''' impact height.
        ''' </summary>
        Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla


        ''' <summary>
        ''' Only OpzioniNumero.Decimali is read from this object, as the decimals of the Y values.
        ''' </summary>
        Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        ''' <summary>
        ''' Any code other than "en", ignoring case, gives Italian titles and default names.
        ''' </summary>
        Public Property CodiceLingua As String = System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName

        ''' <summary>
        ''' Passed unchanged to StatDisegnoCad as its style prefix.
        ''' </summary>
        Public Property Prefisso As String = "Mas2D"

        Public Property Origine As G2dPunto = G2dPunto.Zero


        Public Property Dimensioni As G2dVettore = G2dVettore.Zero

        Public Property CoefficienteTesti As Double = 1

        Public Property CoefficienteLinee As Double = 1

        ''' <summary>
        ''' Two fixed decimals, which become NumeroDecimaliY of both charts.
        ''' </summary>
        Public Sub New()
            OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            OpzTesto.OpzioniNumero.Decimali = 2
        End Sub

    End Class

    ''' <summary>
    ''' Draws two charts for barrier ibar through StatDisegnoCad. The first is a ten-class
    ''' relative-frequency chart of the chosen quantity. The second, 1.25 chart heights lower, gets
    ''' the same statistics with a normal distribution built from their mean and
    ''' ScartoQuadraticoMedioN, together with the mean and the matching …95 value.
    ''' </summary>
    Public Sub DisegnaGraficoBarriera(da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, dis As ICadDisegno, opz As OpzioniBarriera)
        Dim opzs As New StatDisegnoCad.OpzioniGrafico
        opzs.Origine = opz.Origine
        ' Each chart's width and height come from the u and v of Dimensioni.
        opzs.Larghezza = opz.Dimensioni.u
        opzs.Altezza = opz.Dimensioni.v
        opzs.NumeroClassi = 10
        opzs.ColoreDatiCampione = Color.Blue
        opzs.CoefficienteTesti = opz.CoefficienteTesti
        opzs.CoefficienteLinee = opz.CoefficienteLinee
        opzs.ColoreGraficoPopolazione = Color.Black
        opzs.ColoreGraficoMedia = Color.Violet
        opzs.Prefisso = opz.Prefisso
        opzs.NumeroDecimaliX = 1
        ' Y decimals follow the caller's text options; X decimals are fixed at 1.
        opzs.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali

        ' A barrier without a name gets a 1-based label: ibar 0 becomes "Barrier 1" or "Barriera
        ' 1".
        Dim nomebarriera As String = da.OriBarriera(ibar).Nome
        If String.IsNullOrEmpty(nomebarriera) Then
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                nomebarriera = String.Format("Barrier {0}", ibar + 1)
            Else
                nomebarriera = String.Format("Barriera {0}", ibar + 1)
            End If
        End If
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Height of impact")
        Else
            opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Altezza impatto")
        End If
        opzs.TitoloAsseX = "h [m]"
        ' X values are scaled by CoefValoriX: 0.01 for height and speed, 0.001 for energy.
        opzs.CoefValoriX = 0.01

        Dim st As StatIndici
        Dim super As Double
        ' The default statistics are the barrier's StatHim and StatHim95; the branch below swaps
        ' in the title, statistics and coefficient for speed or energy.
        st = da.DatiBarriere.StatHim(ibar)
        super = da.DatiBarriere.StatHim95(ibar)

        ' Because this is an equality test, a TipoGrafico with both Energia and Velocita set keeps
        ' the height statistics.
        If opz.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita Then

            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Speed")
            Else
                opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Velocità")
            End If
            opzs.TitoloAsseX = "v [m/s]"
            st = da.DatiBarriere.StatVel(ibar)
            super = da.DatiBarriere.StatVel95(ibar)
            opzs.CoefValoriX = 0.01
        ElseIf opz.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Energia Then
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Kinetic energy")
            Else
                opzs.TitoloDiagramma = String.Concat(nomebarriera, Environment.NewLine, "Energia cinetica")
            End If
            opzs.TitoloAsseX = "E [kJ]"
            st = da.DatiBarriere.StatEtr(ibar)
            super = da.DatiBarriere.StatEtr95(ibar)
            opzs.CoefValoriX = 0.001
        End If

        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloAsseY = "Relative frequency [%]"
        Else
            opzs.TitoloAsseY = "Frequenza relativa [%]"
        End If
        ' Y values are scaled by 100 to match the percent in the axis titles.
        opzs.CoefValoriY = 100
        ' The X range runs from the sample's minimum to its maximum.
        opzs.MinValoriX = st.IndiciPosizione.Minimo
        opzs.MaxValoriX = st.IndiciPosizione.Massimo
        StatDisegnoCad.DisegnaFrequenzaRelativa(st, dis, opzs)

        ' Moves the second chart down by 1.25 heights, leaving a gap of a quarter height: with
        ' Altezza 80 it moves 100 lower.
        opzs.Origine -= New G2dVettore(0, 1.25 * opzs.Altezza)
        ' The second chart gets a lighter sample colour; every other setting carries over from the
        ' first.
        opzs.ColoreDatiCampione = Color.LightBlue
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloAsseY = "Probability density [%]"
        Else
            opzs.TitoloAsseY = "Densità di probabilità [%]"
        End If

        Dim media As Double
        Dim sqm As Double

        media = st.IndiciPosizione.MediaAritmetica
        sqm = st.IndiciVariabilita.ScartoQuadraticoMedioN

        Dim distr As IStatDistribuzione
        ' Normal distribution whose parameters are the sample mean and ScartoQuadraticoMedioN.
        distr = New StatDistribuzioneNormale(media, sqm)


        ' Receives the same st as the histogram, the normal distribution, and the mean and …95
        ' value chosen above; the two Nothing arguments are left empty.
        StatDisegnoCad.DisegnaValoriCaratteristici(st, Nothing, distr, Nothing, media, super, dis, opzs)
    End Sub

#End Region

#Region "Grafico sezione"

    ''' <summary>
    ''' Same fields, defaults and constructor as OpzioniBarriera, read by DisegnaGraficoSezione.
    ''' </summary>
    Public Class OpzioniSezione

        Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla


        Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Public Property CodiceLingua As String = System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName

        Public Property Prefisso As String = "Mas2D"

        Public Property Origine As G2dPunto = G2dPunto.Zero


        Public Property Dimensioni As G2dVettore = G2dVettore.Zero

        Public Property CoefficienteTesti As Double = 1

        Public Property CoefficienteLinee As Double = 1

        Public Sub New()
            OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            OpzTesto.OpzioniNumero.Decimali = 2
        End Sub

    End Class

    ''' <summary>
    ''' Same two-chart layout as DisegnaGraficoBarriera, fed from the statistics of section isez in
    ''' da.DatiSezioni.
    ''' </summary>
    Public Sub DisegnaGraficoSezione(da As GeoCadutaMassi2D.DatiAnalisi, isez As Integer, dis As ICadDisegno, opz As OpzioniSezione)
        Dim opzs As New StatDisegnoCad.OpzioniGrafico
        opzs.Origine = opz.Origine
        opzs.Larghezza = opz.Dimensioni.u
        opzs.Altezza = opz.Dimensioni.v
        opzs.NumeroClassi = 10
        opzs.ColoreDatiCampione = Color.Blue
        opzs.CoefficienteTesti = opz.CoefficienteTesti
        opzs.CoefficienteLinee = opz.CoefficienteLinee
        opzs.ColoreGraficoPopolazione = Color.Black
        opzs.ColoreGraficoMedia = Color.Violet
        opzs.Prefisso = opz.Prefisso
        opzs.NumeroDecimaliX = 1
        opzs.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali

        ' A section without a name gets a 1-based number and its X divided by 100, in the current
        ' culture's N2 format. isez 2 and X 12345 give "Section 3; x=123.45m" in English under a
        ' culture that uses a dot as decimal separator.
        Dim nomesezione As String = da.DatiSezioni(isez).Nome
        If String.IsNullOrEmpty(nomesezione) Then

            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                nomesezione = String.Format("Section {0}; x={1:N2}m", isez + 1, da.DatiSezioni(isez).X / 100)
            Else
                nomesezione = String.Format("Sezione {0}; x={1:N2}m", isez + 1, da.DatiSezioni(isez).X / 100)
            End If
        End If
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Height over the slope profile")
        Else
            opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Quota sul profilo")
        End If
        opzs.TitoloAsseX = "h [m]"
        opzs.CoefValoriX = 0.01

        Dim st As StatIndici
        Dim super As Double
        ' Impact height is the default; speed or energy replaces it only when TipoGrafico equals
        ' that value exactly.
        st = da.DatiSezioni(isez).StatHim
        super = da.DatiSezioni(isez).StatHim95

        If opz.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Velocita Then

            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Speed")
            Else
                opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Velocità")
            End If
            opzs.TitoloAsseX = "v [m/s]"
            st = da.DatiSezioni(isez).StatVel
            super = da.DatiSezioni(isez).StatVel95
            opzs.CoefValoriX = 0.01

        ElseIf opz.TipoGrafico = GeoCadutaMassi2D.DatiMoto.Energia Then

            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Kinetic energy")
            Else
                opzs.TitoloDiagramma = String.Concat(nomesezione, Environment.NewLine, "Energia cinetica")
            End If
            opzs.TitoloAsseX = "E [kJ]"
            st = da.DatiSezioni(isez).StatEtr
            super = da.DatiSezioni(isez).StatEtr95
            opzs.CoefValoriX = 0.001

        End If
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloAsseY = "Relative frequency [%]"
        Else
            opzs.TitoloAsseY = "Frequenza relativa [%]"
        End If
        opzs.CoefValoriY = 100
        opzs.MinValoriX = st.IndiciPosizione.Minimo
        opzs.MaxValoriX = st.IndiciPosizione.Massimo
        StatDisegnoCad.DisegnaFrequenzaRelativa(st, dis, opzs)

        opzs.Origine -= New G2dVettore(0, 1.25 * opzs.Altezza)
        opzs.ColoreDatiCampione = Color.LightBlue
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            opzs.TitoloAsseY = "Probability density [%]"
        Else
            opzs.TitoloAsseY = "Densità di probabilità [%]"
        End If

        Dim media As Double
        Dim sqm As Double

        media = st.IndiciPosizione.MediaAritmetica
        sqm = st.IndiciVariabilita.ScartoQuadraticoMedioN

        Dim distr As IStatDistribuzione
        distr = New StatDistribuzioneNormale(media, sqm)


        StatDisegnoCad.DisegnaValoriCaratteristici(st, Nothing, distr, Nothing, media, super, dis, opzs)
    End Sub

#End Region
    ''' <summary>
    ''' Settings for DisegnaGraficoSezioni. TipoGrafico flags pick the charts, Traslazione gives the
    ''' vertical start of the stack, and the four colours go to the min, max, mean and 0.95 series.
    ''' </summary>
    Public Class OpzioniSezioni

        ''' <summary>
        ''' Tested with And against Energia, Velocita and Altezza. Each bit that is set adds its own
        ''' chart, stacked downward in that order.
        ''' </summary>
        Public Property TipoGrafico As GeoCadutaMassi2D.DatiMoto = GeoCadutaMassi2D.DatiMoto.Nulla

        Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito

        Public Property UMSistema As UMisSistema = UMisSistema.Predefinito

        Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Public Property CodiceLingua As String = System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName

        Public Property Prefisso As String = "Mas2D"

        ''' <summary>
        ''' Only v is read; it sets the height of the first chart. The x of every chart origin comes
        ''' from the first section plotted.
        ''' </summary>
        Public Property Traslazione As G2dVettore = G2dVettore.Zero

        Public Property CoefficienteTesti As Double = 1

        Public Property CoefficienteLinee As Double = 1


        ''' <summary>
        ''' Each colour is used for both colour arguments of its series.
        ''' </summary>
        Public Property ColoreMax As Color = Color.Blue
        Public Property ColoreMed As Color = Color.Black
        Public Property Colore095 As Color = Color.Red
        Public Property ColoreMin As Color = Color.Green


#Region "Costruttori"

        Public Sub New()
            ' The series labels and the Y axis read OpzioniNumero.Decimali, which this constructor
            ' does not set.
            OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            OpzTesto.OpzioniNumero.CifreSignificative = 2
        End Sub

#End Region


    End Class

    ''' <summary>
    ''' Draws up to three line charts along the sections, for translational kinetic energy, speed
    ''' and height. Each chart has min, max, mean and 0.95 series, and each is placed 1.25 chart
    ''' heights below the previous one. The span between the first and last section with NumTr &gt;
    ''' 0 sets text heights, line widths and axis lengths. The styles for these charts are built
    ''' here, not by the Crea functions.
    ''' </summary>
    Public Sub DisegnaGraficoSezioni(da As GeoCadutaMassi2D.DatiAnalisi, dis As ICadDisegno, opz As OpzioniSezioni)


        ' -1 means not found. isez1 becomes the first section with NumTr > 0 and isez2 the last
        ' one.
        Dim isez1 As Integer = -1
        Dim isez2 As Integer = -1
        For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
            If da.DatiSezioni(i).NumTr > 0 Then
                isez1 = i
                Exit For
            End If
        Next i
        For i As Integer = da.DatiSezioni.NumeroSezioni - 1 To 0 Step -1
            If da.DatiSezioni(i).NumTr > 0 Then
                isez2 = i
                Exit For
            End If
        Next i
        ' If no section has NumTr > 0, nothing is drawn and no style is created or changed.
        If isez1 < 0 Then
            Exit Sub
        ElseIf isez2 < 0 Then
            Exit Sub
        End If

        Dim ix1 As Double
        Dim ix2 As Double
        ' The span ix2 - ix1 uses the section X values as stored, before any unit conversion.
        ix1 = da.DatiSezioni(isez1).X
        ix2 = da.DatiSezioni(isez2).X

        ' creazione degli stili grafici usati
        ' calcolo della dimensione dei testi
        Dim ht As Single
        Dim ht2 As Single
        Dim sp0 As Single
        Dim sp As Single


        ' The base text height is one eightieth of the span times CoefficienteTesti: a span of
        ' 8000 gives 100. ht2 keeps it at least 0.0001, so a zero span still gives a positive
        ' height.
        ht = Convert.ToSingle(ix2 - ix1)
        ht /= 80
        ht *= Convert.ToSingle(opz.CoefficienteTesti)
        ht2 = Math.Max(ht, 0.0001!)

        ' The base line width is one eight-hundredth of the span times CoefficienteLinee: a span
        ' of 8000 gives 10. It is floored at 0.00001.
        sp0 = Convert.ToSingle(ix2 - ix1)
        sp0 /= 800
        sp0 *= Convert.ToSingle(opz.CoefficienteLinee)
        sp = Math.Max(sp0, 0.00001!)

        Dim st As CadStileTratto
        Dim st1 As CadStileTratto
        Dim st2 As CadStileTratto
        Dim st3 As CadStileTratto
        Dim st4 As CadStileTesto
        Dim st5 As CadStileTesto
        Dim st6 As CadStileTesto
        Dim sr0 As CadStileRetino

        ' stile tratto0
        If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto0") Then
            ' These styles use the same names as the trajectory styles. With the same prefix, the
            ' values set here replace those set by DisegnaTraiettoria, and the reverse is also
            ' true.
            st = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto0", 1, False)
        Else
            st = dis.Stili.StileTratto(opz.Prefisso & "_Tratto0")
        End If
        ' Tratto0 is twice the base width, so series lines stand out from the dashed styles.
        st.Tratto.Spessore = sp * 2
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.UsaRiempimento = False
        ' stile tratto1
        If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto1") Then
            st1 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto1", 1, False)
        Else
            st1 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto1")
        End If
        st1.Tratto.Spessore = sp
        ' Dash pattern of 5 and 2.5 widths: with width 10 that is 50 and 25.
        st1.Tratto.Tratteggio = {5.0! * sp, 2.5! * sp}

        st1.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st1.UsaRiempimento = False
        ' stile tratto2
        If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto2") Then
            st2 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto2", 1, False)
        Else
            st2 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto2")
        End If
        st2.Tratto.Spessore = sp
        st2.Tratto.Tratteggio = {5.0! * sp, 2.5! * sp}
        st2.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st2.UsaRiempimento = False

        ' stile tratto3
        If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto3") Then
            st3 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto3", 1, False)
        Else
            st3 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto3")
        End If
        st3.Tratto.Spessore = sp
        st3.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        ' Tratto3 has a solid red fill.
        st3.UsaRiempimento = True
        st3.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        st3.Riempimento.Colore = Color.Red
        ' stile testo0
        If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo0") Then
            st4 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo0", 1, "Arial", False)
        Else
            st4 = dis.Stili.StileTesto(opz.Prefisso & "_Testo0")
        End If
        ' Three text sizes: Testo0 at ht2, Testo1 at twice that, Testo2 at four times.
        st4.Testo.Altezza = ht2
        st4.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st4.UsaSfondo = True
        st4.UsaBordo = True
        st4.TrattoBordo.Spessore = sp
        st4.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st4.RiempimentoBordo.Colore = Color.Black
        st4.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st4.RiempimentoSfondo.Colore = Color.GreenYellow
        ' stile testo1

        If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo1") Then
            st5 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo1", 1, "Arial", False)
        Else
            st5 = dis.Stili.StileTesto(opz.Prefisso & "_Testo1")
        End If
        st5.Testo.Altezza = 2 * ht2
        st5.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st5.UsaSfondo = True
        st5.UsaBordo = True
        st5.TrattoBordo.Spessore = sp
        st5.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st5.RiempimentoBordo.Colore = Color.Black
        st5.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st5.RiempimentoSfondo.Colore = Color.WhiteSmoke
        ' stile testo2

        If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo2") Then
            st6 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo2", 1, "Arial", False)
        Else
            st6 = dis.Stili.StileTesto(opz.Prefisso & "_Testo2")
        End If
        st6.Testo.Altezza = 4 * ht2
        st6.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st6.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        st6.RiempimentoTesto.Colore = Color.Black

        ' stile retino0

        If Not dis.Stili.ContieneStileRetino(opz.Prefisso & "_Retino0") Then
            sr0 = dis.Stili.AggiungiStileRetino(opz.Prefisso & "_Retino0", False)
        Else
            sr0 = dis.Stili.StileRetino(opz.Prefisso & "_Retino0")
        End If
        sr0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        sr0.UsaRiempimento = True
        ' Gradient from White to WhiteSmoke at 90 degrees, passed to DisegnaGrafico as the last
        ' style.
        sr0.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        sr0.Riempimento.GradLinAngolo = 90
        sr0.Riempimento.GradLinColore0 = Color.White
        sr0.Riempimento.GradLinColore1 = Color.WhiteSmoke

        ' asse delle x
        Dim sx As New G2dVettore(ix2 - ix1, 0)
        ' Every chart shares these axes: the x axis is the whole span and the y axis is 0.8 of it.
        Dim sy As New G2dVettore(0, 0.8 * (ix2 - ix1))
        ' Only the vertical component is read later; each chart's x origin comes from xx instead.
        Dim P0 As New G2dPunto(opz.Traslazione.u, opz.Traslazione.v)

        ' The energy chart is drawn when the Energia bit is set.
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Energia) = GeoCadutaMassi2D.DatiMoto.Energia Then

            Dim xx As New SDaVetDouble
            Dim eetr1 As New SDaVetDouble
            Dim eetr0 As New SDaVetDouble
            Dim eetrmed As New SDaVetDouble
            Dim eetr095 As New SDaVetDouble
            Dim ix As Double

            Dim xc As Double

            ' A section enters the chart only if both its max and min energy indices are
            ' non-negative. Its X and its four values are converted to UMSistema units together,
            ' so xx and the series always have the same length.
            For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
                ix = da.DatiSezioni(i).X
                ix = opz.UMSistema.ValoreUnita(ix, UMisGrandezza.Lunghezza)

                xc = 0
                If da.DatiSezioni(i).IndMaxEcin >= 0 AndAlso da.DatiSezioni(i).IndMinEcin >= 0 Then
                    xx.Aggiungi(ix)
                    xc = da.DatiSezioni(i).MaxEcin
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Energia)
                    eetr1.Aggiungi(xc)
                    xc = da.DatiSezioni(i).MinEcin
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Energia)
                    eetr0.Aggiungi(xc)
                    xc = da.DatiSezioni(i).StatEtr.IndiciPosizione.MediaAritmetica
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Energia)
                    eetrmed.Aggiungi(xc)
                    xc = da.DatiSezioni(i).StatEtr95
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Energia)
                    eetr095.Aggiungi(xc)
                End If

            Next i
            Dim datig As New CadDisegniStandard.DatiGrafico
            Dim serie() As CadDisegniStandard.DatiSerie = {}
            Dim pallini() As CadDisegniStandard.DatiPallino = {}

            ' Four series, indices 0 to 3: min, max, mean and 0.95. English and Italian labels
            ' differ only for the mean, "Eavg" against "Emed".
            ReDim serie(3)
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Emin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Emax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Eavg", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr095.ToArray, opz.Colore095, opz.Colore095, "E0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            Else
                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Emin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Emax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Emed", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, eetr095.ToArray, opz.Colore095, opz.Colore095, "E0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            End If
            ' xx.Elemento(0) needs at least one section to pass the index test above; isez1 only
            ' guarantees NumTr > 0.
            datig.Origine = New G2dPunto(xx.Elemento(0), P0.y)
            datig.AsseX = sx
            datig.AsseY = sy
            datig.NumeroDecimaliX = 1
            datig.ValoriIntermediX = True
            datig.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
            datig.ValoriIntermediY = True
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                ' The title adds "min-max" only when more than one trajectory is active.
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Translational kinetic energy min-max"
                Else
                    datig.Titolo = "Translational kinetic energy"
                End If
            Else
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Energia cinetica traslazionale min-max"
                Else
                    datig.Titolo = "Energia cinetica traslazionale"
                End If
            End If
            datig.TitoloX = String.Concat("X ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo))
            datig.TitoloY = String.Concat("E ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo))

            datig.PuntiNotevoli = False

            ' Passes the style indices built above: Tratto0, Testo0, Testo2, Testo1 twice,
            ' Tratto1, Tratto2, Tratto3 and Retino0, plus the literal pair 1, 1.
            CadDisegniStandard.DisegnaGrafico(datig, serie, pallini, dis, st.Indice, st4.Indice, 1, 1, st6.Indice,
                        st5.Indice, st5.Indice, st1.Indice, st2.Indice, st3.Indice, sr0.Indice)
            ' The next chart starts 1.25 axis heights lower, leaving a quarter-height gap: a span
            ' of 8000 gives sy 6400 and a step of 8000.
            P0 -= 1.25 * sy
        End If

        ' The speed chart follows the energy chart, or takes its place when energy is not
        ' requested.
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Velocita) = GeoCadutaMassi2D.DatiMoto.Velocita Then

            Dim xx As New SDaVetDouble
            Dim vetr1 As New SDaVetDouble
            Dim vetr0 As New SDaVetDouble
            Dim vetrmed As New SDaVetDouble
            Dim vetr095 As New SDaVetDouble
            Dim ix As Double

            Dim xc As Double

            For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
                ix = da.DatiSezioni(i).X
                ix = opz.UMSistema.ValoreUnita(ix, UMisGrandezza.Lunghezza)

                xc = 0
                ' Same inclusion rule as for energy, applied to the speed indices.
                If da.DatiSezioni(i).IndMaxVtr >= 0 AndAlso da.DatiSezioni(i).IndMinVtr >= 0 Then
                    xx.Aggiungi(ix)
                    xc = da.DatiSezioni(i).MaxVtr
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Velocita)
                    vetr1.Aggiungi(xc)
                    xc = da.DatiSezioni(i).MinVtr
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Velocita)
                    vetr0.Aggiungi(xc)
                    xc = da.DatiSezioni(i).StatVel.IndiciPosizione.MediaAritmetica
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Velocita)
                    vetrmed.Aggiungi(xc)
                    xc = da.DatiSezioni(i).StatVel95
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Velocita)
                    vetr095.Aggiungi(xc)
                End If
            Next i

            Dim datig As New CadDisegniStandard.DatiGrafico
            Dim serie() As CadDisegniStandard.DatiSerie = {}
            Dim pallini() As CadDisegniStandard.DatiPallino = {}

            ReDim serie(3)
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Vmin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Vmax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Vavg", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr095.ToArray, opz.Colore095, opz.Colore095, "V0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            Else
                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Vmin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Vmax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Vmed", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, vetr095.ToArray, opz.Colore095, opz.Colore095, "V0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            End If
            datig.Origine = New G2dPunto(xx.Elemento(0), P0.y)
            datig.AsseX = sx
            datig.AsseY = sy
            datig.NumeroDecimaliX = 1
            datig.ValoriIntermediX = True
            datig.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
            datig.ValoriIntermediY = True
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Speed min-max"
                Else
                    datig.Titolo = "Speed"
                End If
            Else
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Velocità min-max"
                Else
                    datig.Titolo = "Velocità"
                End If
            End If
            datig.TitoloX = String.Concat("X ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo))
            datig.TitoloY = String.Concat("V ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo))

            datig.PuntiNotevoli = False

            CadDisegniStandard.DisegnaGrafico(datig, serie, pallini, dis, st.Indice, st4.Indice, 1, 1, st6.Indice,
                        st5.Indice, st5.Indice, st1.Indice, st2.Indice, st3.Indice, sr0.Indice)
            P0 -= 1.25 * sy
        End If

        ' The height chart comes last in the stack.
        If (opz.TipoGrafico And GeoCadutaMassi2D.DatiMoto.Altezza) = GeoCadutaMassi2D.DatiMoto.Altezza Then

            Dim xx As New SDaVetDouble
            Dim hhetr1 As New SDaVetDouble
            Dim hhetr0 As New SDaVetDouble
            Dim hhetrmed As New SDaVetDouble
            Dim hhetr095 As New SDaVetDouble
            Dim ix As Double

            Dim xc As Double

            For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
                ix = da.DatiSezioni(i).X
                ix = opz.UMSistema.ValoreUnita(ix, UMisGrandezza.Lunghezza)

                xc = 0
                If da.DatiSezioni(i).IndMaxHpr >= 0 AndAlso da.DatiSezioni(i).IndMinHpr >= 0 Then
                    xx.Aggiungi(ix)
                    ' Min and max come from MaxHpr and MinHpr, while the mean and the 0.95 value
                    ' come from StatHim and StatHim95.
                    xc = da.DatiSezioni(i).MaxHpr
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Lunghezza)
                    hhetr1.Aggiungi(xc)
                    xc = da.DatiSezioni(i).MinHpr
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Lunghezza)
                    hhetr0.Aggiungi(xc)

                    xc = da.DatiSezioni(i).StatHim.IndiciPosizione.MediaAritmetica
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Lunghezza)
                    hhetrmed.Aggiungi(xc)
                    xc = da.DatiSezioni(i).StatHim95
                    xc = opz.UMSistema.ValoreUnita(xc, UMisGrandezza.Lunghezza)
                    hhetr095.Aggiungi(xc)
                End If
            Next i

            Dim datig As New CadDisegniStandard.DatiGrafico
            Dim serie() As CadDisegniStandard.DatiSerie = {}
            Dim pallini() As CadDisegniStandard.DatiPallino = {}

            ReDim serie(3)
            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then

                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Hmin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Hmax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Havg", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr095.ToArray, opz.Colore095, opz.Colore095, "H0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            Else
                serie(0) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr0.ToArray, opz.ColoreMin, opz.ColoreMin, "Hmin", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(1) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr1.ToArray, opz.ColoreMax, opz.ColoreMax, "Hmax", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(2) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetrmed.ToArray, opz.ColoreMed, opz.ColoreMed, "Hmed", opz.OpzTesto.OpzioniNumero.Decimali)
                serie(3) = New CadDisegniStandard.DatiSerie(xx.ToArray, hhetr095.ToArray, opz.Colore095, opz.Colore095, "H0.95", opz.OpzTesto.OpzioniNumero.Decimali)
            End If
            datig.Origine = New G2dPunto(xx.Elemento(0), P0.y)
            datig.AsseX = sx
            datig.AsseY = sy
            datig.NumeroDecimaliX = 1
            datig.ValoriIntermediX = True
            datig.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
            datig.ValoriIntermediY = True

            If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Height min-max"
                Else
                    datig.Titolo = "Height over the slope profile"
                End If
            Else
                If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
                    datig.Titolo = "Altezza min-max"
                Else
                    datig.Titolo = "Altezza sul profilo"
                End If
            End If
            datig.TitoloX = String.Concat("X ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo))
            datig.TitoloY = String.Concat("h ", opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo))

            datig.PuntiNotevoli = False

            CadDisegniStandard.DisegnaGrafico(datig, serie, pallini, dis, st.Indice, st4.Indice, 1, 1, st6.Indice,
                        st5.Indice, st5.Indice, st1.Indice, st2.Indice, st3.Indice, sr0.Indice)
            P0 -= 1.25 * sy
        End If

    End Sub


#Region "Metodi Interni"

    ''' <summary>
    ''' Gets the style by name or creates it, sets its height from AltezzaTesto, and gives it black
    ''' text with no background and no border. DisegnaTraiettoria uses it for the row titles and
    ''' reads its height as the spacing unit a.
    ''' </summary>
    Private Function CreaStTesto0(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTesto = Nothing

        If Not dis.Stili.ContieneStileTesto(nomest) Then
            st = dis.Stili.AggiungiStileTesto(nomest, 1, "Arial", False)
        Else
            st = dis.Stili.StileTesto(nomest)
        End If


        ' The floor keeps the height positive for a box of zero height: an AltezzaTesto of 0
        ' becomes 0.001.
        Dim t As Single = Math.Max(Convert.ToSingle(opz.AltezzaTesto(r)), 0.001!)

        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.Testo.Altezza = t


        st.UsaRiempimentoTesto = True
        st.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoTesto.Colore = Color.Black

        st.UsaSfondo = False

        st.UsaBordo = False


        Return st.Indice

    End Function

    ''' <summary>
    ''' Same height as Testo0, with black text on LightCyan and a black border of thickness 0; used
    ''' for the axis values and the table values.
    ''' </summary>
    Private Function CreaStTesto1(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTesto = Nothing

        If Not dis.Stili.ContieneStileTesto(nomest) Then
            st = dis.Stili.AggiungiStileTesto(nomest, 1, "Arial", False)
        Else
            st = dis.Stili.StileTesto(nomest)
        End If


        Dim t As Single = Math.Max(Convert.ToSingle(opz.AltezzaTesto(r)), 0.001!)

        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.Testo.Altezza = t

        st.UsaRiempimentoTesto = True
        st.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoTesto.Colore = Color.Black

        st.UsaSfondo = True
        st.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoSfondo.Colore = Color.LightCyan

        st.UsaBordo = True
        st.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoBordo.Colore = Color.Black
        st.TrattoBordo.Spessore = 0


        Return st.Indice

    End Function

    ''' <summary>
    ''' Three quarters of the base height, green text on WhiteSmoke; used for time intervals and for
    ''' partial changes of zero or more.
    ''' </summary>
    Private Function CreaStTesto2(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTesto = Nothing

        If Not dis.Stili.ContieneStileTesto(nomest) Then
            st = dis.Stili.AggiungiStileTesto(nomest, 1, "Arial", False)
        Else
            st = dis.Stili.StileTesto(nomest)
        End If


        ' With AltezzaTesto 80 the height is 60. The 0.001 floor applies after the 0.75 factor.
        Dim t As Single = Math.Max(Convert.ToSingle(0.75 * opz.AltezzaTesto(r)), 0.001!)

        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.Testo.Altezza = t

        st.UsaRiempimentoTesto = True
        st.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoTesto.Colore = Color.Green

        st.UsaSfondo = True
        st.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoSfondo.Colore = Color.WhiteSmoke

        st.UsaBordo = True
        st.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoBordo.Colore = Color.Black
        st.TrattoBordo.Spessore = 0


        Return st.Indice

    End Function

    ''' <summary>
    ''' Same as Testo2 but with red text; used for negative partial changes.
    ''' </summary>
    Private Function CreaStTesto3(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTesto = Nothing

        If Not dis.Stili.ContieneStileTesto(nomest) Then
            st = dis.Stili.AggiungiStileTesto(nomest, 1, "Arial", False)
        Else
            st = dis.Stili.StileTesto(nomest)
        End If


        Dim t As Single = Math.Max(Convert.ToSingle(0.75 * opz.AltezzaTesto(r)), 0.001!)

        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.Testo.Altezza = t

        st.UsaRiempimentoTesto = True
        st.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoTesto.Colore = Color.Red

        st.UsaSfondo = True
        st.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoSfondo.Colore = Color.WhiteSmoke

        st.UsaBordo = True
        st.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoBordo.Colore = Color.Black
        st.TrattoBordo.Spessore = 0

        Return st.Indice

    End Function

    ''' <summary>
    ''' Solid line at the full width from SpessoreLinea, with no fill; used for the axes, the
    ''' profiles and the trajectory polyline.
    ''' </summary>
    Private Function CreaStTratto0(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTratto = Nothing

        If Not dis.Stili.ContieneStileTratto(nomest) Then
            st = dis.Stili.AggiungiStileTratto(nomest, 1, False)
        Else
            st = dis.Stili.StileTratto(nomest)
        End If

        ' The floor keeps the width positive when both the stretched width and the height of the
        ' box are zero.
        Dim t As Single = Math.Max(Convert.ToSingle(opz.SpessoreLinea(r)), 0.001!)

        st.Tratto.Spessore = t
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.UsaRiempimento = False
        Return st.Indice

    End Function

    ''' <summary>
    ''' Full width with a dash pattern of 5 and 2.5 widths: width 2 gives 10 and 5. Used for the
    ''' segments between events.
    ''' </summary>
    Private Function CreaStTratto1(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTratto = Nothing

        If Not dis.Stili.ContieneStileTratto(nomest) Then
            st = dis.Stili.AggiungiStileTratto(nomest, 1, False)
        Else
            st = dis.Stili.StileTratto(nomest)
        End If

        Dim t As Single = Math.Max(Convert.ToSingle(opz.SpessoreLinea(r)), 0.001!)

        st.Tratto.Spessore = t
        st.Tratto.Tratteggio = {5.0! * t, 2.5! * t}
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.UsaRiempimento = False
        Return st.Indice

    End Function

    ''' <summary>
    ''' Half the line width, for the table separators. It sets neither Tratteggio nor
    ''' UsaRiempimento, so an existing style of this name keeps whatever those held, including the
    ''' dash DisegnaGraficoSezioni gives its Tratto2.
    ''' </summary>
    Private Function CreaStTratto2(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTratto = Nothing

        If Not dis.Stili.ContieneStileTratto(nomest) Then
            st = dis.Stili.AggiungiStileTratto(nomest, 1, False)
        Else
            st = dis.Stili.StileTratto(nomest)
        End If

        ' A SpessoreLinea of 13.3 gives 6.67 here.
        Dim t As Single = Math.Max(Convert.ToSingle(0.5 * opz.SpessoreLinea(r)), 0.001!)

        st.Tratto.Spessore = t
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        Return st.Indice

    End Function

    ''' <summary>
    ''' Half the line width with the dash pattern scaled to that width; used for the gray guide
    ''' segments drawn when Tratti is on.
    ''' </summary>
    Private Function CreaStTratto3(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
        Dim st As CadStileTratto = Nothing

        If Not dis.Stili.ContieneStileTratto(nomest) Then
            st = dis.Stili.AggiungiStileTratto(nomest, 1, False)
        Else
            st = dis.Stili.StileTratto(nomest)
        End If

        Dim t As Single = Math.Max(Convert.ToSingle(0.5 * opz.SpessoreLinea(r)), 0.001!)

        st.Tratto.Spessore = t
        st.Tratto.Tratteggio = {5.0! * t, 2.5! * t}
        st.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        st.UsaRiempimento = False
        Return st.Indice

    End Function



#End Region

#End Region

End Module
