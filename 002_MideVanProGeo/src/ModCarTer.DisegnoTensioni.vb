' Draws the columns of a soil-characteristics diagram into an ICadDisegno: elevation labels, layer
' descriptions, layer soil classes, a stress plot and the column titles. Every column method takes
' a point p0 and a width, and maps an elevation z to y = p0.y - (m_ddi_zmax - z) * m_ddi_scve. So
' m_ddi_zmax lies on p0 and m_ddi_zmin lies (zmax - zmin) * scve below it, and the title boxes
' rise m_ddi_alti above p0. The layer columns read the layers of m_d.Stratigrafia, skip those
' outside the zmin..zmax window and clip the rest. The stress column plots three series read from
' m_r.DatiSondaggio on one shared horizontal scale, with options from m_o. The window fields, the
' scale and the style fields must be set before any of these methods runs.
Imports MideVan.Geo2d
Imports MideVan.Mat
Imports MideVan.Model
Imports MideVan.UMis
Imports System.Drawing

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

    '******************************************************
    'PARTE PRIVATA DEL MODULO

    'TABELLA RIFERIMENTI STILI

    'INDICAZIONI DISEGNO

    'PER FUNZIONAMENTO

    'COMANDI PER DISEGNO CARATTERISTICHE SONDAGGIO
    ''' <summary>
    ''' Disegna colonna quote strati del diagramma caratteristiche del terreno
    ''' </summary>
    Private Sub DisegnaQuotaStrati(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim umtesq As OpzTesto = OpzTesto.Predefinito
        Dim poli As G2dPoligono
        Dim P1 As G2dPunto
        Dim P2 As G2dPunto
        Dim P3 As G2dPunto
        Dim P4 As G2dPunto
        Dim alte As Double

        'CORNICE ESTERNA DIAGRAMMA
        P1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        ' The frame spans the whole window: P1 and P2 sit (zmax - zmin) * scve below p0, at
        ' m_ddi_zmin. The P4 offset is zero, so P4 is p0 itself, where z = m_ddi_zmax maps.
        P2 = P1.Traslato(lar, 0)
        P4 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        P3 = P4.Traslato(lar, 0)
        poli = New G2dPoligono(4)
        poli.Vertice(0) = P1
        poli.Vertice(1) = P2
        poli.Vertice(2) = P3
        poli.Vertice(3) = P4
        ' The frame uses the same line and fill styles as the layer cells of the other columns.
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_dgc, m_sre_dgs)

        'ALTEZZA TESTO
        alte = dis.LunghezzaRealeDaStile(dis.Stili.StileTesto(m_ste_tno).Testo.Altezza, CType(dis.Stili.StileTesto(m_ste_tno), CadStile).DimensioniStile)

        'PROFONDITA' STRATI
        Dim t1 As String
        Dim t2 As String
        Dim i As Integer
        Dim zin As Double
        Dim zfi As Double
        ' StrZInd returns each layer's upper elevation zin and lower elevation zfi. The first
        ' branch skips layers lying wholly above the window and the second skips those wholly
        ' below it.
        For i = 0 To m_d.Stratigrafia.StrNumero - 1
            Call m_d.Stratigrafia.StrZInd(i, zin, zfi)
            If zfi >= m_ddi_zmax Then
                'inizio > max
            ElseIf zin <= m_ddi_zmin Then
                'fine < min
            Else
                ' Clipping example with zmax = 0 and zmin = -10: a layer from 2 to -3 becomes 0 to
                ' -3, and one from -8 to -15 becomes -8 to -10.
                zin = Math.Min(zin, m_ddi_zmax)
                zfi = Math.Max(zfi, m_ddi_zmin)
                ' After clipping, a layer of zero thickness is skipped and gets no labels.
                If zin > zfi Then
                    ' P1 is the cell's lower edge at zfi and P4 its upper edge at zin. With zmax =
                    ' 0 and zfi = -3, P1 lies 3 * scve below p0.
                    P1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zfi) * m_ddi_scve)
                    P4 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zin) * m_ddi_scve)
                    'GESTIONE NUMERO
                    t1 = ind.UMConvenzioni.TestoNumero(zin, UMisConvenzioni.Tipologia.Lunghezze, umtesq.OpzioniNumero)
                    ' Both elevations are formatted as lengths through the drawing's unit
                    ' conventions.
                    t2 = ind.UMConvenzioni.TestoNumero(zfi, UMisConvenzioni.Tipologia.Lunghezze, umtesq.OpzioniNumero)
                    'TESTO
                    If i = 0 Then
                        ' alte is the text height of style m_ste_tno in drawing lengths. For the
                        ' first layer the label box hangs one text height below the top edge, so
                        ' it stays inside the frame.
                        dis.AggiungiCasellaTesto(P4.Traslato(0, -alte), lar, alte, t1, 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(alte / 10), String.Empty, Color.Black, m_ste_tno)
                    Else
                        ' For later layers the box is centred on the layer's top edge, which is
                        ' also the previous layer's bottom edge, so each inner boundary is
                        ' labelled once.
                        dis.AggiungiCasellaTesto(P4.Traslato(0, -0.5 * alte), lar, alte, t1, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(alte / 10), String.Empty, Color.Black, m_ste_tno)
                    End If
                    ' Only the last drawn index also labels its bottom elevation, with a box
                    ' rising from P1 inside the frame.
                    If i = m_d.Stratigrafia.StrNumero - 1 Then
                        dis.AggiungiCasellaTesto(P1, lar, alte, t2, 0, G2d.Allineamento.SottoCentro, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(alte / 10), String.Empty, Color.Black, m_ste_tno)
                    End If

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Disegna titolo colonna descrizione stratigrafica
    ''' </summary>
    Private Sub DisegnaDescrizioneStratiTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        'CORNICE ESTERNA TITOLO
        Dim poli As New G2dPoligono(4)
        ' The title box rises m_ddi_alti above p0, so it sits on top of the column drawn below the
        ' same p0.
        poli.Vertice(0) = p0
        poli.Vertice(1) = p0.Traslato(lar, 0)
        poli.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poli.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_tic, m_sre_tis)
        'TESTO
        Dim marTT As New G2d.MarginiRett(m_ddi_alti / 20)
        ' The margins are a twentieth of the title height on each side.
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, "Descrizione", 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, marTT, String.Empty, Color.Black, m_ste_tit)
    End Sub
    ''' <summary>
    ''' Disegna colonna descrizione strati terreno diagramma caratteristiche del terreno
    ''' </summary>
    Private Sub DisegnaDescrizioneStrati(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        'STRATI
        Dim i As Integer
        Dim altT As Double
        Dim desT As String
        Dim polC As G2dPoligono
        Dim P1, P2, P3, P4 As G2dPunto
        Dim zin As Double
        Dim zfi As Double
        ' Layers are filtered and clipped as in DisegnaQuotaStrati, so the cells line up with the
        ' elevation labels.
        For i = 0 To m_d.Stratigrafia.StrNumero - 1
            Call m_d.Stratigrafia.StrZInd(i, zin, zfi)
            If zfi >= m_ddi_zmax Then
                'inizio > max
            ElseIf zin <= m_ddi_zmin Then
                'fine < min
            Else
                zin = Math.Min(zin, m_ddi_zmax)
                zfi = Math.Max(zfi, m_ddi_zmin)
                If zin > zfi Then
                    'CORNICE
                    P1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zfi) * m_ddi_scve)
                    P2 = P1.Traslato(lar, 0)
                    P4 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zin) * m_ddi_scve)
                    P3 = P4.Traslato(lar, 0)
                    polC = New G2dPoligono(4)
                    polC.Vertice(0) = P1
                    polC.Vertice(1) = P2
                    polC.Vertice(2) = P3
                    polC.Vertice(3) = P4
                    dis.AggiungiPoligono(polC, String.Empty, Color.Black, m_str_dgc, m_sre_dgs)
                    'DESCRIZIONE STRATO
                    altT = (zin - zfi) * m_ddi_scve
                    desT = String.Empty
                    ' A cell taller than it is wide passes 20 to the per-word line splitter, and a
                    ' shorter cell passes 40.
                    If altT > lar Then
                        desT = Util.SuddividiStringaRighePerParole(m_d.Stratigrafia.Strato(i).Terra.Descrizione, CInt(20))
                    Else
                        desT = Util.SuddividiStringaRighePerParole(m_d.Stratigrafia.Strato(i).Terra.Descrizione, CInt(40))
                    End If
                    ' The text box is anchored at P1, the cell's lower corner, and fills the cell.
                    ' Its margin is a twentieth of the cell's smaller side.
                    dis.AggiungiCasellaTesto(P1, lar, altT, desT, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(Math.Min(lar, altT) / 20), String.Empty, Color.Black, m_ste_tno)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Disegna titolo colonna litologia strati diagramma caratteristiche del terreno
    ''' </summary>
    Private Sub DisegnaLitotipoStratiTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        'CORNICE ESTERNA TITOLO
        Dim poli As New G2dPoligono(4)
        ' This is the same title frame as the description column, m_ddi_alti high above p0.
        poli.Vertice(0) = p0
        poli.Vertice(1) = p0.Traslato(lar, 0)
        poli.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poli.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_tic, m_sre_tis)
        'TESTO
        Dim marTT As New G2d.MarginiRett(m_ddi_alti / 20)
        ' Text rotated by Math.PI / 2 is anchored at the right-hand corner, with width and height
        ' swapped, so it runs up the narrow column.
        dis.AggiungiCasellaTesto(p0.Traslato(lar, 0), m_ddi_alti, lar, "Litotipo", Math.PI / 2, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, marTT, String.Empty, Color.Black, m_ste_tit)
    End Sub
    ''' <summary>
    ''' Disegna colonna litologia strati diagramma caratteristiche del terreno
    ''' </summary>
    Private Sub DisegnaLitotipoStrati(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        'STRATI
        Dim i As Integer
        Dim zin As Double
        Dim zfi As Double
        Dim polC As G2dPoligono
        Dim P1 As G2dPunto
        Dim P2 As G2dPunto
        Dim P3 As G2dPunto
        Dim P4 As G2dPunto
        Dim strTi As String
        ' Layers are filtered and clipped as in the other layer columns.
        For i = 0 To m_d.Stratigrafia.StrNumero - 1
            Call m_d.Stratigrafia.StrZInd(i, zin, zfi)
            If zfi >= m_ddi_zmax Then
                'inizio > max
            ElseIf zin <= m_ddi_zmin Then
                'fine < min
            Else
                zin = Math.Min(zin, m_ddi_zmax)
                zfi = Math.Max(zfi, m_ddi_zmin)
                If zin > zfi Then
                    'CORNICE
                    P1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zfi) * m_ddi_scve)
                    P2 = P1.Traslato(lar, 0)
                    P4 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zin) * m_ddi_scve)
                    P3 = P4.Traslato(lar, 0)
                    polC = New G2dPoligono(4)
                    polC.Vertice(0) = P1
                    polC.Vertice(1) = P2
                    polC.Vertice(2) = P3
                    polC.Vertice(3) = P4
                    dis.AggiungiPoligono(polC, String.Empty, Color.Black, m_str_dgc, m_sre_dgs)
                    ' The label is the name of the subgroup of the layer's soil class.
                    strTi = GeoClasseTerreno.NomeSottoGruppo(m_d.Stratigrafia.Strato(i).Terra.ClasseTerreno.Sottogruppo)
                    ' The text fills the cell from its lower corner P1, with margins of a
                    ' twentieth of the column width.
                    dis.AggiungiCasellaTesto(P1, lar, (zin - zfi) * m_ddi_scve, strTi, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(lar / 20), String.Empty, Color.Black, m_ste_tno)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Disegna titolo colonna tensioni manualmente nel diagramma caratteristiche
    ''' </summary>
    Private Sub DisegnaTensioniTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim umtesq As OpzTesto = OpzTesto.Predefinito
        'CORNICE ESTERNA TITOLO
        Dim poli As New G2dPoligono(4)
        poli.Vertice(0) = p0
        poli.Vertice(1) = p0.Traslato(lar, 0)
        poli.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poli.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_tic, m_sre_tis)
        'TESTO
        Dim ttest As String
        ' The two-line title is the word "Tensioni" followed by the stress unit symbol from the
        ' drawing's conventions.
        ttest = "Tensioni" & System.Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, umtesq.OpzioniSimbolo)
        Dim marTT As New G2d.MarginiRett(m_ddi_alti / 20)
        ' The box is rotated like the Litotipo title, so the text runs up the narrow column.
        dis.AggiungiCasellaTesto(p0.Traslato(lar, 0), m_ddi_alti, lar, ttest, Math.PI / 2, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, marTT, String.Empty, Color.Black, m_ste_tit)
    End Sub
    ''' <summary>
    ''' Disegna colonna tensioni del diagramma caratteristiche del terreno
    ''' </summary>
    Private Sub DisegnaTensioni(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim umtesq As OpzTesto = OpzTesto.Predefinito
        Dim i1 As Integer
        Dim i2 As Integer
        Dim xmi As Double
        Dim xma As Double
        Dim t1 As Double
        Dim t2 As Double
        Dim tei As Double
        Dim tef As Double
        Dim ten As Double
        Dim tes As Double


        Dim poli As G2dPoligono
        Dim P1 As G2dPunto
        Dim P2 As G2dPunto
        Dim P3 As G2dPunto
        Dim P4 As G2dPunto
        'CORNICE ESTERNA DIAGRAMMA
        P1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        ' This full-window frame is built as in DisegnaQuotaStrati, with P4 on p0.
        P2 = P1.Traslato(lar, 0)
        P4 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        P3 = P4.Traslato(lar, 0)
        poli = New G2dPoligono(4)
        poli.Vertice(0) = P1
        poli.Vertice(1) = P2
        poli.Vertice(2) = P3
        poli.Vertice(3) = P4
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_dgc, m_sre_dgs)

        'PUNTI SU SONDAGGIO
        i1 = -1
        i2 = -1
        ' This looks up the reading indices for the zmax..zmin window. An index left at -1 falls
        ' back to the first reading, or to the last one.
        Call m_r.DatiSondaggio.CercaIndiciQuote(m_ddi_zmax, m_ddi_zmin, i1, i2)
        If i1 < 0 Then i1 = 0
        ' With no readings, QcNumero - 1 is -1, so the i2 check below ends the method.
        If i2 < 0 Then i2 = m_r.DatiSondaggio.QcNumero - 1
        If i1 < 0 Then Exit Sub
        If i2 < 0 Then Exit Sub

        'CALCOLO LIMITI DIAGRAMMA
        Call m_r.DatiSondaggio.QcMinMaxSigmav(i1, i2, tei, tef)
        Call m_r.DatiSondaggio.QcMinMaxSigma1v(i1, i2, ten, tes)
        Call m_r.DatiSondaggio.QcMinMaxPressNeut(i1, i2, t1, t2)
        ' The horizontal axis spans from the smallest minimum to the largest maximum of the three
        ' series.
        xmi = Math.Min(tei, ten)
        xmi = Math.Min(xmi, t1)
        xma = Math.Max(tef, tes)
        xma = Math.Max(xma, t2)
        If (xma - xmi) < 0 Then Exit Sub
        ' A zero range would make l1 infinite, so it is widened by 0.5 on each side. For example,
        ' all values at 20 give an axis from 19.5 to 20.5.
        If (xma - xmi) = 0 Then
            xma = xmi + 0.5
            xmi = xmi - 0.5
            If m_o.DisDiaTenIn0 Then
                xmi = Math.Min(xmi, 0)
            End If
        Else
            Dim dif As Double
            ' In the general case the range is padded by 10% on each side. For example, values
            ' from 0 to 100 give an axis from -10 to 110.
            dif = xma - xmi
            xma = xma + 0.1 * dif
            xmi = xmi - 0.1 * dif
            ' When DisDiaTenIn0 is set, the axis start is pulled down to 0 if it lies above zero.
            If m_o.DisDiaTenIn0 Then
                xmi = Math.Min(xmi, 0)
            End If
        End If

        'FORMATO NUMERO SCALA ASCISSE
        Dim l1 As Double
        ' l1 is the drawing length per stress unit. For example, a width of 60 over an axis from
        ' -10 to 110 gives 0.5, so a stress of 50 plots at (50 + 10) * 0.5 = 30 from p0.
        l1 = lar / (xma - xmi)

        'QUOTE VERTICALI IN ASCISSE LA CUI TENSIONE E' ARROTONDATA 1 CIFRA SIGNIFICATIVA
        If m_o.DisDiaQuoVal Then
            Dim delt As Double
            Dim tx1 As Double
            Dim tx2 As Double
            Dim ti1 As G2dPunto
            Dim ti2 As G2dPunto
            Dim tts1 As String

            ' The spacing aims at about five intervals across the axis, rounded to one significant
            ' figure.
            delt = (xma - xmi) / 5
            delt = ArrotondaACifraSignificativa(delt, 1)
            'DETERMINA ESTREMI
            tx1 = Math.Floor(xmi / delt) * delt
            tx2 = Math.Ceiling(xma / delt) * delt
            'TRACCIA LINEE PER CI' CHE NON SONO PICCHI DI SCALA
            Do While tx1 < tx2 - delt
                tx1 = tx1 + delt
                If tx1 < xmi + 0.5 * delt Then
                    'PRIMA DEL PRIMO....
                    Continue Do
                ElseIf tx1 > xma - 0.5 * delt Then
                    'DOPO DEL'ULTIMO....
                    Exit Do
                End If
                'TRACCIA
                ti1 = p0.Traslato(l1 * (tx1 - xmi), 0)
                ' Each gridline runs from the top edge down the full window height at its stress
                ' value. Its label is placed at the top end.
                ti2 = p0.Traslato(l1 * (tx1 - xmi), -m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))
                tts1 = ind.UMConvenzioni.TestoNumero(tx1, UMisConvenzioni.Tipologia.Tensioni, umtesq.OpzioniNumero)
                dis.AggiungiSegmento(ti1, ti2, String.Empty, Color.Gray, m_str_dv1)
                dis.AggiungiTesto(ti1, tts1, 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, m_ste_tpi)
            Loop
        End If

        'TRACCIA LINEE QUOTE PER CI' CHE NON SONO PICCHI DI SCALA
        If m_o.DisDiaQuoVer Then
            Dim delz As Double
            Dim zz1 As Double
            Dim zz2 As Double
            Dim zi1 As G2dPunto
            Dim zi2 As G2dPunto
            Dim ts1 As String

            'DETERMINA ESTREMI
            delz = 100
            ' Elevation gridlines use a fixed step of 100. The loop follows the same pattern as
            ' the stress grid, skipping values within half a step of either window end.
            delz = ArrotondaACifraSignificativa(delz, 1)
            zz1 = Math.Floor(m_ddi_zmin / delz) * delz
            zz2 = Math.Ceiling(m_ddi_zmax / delz) * delz
            Do While zz1 < zz2 - delz
                zz1 = zz1 + delz
                If zz1 < m_ddi_zmin + 0.5 * delz Then
                    'PRIMA DEL PRIMO.....
                    Continue Do
                ElseIf zz1 > m_ddi_zmax - 0.5 * delz Then
                    'DOPO DEL'ULTIMO...
                    Exit Do
                End If
                'TRACCIA
                zi1 = p0.Traslato(0, -m_ddi_scve * (m_ddi_zmax - zz1))
                ' Each elevation line spans the column width at that elevation's y.
                zi2 = p0.Traslato(lar, -m_ddi_scve * (m_ddi_zmax - zz1))
                ts1 = String.Format("{0}", Math.Round(zz1, 0))
                dis.AggiungiSegmento(zi1, zi2, String.Empty, Color.Gray, m_str_dv1)
            Loop
        End If

        'TENSIONI VERTICALI SU SONDAGGIO
        If tef - tei > 0 Then
            Dim polit1 As G2dPolilinea
            ' There is one vertex per reading from i1 to i2, and the vertex index is shifted so
            ' that it starts at 0.
            polit1 = New G2dPolilinea(i2 - i1 + 1)
            For i0 As Integer = i1 To i2
                ' x is the offset of the value from the axis start times l1, and y comes from the
                ' reading's elevation through the usual depth mapping.
                polit1.Vertice(i0 - i1) = New G2dPunto(p0.x + (m_r.DatiSondaggio.QcTensSigmav(i0) - xmi) * l1, p0.y - m_ddi_scve * (m_ddi_zmax - m_r.DatiSondaggio.QcZ(i0).Valore))
            Next
            dis.AggiungiPolilinea(polit1, String.Empty, m_o.DisDiaColSigv, m_str_dv0)
        End If
        'PRESSIONI NEUTRE SU SONDAGGIO
        If t2 - t1 > 0 Then
            Dim polit1 As G2dPolilinea
            polit1 = New G2dPolilinea(i2 - i1 + 1)
            For i0 As Integer = i1 To i2
                polit1.Vertice(i0 - i1) = New G2dPunto(p0.x + (m_r.DatiSondaggio.QcTensPressNeut(i0) - xmi) * l1, p0.y - m_ddi_scve * (m_ddi_zmax - m_r.DatiSondaggio.QcZ(i0).Valore))
            Next
            dis.AggiungiPolilinea(polit1, String.Empty, m_o.DisDiaColTensPn, m_str_dv0)
        End If
        'TENSIONI VERTICALI EFFICACI SU SONDAGGIO
        If tes - ten > 0 Then
            Dim polit1 As G2dPolilinea
            polit1 = New G2dPolilinea(i2 - i1 + 1)
            For i0 As Integer = i1 To i2
                polit1.Vertice(i0 - i1) = New G2dPunto(p0.x + (m_r.DatiSondaggio.QcTensSigma1v(i0) - xmi) * l1, p0.y - m_ddi_scve * (m_ddi_zmax - m_r.DatiSondaggio.QcZ(i0).Valore))
            Next
            dis.AggiungiPolilinea(polit1, String.Empty, m_o.DisDiaColSig1v, m_str_dv0)
        End If
    End Sub
    ''' <summary>
    ''' Disegna titolo colonna spt manualmente nel diagramma caratteristiche
    ''' </summary>
    Private Sub DisegnaSptNTitolo(ByVal dis As ICadDisegno, ByVal ispt As Integer, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        'CORNICE ESTERNA TITOLO
        Dim poli As New G2dPoligono(4)
        poli.Vertice(0) = p0
        poli.Vertice(1) = p0.Traslato(lar, 0)
        poli.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poli.Vertice(3) = p0.Traslato(0, m_ddi_alti)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black, m_str_tic, m_sre_tis)
        'TESTO
        Dim ttest As String
        ' ispt is zero-based, so the title shows ispt + 1. The first test is labelled 1.
        ttest = String.Format("S.P.T. {0}", ispt + 1) & System.Environment.NewLine & "Nspt"
        Dim marTT As New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, ttest, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, marTT, String.Empty, Color.Black, m_ste_tit)
    End Sub

End Class
