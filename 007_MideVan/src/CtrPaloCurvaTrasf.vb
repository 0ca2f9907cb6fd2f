' Provides an editor control for a GeoPaloCurvaTrasf object. It has a name box, a two-column point
' grid (s/D and Qmob/Qlim), buttons to add, delete and clear points, and a CAD view that plots the
' curve. Data flows in through CurDati or CurAggiorna: CtrAggiorna copies the object into the
' controls, then CtrDisegna redraws the plot. User edits go the other way, written straight into
' the object before ISDatoCambiato is raised and the plot is redrawn. The shared m_eventoff flag
' is raised around every programmatic fill so the control handlers do not write back or fire the
' event.
Imports System.ComponentModel

Imports MideVan.Cad
Imports MideVan.MatFun
Imports MideVan.G2d

''' <summary>
''' Marks ISDatoCambiato as the default event, so double-clicking the control in the designer
''' creates a handler for it.
''' </summary>
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrPaloCurvaTrasf
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' While True, the text, grid and resize handlers return at once. It starts True so that
    ''' nothing reacts during InitializeComponent and the first CtrImposta, and the constructor
    ''' clears it only after setup.
    ''' </summary>
    Private m_eventoff As Boolean = True

    ''' <summary>
    ''' Holds the edited object directly, not a copy, so every user edit changes the caller's
    ''' instance. Nothing means the control is shown disabled and empty.
    ''' </summary>
    Private m_ct As GeoPaloCurvaTrasf

    Sub New()
        InitializeComponent()

        m_ct = Nothing

        ' Runs while m_eventoff is still True; with m_ct Nothing, its closing CtrAggiorna disables
        ' the inputs.
        CtrImposta()
        m_eventoff = False
        CtrDisegna(True)
    End Sub

    ''' <summary>
    ''' Hides the property from the property grid and from designer serialization, so the form
    ''' designer never writes an object reference into generated code.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurDati As GeoPaloCurvaTrasf
        Set(value As GeoPaloCurvaTrasf)
            m_ct = value

            ' Suppresses the handlers while the name and grid are refilled, so loading a new
            ' object does not echo back into it or raise ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            CtrDisegna(True)
        End Set
        Get
            Return m_ct
        End Get
    End Property

    ''' <summary>
    ''' Lets the owner refresh the controls and plot after changing the shared object from outside.
    ''' </summary>
    Public Sub CurAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
        CtrDisegna(True)
    End Sub


    Private Sub CtrImposta()
        ' Sets up the grid and then configures the two columns indexed 0 and 1 as plain numbers
        ' with no unit quantity and decimal rounding.
        c_pt.GriImposta(0, 2, False)

        c_pt.GriTitoloColLar = 20
        c_pt.GriTitoloColonne(0).Titolo = "s/D"
        c_pt.GriTitoloColonne(0).Descrizione = "Cedimento/Diametro"
        c_pt.GriTitoloColonne(0).Larghezza = 60
        c_pt.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_pt.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_pt.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_pt.GriTitoloColonne(1).Titolo = "Qmob/Qlim"
        c_pt.GriTitoloColonne(1).Descrizione = "Portata mobilitata/Portata limite"
        c_pt.GriTitoloColonne(1).Larghezza = 120
        c_pt.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_pt.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
        c_pt.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        ' Called from the constructor with m_ct still Nothing, so this leaves the grid empty and
        ' the inputs disabled.
        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        ' With no object, the grid is emptied and every input is disabled before returning.
        If m_ct Is Nothing Then
            c_nome.Enabled = False
            c_pt.GriNumRig = 0
            c_pt.Enabled = False

            c_pt_agg.Enabled = False
            c_pt_eli.Enabled = False
            c_pt_svu.Enabled = False

            Exit Sub
        End If

        c_nome.Enabled = True
        c_pt.Enabled = True

        c_pt_agg.Enabled = True
        c_pt_eli.Enabled = True
        c_pt_svu.Enabled = True

        c_nome.Text = m_ct.Nome

        ' Resizes the grid to the point count, then fills one row per point, with x in column 0
        ' and y in column 1.
        c_pt.GriNumRig = m_ct.Curva.Numero
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            c_pt.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_pt.GriTitoloRighe(i).Descrizione = String.Format("Strato {0}", i + 1)
            c_pt.GriValoreNumero(i, 0) = m_ct.Curva.PuntoX(i)
            c_pt.GriValoreNumero(i, 1) = m_ct.Curva.PuntoY(i)

            ' Even indexes, shown as rows 1, 3, 5 and so on, get a lavender background to band the
            ' rows.
            If i Mod 2 = 0 Then
                c_pt.GriTitoloRighe(i).UsaColoriCelle = True
                c_pt.GriTitoloRighe(i).ColTestoCelle = Color.Black
                c_pt.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
            Else
                c_pt.GriTitoloRighe(i).UsaColoriCelle = False
            End If
        Next

        ' Selects the first row when there are points but no selection, so Delete has a target.
        If m_ct.Curva.Numero > 0 AndAlso c_pt.GriSelRig < 0 Then c_pt.GriAttivaRiga(0)

        c_pt_agg.Enabled = True
        ' Delete is enabled only with a selected row, and Clear only when there are rows.
        c_pt_eli.Enabled = c_pt.GriSelRig >= 0
        c_pt_svu.Enabled = c_pt.GriNumRig > 0
    End Sub
    ''' <summary>
    ''' Suspends drawing while the scene is rebuilt, clears levels and styles because DisegnaCurva
    ''' adds its own styles on every call, and refits the view when ott is True.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)
        c_cad.CadSospendiDisegno = True
        c_cad.CadSvuotaLivelliEStili()

        DisegnaCurva(c_cad)

        If ott Then c_cad.CadVistaOttimizza()

        c_cad.CadSospendiDisegno = False
    End Sub

    Private Sub DisegnaCurva(ByVal dis As ICadDisegno)
        If m_ct Is Nothing Then Exit Sub

        Dim xInf As Double = 0
        Dim xSup As Double = 0
        ' The x extent is taken from the first and last stored points, not from a scan like the y
        ' extent below.
        If m_ct.Curva.Numero > 0 Then
            xInf = m_ct.Curva.PuntoX(0)
            xSup = m_ct.Curva.PuntoX(m_ct.Curva.Numero - 1)
        End If

        Dim yInf As Double = 0
        Dim ySup As Double = 0
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            If i = 0 Then
                yInf = m_ct.Curva.PuntoY(0)
                ySup = m_ct.Curva.PuntoY(0)
            Else
                yInf = Math.Min(yInf, m_ct.Curva.PuntoY(i))
                ySup = Math.Max(ySup, m_ct.Curva.PuntoY(i))
            End If
        Next
        ' An empty curve or a zero x or y range would divide by zero in kx or ky, so a red message
        ' is drawn at the origin instead.
        If m_ct.Curva.Numero <= 0 OrElse xSup - xInf <= 0 OrElse ySup - yInf <= 0 Then
            dis.Stili.AttivaStileTesto(0)
            dis.AggiungiTesto(G2dPunto.Zero, "Curva con intervallo nullo", 0, G2d.Allineamento.Centrato, String.Empty, Color.Red)
            Exit Sub
        End If

        Dim kx As Double = 1
        Dim ky As Double = 1
        ' Stretches the shorter axis so both span the larger range. For example, x in 0..0.1 and y
        ' in 0..1 gives kx = 10, so x spans 0..1 on screen.
        If xSup - xInf < ySup - yInf Then
            kx = (ySup - yInf) / (xSup - xInf)
        Else
            ky = (xSup - xInf) / (ySup - yInf)
        End If

        ' After scaling, both axes span about this size, so it serves as the base unit for line
        ' widths, dash lengths and text heights.
        Dim [dim] As Single = Convert.ToSingle(Math.Max(xSup - xInf, ySup - yInf))

        Dim stt As CadStileTratto = dis.Stili.AggiungiStileTratto([dim] * 0.01F, False)
        stt.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        stt.UsaRiempimento = False
        Dim stp As CadStileTratto = dis.Stili.AggiungiStileTratto([dim] * 0.01F, False)
        stp.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        stp.UsaRiempimento = False
        Dim sts As CadStileTratto = dis.Stili.AggiungiStileTratto([dim] * 0.005F, False)
        sts.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        ' The grid-line style is dashed, with a dash of 1.5% and a gap of 1% of the plot size.
        sts.Tratto.Tratteggio = New Single() {[dim] * 0.015F, [dim] * 0.01F}
        sts.UsaRiempimento = False

        ' The value-label height shrinks as points are added but never exceeds dim/20. For
        ' example, dim = 1 gives 0.05 for up to 10 points and 0.025 for 20 points.
        Dim stp1 As CadStileTesto = dis.Stili.AggiungiStileTesto([dim] / (2 * Math.Max(m_ct.Curva.Numero, 10)), "Arial", False)
        stp1.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        stp1.UsaSfondo = False
        stp1.UsaBordo = False
        Dim stp2 As CadStileTesto = dis.Stili.AggiungiStileTesto([dim] * 0.05F, "Arial", False)
        stp2.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        stp2.UsaSfondo = False
        stp2.UsaBordo = False
        Dim sts1 As CadStileTesto = dis.Stili.AggiungiStileTesto([dim] * 0.075F, "Arial", False)
        sts1.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        sts1.UsaSfondo = False
        sts1.UsaBordo = False

        Dim yij As Double = yInf
        Dim ysj As Double = ySup

        Dim xEj As Double = xInf
        ' When the curve extends below its first point, the plot gains 25% of the x range on the
        ' left. For example, x in 0..0.2 gives xEj = -0.05, and the curve value there can widen
        ' the y bounds.
        If m_ct.Curva.OpzEstremoInferiore <> MatFunLineaSpezzata.OpzioniEstremo.NoEstremo Then
            xEj = xInf - 0.25 * (xSup - xInf)
            Dim yEstr As Double = m_ct.Curva.Valore(xEj)

            yij = Math.Min(yij, yEstr)
            ysj = Math.Max(ysj, yEstr)
        End If
        Dim xSj As Double = xSup
        ' The same 25% extension applies on the right when the curve extends past its last point.
        If m_ct.Curva.OpzEstremoSuperiore <> MatFunLineaSpezzata.OpzioniEstremo.NoEstremo Then
            xSj = xSup + 0.25 * (xSup - xInf)
            Dim yEstr As Double = m_ct.Curva.Valore(xSj)

            yij = Math.Min(yij, yEstr)
            ysj = Math.Max(ysj, yEstr)
        End If

        ' Draws the frame around the full plotted extent, including any extension on either side.
        dis.Stili.AttivaStileTratto(stp.Indice)
        dis.AggiungiSegmento(New G2dPunto(kx * xEj, ky * yij), New G2dPunto(kx * xSj, ky * yij), String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(kx * xSj, ky * yij), New G2dPunto(kx * xSj, ky * ysj), String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(kx * xSj, ky * ysj), New G2dPunto(kx * xEj, ky * ysj), String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(kx * xEj, ky * ysj), New G2dPunto(kx * xEj, ky * yij), String.Empty, Color.Black)

        '----------------------
        ' Cartesiano completo
        '----------------------
        dis.Stili.AttivaStileTratto(sts.Indice)
        ' For each point, draws one vertical and one horizontal light-blue dashed line across the
        ' frame.
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            Dim p1 As New G2dPunto(kx * m_ct.Curva.PuntoX(i), ky * yij)
            Dim p2 As New G2dPunto(kx * m_ct.Curva.PuntoX(i), ky * ysj)
            dis.AggiungiSegmento(p1, p2, String.Empty, Color.LightBlue)
            p1 = New G2dPunto(kx * xEj, ky * m_ct.Curva.PuntoY(i))
            p2 = New G2dPunto(kx * xSj, ky * m_ct.Curva.PuntoY(i))
            dis.AggiungiSegmento(p1, p2, String.Empty, Color.LightBlue)
        Next

        ' Scritte
        dis.Stili.AttivaStileTesto(stp2.Indice)
        ' Axis titles sit half a text height outside the frame. The y title is rotated by π/2 and
        ' centred on the left edge.
        Dim p As New G2dPunto(0.5 * (kx * xEj + kx * xSj), ky * yij - 0.5 * stp2.Testo.Altezza)
        dis.AggiungiTesto(p, "cedimento s / diametro D", 0, G2d.Allineamento.SottoCentro, String.Empty, Color.Blue)
        dis.Stili.AttivaStileTesto(stp2.Indice)
        p = New G2dPunto(kx * xEj - 0.5 * stp2.Testo.Altezza, 0.5 * (ky * yij + ky * ysj))
        dis.AggiungiTesto(p, "portata mobilitata / portata limite", Math.PI / 2, G2d.Allineamento.SopraCentro, String.Empty, Color.Blue)
        dis.Stili.AttivaStileTesto(sts1.Indice)
        ' Places the object's name above the top edge of the frame in the larger title style.
        p = New G2dPunto(0.5 * (kx * xEj + kx * xSj), ky * ysj + 0.5 * sts1.Testo.Altezza)
        dis.AggiungiTesto(p, m_ct.Nome, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.Blue)

        ' Valori su assi
        dis.Stili.AttivaStileTesto(stp1.Indice)
        ' Writes each point's x value below the frame, rotated to read vertically.
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            Dim p1 As New G2dPunto(kx * m_ct.Curva.PuntoX(i), ky * yij - 0.5F * stp1.Testo.Altezza)
            Dim st As String = String.Format("{0}", m_ct.Curva.PuntoX(i))
            dis.AggiungiTesto(p1, st, Math.PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
        Next
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            ' Writes each point's y value at the left edge of the frame, at that point's height.
            Dim p1 As New G2dPunto(kx * xEj - 0.5F * stp1.Testo.Altezza, ky * m_ct.Curva.PuntoY(i))
            Dim st As String = String.Format("{0}", m_ct.Curva.PuntoY(i))
            dis.AggiungiTesto(p1, st, 0, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
        Next

        '-------------------------------------
        ' Curva vera e propria trasposta
        '-------------------------------------
        Dim curva_travasp As G2dPolilinea = New G2dPolilinea
        ' Builds the polyline in order: an optional extended start point, then the stored points,
        ' then an optional extended end point. The ends use Valore so they follow the curve's own
        ' extension.
        If m_ct.Curva.OpzEstremoInferiore <> MatFunLineaSpezzata.OpzioniEstremo.NoEstremo Then
            curva_travasp.Aggiungi(New G2dPunto(kx * xEj, ky * m_ct.Curva.Valore(xEj)))
        End If
        For i As Integer = 0 To m_ct.Curva.Numero - 1
            curva_travasp.Aggiungi(New G2dPunto(kx * m_ct.Curva.PuntoX(i), ky * m_ct.Curva.PuntoY(i)))
        Next
        If m_ct.Curva.OpzEstremoSuperiore <> MatFunLineaSpezzata.OpzioniEstremo.NoEstremo Then
            curva_travasp.Aggiungi(New G2dPunto(kx * xSj, ky * m_ct.Curva.Valore(xSj)))
        End If

        ' Curva
        dis.Stili.AttivaStileTratto(stt.Indice)
        dis.AggiungiPolilinea(curva_travasp, String.Empty, Color.Red)
    End Sub

    ''' <summary>
    ''' Raises nothing without an object or subscribers. Otherwise it calls each subscribed handler
    ''' in turn through the event's backing delegate.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If m_ct Is Nothing Then Exit Sub
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Refits the view to the new size unless updates are suppressed. This also covers resizes made
    ''' during construction.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If m_eventoff Then Exit Sub

        c_cad.CadVistaOttimizza()
    End Sub

    Private Sub c_nome_TextChanged(sender As Object, e As EventArgs) Handles c_nome.TextChanged
        If m_eventoff Then Exit Sub
        If m_ct Is Nothing Then Exit Sub

        ' Writes the new name into the object at once and notifies subscribers, then redraws so
        ' the title updates.
        m_ct.Nome = c_nome.Text
        SegnalaDatoCambiato()

        m_eventoff = True
        m_eventoff = False
        CtrDisegna(True)
    End Sub

    Private Sub c_pt_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_pt.ISGriTextChanging
        If m_eventoff Then Exit Sub
        If m_ct Is Nothing Then Exit Sub
    End Sub
    Private Sub c_pt_ISGriTextChanged(sender As Object, e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_pt.ISGriTextChanged
        If m_eventoff Then Exit Sub
        If m_ct Is Nothing Then Exit Sub
        ' Column 0 edits the point's x and column 1 its y. The object is changed and the event
        ' raised only when the value actually differs, but the plot is redrawn every time.
        Select Case e.ICol
            Case 0
                If m_ct.Curva.PuntoX(e.IRig) <> c_pt.GriValoreNumero(e.IRig, e.ICol) Then
                    m_ct.Curva.PuntoX(e.IRig) = c_pt.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 1
                If m_ct.Curva.PuntoY(e.IRig) <> c_pt.GriValoreNumero(e.IRig, e.ICol) Then
                    m_ct.Curva.PuntoY(e.IRig) = c_pt.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
        End Select

        m_eventoff = True
        m_eventoff = False
        CtrDisegna(True)
    End Sub
    Private Sub c_pt_ISGriSelectedIndexChanged(sender As Object, e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_pt.ISGriSelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_ct Is Nothing Then Exit Sub
    End Sub


    Private Sub c_pt_agg_Click(sender As Object, e As EventArgs) Handles c_pt_agg.Click
        If m_ct Is Nothing Then Exit Sub

        ' With points and no selection, a new point is appended 0.1 to the right of the last, at
        ' the same y. With a selection, a copy of the selected point is inserted at its index.
        ' With no points, (0, 0) is added.
        If m_ct.Curva.Numero > 0 Then
            Dim indice As Integer = c_pt.GriSelRig
            If indice < 0 Then
                m_ct.Curva.PuntoAggiungi(m_ct.Curva.PuntoX(m_ct.Curva.Numero - 1) + 0.1,
                                         m_ct.Curva.PuntoY(m_ct.Curva.Numero - 1))
            Else
                m_ct.Curva.PuntoInserisci(indice, m_ct.Curva.PuntoX(indice), m_ct.Curva.PuntoY(indice))
            End If
        Else
            m_ct.Curva.PuntoAggiungi(0, 0)
        End If

        m_eventoff = True
        CtrAggiorna()
        ' After refilling, the last row is selected, even when the point was inserted at the
        ' selected index.
        c_pt.GriAttivaRiga(m_ct.Curva.Numero - 1)
        c_pt_eli.Enabled = True
        c_pt_svu.Enabled = True
        m_eventoff = False
        CtrDisegna(True)
        SegnalaDatoCambiato()
    End Sub
    Private Sub c_pt_eli_Click(sender As Object, e As EventArgs) Handles c_pt_eli.Click
        If m_ct Is Nothing Then Exit Sub
        ' Nothing is removed from an empty curve. With no selected row, PuntoRimuovi is called
        ' without an index, and otherwise the selected point is deleted.
        If m_ct.Curva.Numero <= 0 Then Exit Sub

        Dim indice As Integer = c_pt.GriSelRig
        If indice < 0 Then
            m_ct.Curva.PuntoRimuovi()
        Else
            m_ct.Curva.PuntoElimina(indice)
        End If

        m_eventoff = True
        CtrAggiorna()
        If indice < 0 Then
            ' Prova ad attivare l'ultimo
            If c_pt.GriNumRig > 0 Then c_pt.GriAttivaRiga(c_pt.GriNumRig - 1)
        Else
            ' Keeps the selection at the same index when a row still exists there, and otherwise
            ' moves it to the last row. For example, deleting index 2 of 3 rows leaves 2 rows, so
            ' row 1 is selected.
            If indice <= c_pt.GriNumRig - 1 Then
                c_pt.GriAttivaRiga(indice)
            ElseIf c_pt.GriNumRig > 0 Then
                c_pt.GriAttivaRiga(c_pt.GriNumRig - 1)
            End If
        End If
        c_pt_eli.Enabled = c_pt.GriSelRig >= 0
        c_pt_svu.Enabled = c_pt.GriNumRig > 0
        m_eventoff = False
        CtrDisegna(True)
        SegnalaDatoCambiato()
    End Sub
    Private Sub c_pt_svu_Click(sender As Object, e As EventArgs) Handles c_pt_svu.Click
        If m_ct Is Nothing Then Exit Sub

        ' Empties the curve. After the refill the grid has no rows, so Delete and Clear are
        ' disabled explicitly.
        m_ct.Curva.Svuota()

        m_eventoff = True
        CtrAggiorna()
        c_pt_eli.Enabled = False
        c_pt_svu.Enabled = False
        m_eventoff = False
        CtrDisegna(True)
        SegnalaDatoCambiato()
    End Sub

End Class
