Option Explicit On

Imports System.ComponentModel
Imports Microsoft.VisualBasic

''' <summary>
''' Controllo per la visualizzazione e la raccolta dati per una prova SPT.
''' </summary>
<DefaultEvent("ISDatoCambiato")>
Public Class CtrCtlProvaSpt

    ''' <summary>
    ''' Modalità di utilizzo del controllo: selezione, modifica.
    ''' </summary>
    Public Enum Modalita
        Selezione
        Modifica
    End Enum

    ''' <summary>
    ''' Evento generato all'atto della modifica dei dati della prova.
    ''' I dati effettivamente modificati sono in CtlDati.
    ''' </summary>
    ''' <param name="sender">Questa routine.</param>
    ''' <param name="e">Oggetto System.EventArgs.Empty.</param>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    ' True se si vuole ignorare gli eventi del controllo
    Private m_eventoff As Boolean

    ' Modalità di utilizzo
    Private m_mut As Modalita

    ' Oggetto dati cui il controllo è collegato
    Private m_spt As CtlProvaSpt

    ''' <summary>
    ''' Costruttore.
    ''' </summary>
    Public Sub New()

        ' Inizializzazioni necessarie per Progettazione Windows Form.
        m_eventoff = True                       ' Evita il verificarsi di eventi nel corso del Form Load
        ' Events stay off through InitializeComponent and CtrImposta, so designer-set text and
        ' grid setup cannot write into the data or raise ISDatoCambiato.
        Me.InitializeComponent()

        ' Inizializzazione
        m_mut = Modalita.Modifica
        m_spt = Nothing

        ' Impostazione dell'editor
        Me.CtrImposta()

        ' Completamento
        m_eventoff = False                      ' Inizializzazioni necessarie completate
        ' With m_spt still Nothing, this only clears the chart and fits the empty view.
        Me.CtrDisegna(True)

    End Sub

    ''' <summary>
    ''' Dati da editare.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CtlDati() As CtlProvaSpt
        Get
            Return m_spt
        End Get
        Set(ByVal value As CtlProvaSpt)
            Me.m_spt = value
            ' Filling the text boxes and grid fires their change handlers, which would write the
            ' same values back and raise ISDatoCambiato; the flag stops that while loading.
            Me.m_eventoff = True
            Me.CtrAggiorna()
            Me.m_eventoff = False
            ' Redraw happens after events are re-enabled, and fits the view because the data set
            ' is new.
            Me.CtrDisegna(True)
        End Set
    End Property

    ''' <summary>
    ''' Modalità di utilizzo.
    ''' </summary>
    <System.ComponentModel.Category("MideVan")> _
    <Description("Stabilisce la modalità di utilizzo del pannello.")> _
    Public Property CtlModalita() As Modalita
        Get
            Return m_mut
        End Get
        Set(ByVal value As Modalita)
            ' Re-applying the same mode is skipped, so the panels are not relaid out.
            If m_mut = value Then Exit Property
            m_mut = value
            Me.m_eventoff = True
            Me.CtrAggiorna()
            Me.m_eventoff = False
            Me.c_cad.Focus()
        End Set
    End Property
    ''' <summary>
    ''' The designer calls ResetCtlModalita and ShouldSerializeCtlModalita by name; Modifica must
    ''' stay the default set in the constructor.
    ''' </summary>
    Friend Sub ResetCtlModalita()
        Me.CtlModalita = Modalita.Modifica
    End Sub
    Friend Function ShouldSerializeCtlModalita() As Boolean
        Return (m_mut <> Modalita.Modifica)
    End Function

    ''' <summary>
    ''' Effettua un aggiornamento completo del controllo; da usare se si modificano dati del controllo dall'esterno.
    ''' </summary>
    Public Sub CtlAggiorna()
        ' Call this after changing CtlDati from outside; events are suppressed during the reload,
        ' so no ISDatoCambiato is raised for it.
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
        Me.CtrDisegna(True)
    End Sub

    ''' <summary>
    ''' Genera un'immagine raster della prova e la salva sotto forma di file.
    ''' </summary>
    ''' <param name="nf">Percorso e nome del file in cui salvare.</param>
    Public Sub SalvaImmagineRelazione(ByVal nf As String)

        ' Disegna in un CAD
        Dim dis As New CadDisegno
        ' The image is drawn into a separate drawing, but the chart width still comes from the
        ' c_cad size, so the image proportions follow the panel on screen.
        dis.SvuotaTutto(False)
        Me.DisegnaProvaSpt(DirectCast(dis, ICadDisegno))

        ' Crea l'immagine
        Using img As System.Drawing.Image = Cad.ImmagineBitmap(dis, 800)

            ' Salva
            img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)

        End Using

    End Sub

    ''' <summary>
    ''' Genera un file RTF con il dettaglio numerico della prova.
    ''' </summary>
    ''' <param name="nf">Percorso e nome del file in cui salvare.</param>
    Public Sub SalvaRelazioneRtf(ByVal nf As String)
        ' Characters outside ASCII are written as '?'.
        Using w As IO.StreamWriter = New IO.StreamWriter(nf, False, System.Text.Encoding.ASCII)

            ' Se non ci sono dati
            If Me.m_spt Is Nothing OrElse Me.m_spt.SptNumero <= 0 Then
                w.WriteLine("ATTENZIONE: prova non definita.")
                ' Leaving the Using block still closes the writer, so the warning line is saved.
                Exit Sub
            End If

            ' Intestazione della tabella
            w.WriteLine("Num| quota [m] | N{\sub SPT} |\par")

            ' Elenco annotazioni
            Dim i As Integer
            Dim d As String
            For i = 0 To Me.m_spt.SptNumero - 1
                ' Each cell is a leading space plus the value, cut to the column width and padded,
                ' so the columns line up under the header.
                d = String.Format(" {0}", i + 1)
                If d.Length > 3 Then d = d.Substring(0, 3)
                d = d.PadRight(3, " "c)
                w.Write(d)
                w.Write("|")

                ' z is held in centimetres and printed in metres, e.g. 150 becomes " 1.5".
                d = String.Format(" {0:G9}", UMis.ConvertiLunghezza(Me.m_spt(i).z, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro))
                If d.Length > 11 Then d = d.Substring(0, 11)
                d = d.PadRight(11, " "c)
                w.Write(d)
                w.Write("|")

                ' G4 keeps four significant digits, e.g. 23 becomes " 23" padded to six
                ' characters.
                d = String.Format(" {0:G4}", Me.m_spt(i).Nspt)
                If d.Length > 6 Then d = d.Substring(0, 6)
                d = d.PadRight(6, " "c)
                w.Write(d)
                ' \par ends the RTF paragraph for the row.
                w.WriteLine("|\par")

            Next

            ' Legenda
            w.WriteLine("\par")
            w.WriteLine("LEGENDA\par")
            w.WriteLine(" N{\sub SPT} : numero di colpi (indice resistenza a penetrazione)\par")

        End Using
    End Sub

    ''' <summary>
    ''' Imposta il controllo; viene chiamato una sola volta all'atto della creazione.
    ''' </summary>
    Private Sub CtrImposta()

        ' Imposta la griglia
        Me.c_spt.GriImposta(0, 2, False)

        ' Intestazioni delle colonne
        Me.c_spt.GriTitoloColonne(0).Titolo = "z"
        Me.c_spt.GriTitoloColonne(0).Descrizione = "Quota"
        Me.c_spt.GriTitoloColonne(0).Larghezza = 80
        Me.c_spt.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_spt.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        Me.c_spt.GriTitoloColonne(0).TipoDatoIndiceUnita = 0
        Me.c_spt.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        ' Column 0 is a length in the first unit of the length quantity; column 1 is a plain
        ' number.
        Me.c_spt.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2
        Me.c_spt.GriTitoloColonne(1).Titolo = "Nspt"
        Me.c_spt.GriTitoloColonne(1).Descrizione = "Numero di colpi (N2+N3)"
        Me.c_spt.GriTitoloColonne(1).Larghezza = 80
        Me.c_spt.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_spt.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
        Me.c_spt.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        ' Called here with m_spt Nothing, so every input starts disabled.
        Me.CtrAggiorna()

    End Sub

    ''' <summary>
    ''' Aggiornamento dell'oggetto di sistema ai dati del controllo.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' Modalita di utilizzo
        Select Case Me.m_mut
            Case Modalita.Selezione
                ' Selezione hides the name/notes panel and the grid panel and makes the grid
                ' read-only, leaving only the chart.
                Me.c_spl0.Panel1Collapsed = True
                Me.c_spl1.Panel1Collapsed = True
                Me.c_spt.GriSolaLettura = True
            Case Else
                Me.c_spl0.Panel1Collapsed = False
                Me.c_spl1.Panel1Collapsed = False
                Me.c_spt.GriSolaLettura = False
        End Select

        ' Se non c'è alcun oggetto cui fare riferimento
        If Me.m_spt Is Nothing Then

            ' Oggetto nullo sul pannello
            Me.c_nom.Text = String.Empty
            Me.c_nom.Enabled = False
            Me.c_nom_lbl.Enabled = False
            Me.c_note.Text = String.Empty
            Me.c_note.Enabled = False
            Me.c_note_lbl.Enabled = False
            ' With no data the grid is emptied and every input disabled; c_ds keeps its previous
            ' content but is disabled.
            Me.c_spt.GriNumRig = 0
            Me.c_spt.Enabled = False
            Me.c_spt_agg.Enabled = False
            Me.c_spt_eli.Enabled = False
            Me.c_spt_svu.Enabled = False
            Me.c_ds.Enabled = False
            Exit Sub

        End If

        ' Adattamento al tipo
        Me.c_nom.Enabled = True
        Me.c_nom_lbl.Enabled = True
        Me.c_note.Enabled = True
        Me.c_note_lbl.Enabled = True
        Me.c_spt.Enabled = True
        Me.c_ds.Enabled = True

        ' Impostazione dei valori numerici
        Me.c_nom.Text = Me.m_spt.Nome
        Me.c_note.Text = Me.m_spt.Note
        ' The row count is set first, so rows 0 to SptNumero-1 exist before they are filled.
        Me.c_spt.GriNumRig = Me.m_spt.SptNumero
        Dim i As Integer
        For i = 0 To Me.m_spt.SptNumero - 1
            Me.c_spt.GriTitoloRighe(i).Titolo = (i + 1).ToString
            Me.c_spt.GriTitoloRighe(i).Descrizione = String.Format("Dato {0}", i + 1)
            Me.c_spt.GriValoreNumero(i, 0) = Me.m_spt(i).z
            Me.c_spt.GriValoreNumero(i, 1) = Me.m_spt(i).Nspt
            ' Colori alternativi per la griglia
            If i Mod 2 = 0 Then
                Me.c_spt.GriTitoloRighe(i).UsaColoriCelle = True
                Me.c_spt.GriTitoloRighe(i).ColTestoCelle = System.Drawing.Color.Black
                Me.c_spt.GriTitoloRighe(i).ColSfondoCelle = System.Drawing.Color.Lavender
            Else
                ' Odd rows are reset explicitly because rows are reused when the data changes, and
                ' would otherwise keep an old shading.
                Me.c_spt.GriTitoloRighe(i).UsaColoriCelle = False
            End If
        Next

        ' Dati dello strumento
        Me.c_ds.SptDatiStrumento = Me.m_spt.DatiStrumento

        ' Abilitazioni
        Me.c_spt_agg.Enabled = True
        ' Elimina needs a selected row; Svuota needs at least one row.
        Me.c_spt_eli.Enabled = (Me.c_spt.GriSelRig >= 0)
        Me.c_spt_svu.Enabled = (Me.c_spt.GriNumRig > 0)

    End Sub

    ''' <summary>
    ''' Disegna il controllo grafico.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)

        ' Evita refresh intermedi
        Me.c_cad.CadSospendiDisegno = True

        ' Svuota il disegno
        Me.c_cad.CadSvuotaLivelliEStili()
        Me.DisegnaProvaSpt(CType(Me.c_cad, ICadDisegno))
        ' The view is refitted only when ott is True; edits redraw without changing the user's
        ' zoom.
        If ott Then Me.c_cad.CadVistaOttimizza()
        Me.c_cad.CadSospendiDisegno = False

    End Sub

    ''' <summary>
    ''' Segnala che il dato è cambiato.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If Me.m_spt Is Nothing Then Exit Sub
        ' Each handler is invoked in order; an exception in one stops the ones after it.
        If Me.ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In Me.ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Disegna la vista globale selezionando l'area di visualizzazione in funzione del pannello di disegno.
    ''' </summary>
    ''' <param name="dis">Oggetto cui aggiungere la geometria del grafico.</param>
    Private Sub DisegnaProvaSpt(ByVal dis As ICadDisegno)

        ' Si esce se non c'è penetrometro
        If Me.m_spt Is Nothing Then Exit Sub

        ' Larghezza disponibile
        Dim larda As Double = 1
        If Me.c_cad.Height > 0 AndAlso Me.c_cad.Height > Me.c_cad.Width Then
            ' Keeps the chart as tall-and-narrow as the panel: a 300 x 600 panel with a total
            ' height of 2000 gives a width of 1000.
            larda = Me.c_cad.Width * Me.m_spt.AltezzaTotaleProva / Me.c_cad.Height
        Else
            ' Otherwise the width is 0.8 times the total height, e.g. 2000 gives 1600.
            larda = 0.8 * Me.m_spt.AltezzaTotaleProva
        End If
        ' A width of at least 1 keeps the scale factor and the style sizes above zero.
        larda = Math.Max(1, larda)

        ' Se in modalità selezione non sono selezionabili i dati
        If Me.m_mut = Modalita.Selezione Then
            Me.DisegnaProvaSpt(dis, larda, -1)
        Else
            Me.DisegnaProvaSpt(dis, larda, Me.c_spt.GriSelRig)
        End If

    End Sub

    ''' <summary>
    ''' Disegna la vista globale.
    ''' </summary>
    ''' <param name="dis">Oggetto cui aggiungere la geometria del grafico.</param>
    ''' <param name="larda">Larghezza in coordinate "CAD" per il disegno.</param>
    ''' <param name="idasel">Indice del dato selezionato; se negativo, non ne sono selezionati.</param>
    Private Sub DisegnaProvaSpt(ByVal dis As ICadDisegno, ByVal larda As Double, ByVal idasel As Integer)

        ' Si esce se non ci sono dati
        If Me.m_spt Is Nothing Then Exit Sub

        ' Si esce se non c'è spazio
        If larda <= 0 Then Exit Sub

        ' Limiti dei valori
        Dim nmin, nmax As Double
        nmin = 0
        nmax = 0
        Me.m_spt.SptMinMax(nmin, nmax)

        ' Fattore di scala
        Dim fsc As Double = 1
        ' Scales blow counts so the largest reaches the full width: width 1600 and nmax 40 give
        ' fsc 40, so Nspt 20 draws at x = 800. With nmax zero or below, fsc stays 1.
        If larda > 0 AndAlso nmax > 0 Then fsc = larda / nmax

        ' Dimensioni caratteristiche del grafico
        Dim sp As Single = Convert.ToSingle(larda)
        If sp <= 0 Then sp = 1

        ' Stili grafici
        Dim sfg As CadStileTratto
        ' Line and text sizes are fractions of the chart width in drawing units (0.1% for lines,
        ' 4% for text), so a width of 1600 gives lines of 1.6 and text 64 high.
        sfg = dis.Stili.AggiungiStileTratto(sp * 0.001!, False)
        sfg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sfg.UsaRiempimento = False
        Dim sft As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
        sft.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sft.UsaRiempimento = True
        sft.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sft.Riempimento.Colore = Col.MoltiplicaAlpha(Drawing.Color.Blue, 0.6!)

        Dim sfs As CadStileTratto = dis.Stili.AggiungiStileTratto(sp * 0.001!, False)
        sfs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sfs.UsaRiempimento = False
        sfs.Tratto.Tratteggio = New Single() {sp * 0.004!, sp * 0.002!}
        Dim sfb As CadStileRetino = dis.Stili.AggiungiStileRetino(False)
        sfb.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sfb.UsaRiempimento = True
        sfb.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        sfb.Riempimento.GradLinColore1 = Col.MoltiplicaAlpha(Drawing.Color.Red, 0.8!)
        sfb.Riempimento.GradLinColore0 = Col.MoltiplicaAlpha(Drawing.Color.Orange, 0.4!)
        sfb.Riempimento.GradLinAngolo = 0

        Dim tgl As CadStileTesto = dis.Stili.AggiungiStileTesto(0.04! * sp, "Arial", False)
        tgl.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        tgl.UsaSfondo = True
        tgl.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        tgl.RiempimentoSfondo.Colore = Col.MoltiplicaAlpha(Drawing.Color.WhiteSmoke, 0.6!)
        tgl.UsaBordo = True
        tgl.TrattoBordo.Spessore = sp * 0.001!

        ' Polilinee
        dis.Stili.AttivaStileTratto(sfs.Indice)
        dis.Stili.AttivaStileRetino(sfb.Indice)
        ' The profile needs at least two readings. It follows the readings in stored order.
        If Me.m_spt.SptNumero > 1 Then
            Dim pol As New G2dPoligono(2 + Me.m_spt.SptNumero)
            Dim j As Integer
            For j = 0 To Me.m_spt.SptNumero - 1
                pol.Vertice(1 + j) = New G2dPunto(Me.m_spt(j).Nspt * fsc, Me.m_spt(j).z)
            Next
            ' The first and last vertices sit on the zero axis at the first and last depths,
            ' closing the outline so the fill spans from the axis to the curve; 3 readings give 5
            ' vertices.
            pol.Vertice(0) = New G2dPunto(0, pol.Vertice(1).y)
            pol.Vertice(pol.NumVertici - 1) = New G2dPunto(0, pol.Vertice(pol.NumVertici - 2).y)
            dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.Black)
        End If

        ' Selezione dei colori / stili per evidenziare gli elementi
        dis.Stili.AttivaStileTratto(sfg.Indice)
        dis.Stili.AttivaStileRetino(sft.Indice)

        ' Polilinee per n
        Dim i As Integer
        For i = 0 To Me.m_spt.SptNumero - 1
            Dim pol As New G2dPoligono(4)
            ' z is in centimetres, so each bar spans 10 cm centred on the reading depth.
            pol.Vertice(0) = New G2dPunto(0, Me.m_spt(i).z - 5)
            pol.Vertice(1) = New G2dPunto(Me.m_spt(i).Nspt * fsc, Me.m_spt(i).z - 5)
            pol.Vertice(2) = New G2dPunto(Me.m_spt(i).Nspt * fsc, Me.m_spt(i).z + 5)
            pol.Vertice(3) = New G2dPunto(0, Me.m_spt(i).z + 5)
            If i = idasel Then
                dis.Stili.AttivaStileRetino(sfb.Indice)
            Else
                dis.Stili.AttivaStileRetino(sft.Indice)
            End If
            dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.Black)
        Next

        ' Testi numero di colpi
        dis.Stili.AttivaStileTesto(tgl.Indice)
        Dim pun As G2dPunto
        Dim lab As String
        For i = 0 To Me.m_spt.SptNumero - 1
            pun = New G2dPunto(Me.m_spt(i).Nspt * fsc, Me.m_spt(i).z)
            lab = String.Format("{0}", Me.m_spt(i).Nspt)
            ' The label is placed at the tip of its bar.
            dis.AggiungiTesto(pun, lab, 0, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black)
        Next

    End Sub

    ''' <summary>
    ''' Evento: aggiornamento della prova.
    ''' </summary>
    Private Sub c_nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub
        ' Only a real change is written back, redrawn and signalled.
        If Me.m_spt.Nome <> Me.c_nom.Text Then
            Me.m_spt.Nome = Me.c_nom.Text
            Me.CtrDisegna(False)
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Evento: aggiornamento della prova.
    ''' </summary>
    Private Sub c_note_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_note.TextChanged
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub
        If Me.m_spt.Note <> Me.c_note.Text Then
            Me.m_spt.Note = Me.c_note.Text
            Me.CtrDisegna(False)
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Evento: inserimento di un valore della tabella dei parametri.
    ''' </summary>
    Private Sub c_spt_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_spt.ISGriTextChanging
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub
        Select Case e.ICol
            Case 1          ' num
                ' Blow counts of zero or less typed into column 1 are refused; the depth column
                ' has no limit here.
                If e.ValoreNumeroNuovo <= 0 Then e.ConsentiModifica = False
        End Select
    End Sub

    ''' <summary>
    ''' Evento: modifica di un valore della tabella dei parametri.
    ''' </summary>
    Private Sub c_spt_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_spt.ISGriTextChanged
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub
        Select Case e.ICol
            Case 0          ' z
                ' Writes back and signals only when the value actually differs.
                If Me.m_spt(e.IRig).z <> Me.c_spt.GriValoreNumero(e.IRig, e.ICol) Then
                    Me.m_spt(e.IRig).z = Me.c_spt.GriValoreNumero(e.IRig, e.ICol)
                    Me.SegnalaDatoCambiato()
                End If
            Case 1          ' num
                If Me.m_spt(e.IRig).Nspt <> Me.c_spt.GriValoreNumero(e.IRig, e.ICol) Then
                    Me.m_spt(e.IRig).Nspt = Me.c_spt.GriValoreNumero(e.IRig, e.ICol)
                    Me.SegnalaDatoCambiato()
                End If
        End Select

        ' Aggiorna il controllo
        Me.CtrDisegna(False)

    End Sub

    ''' <summary>
    ''' Evento: cambiata la riga selezionata nella tabella dei parametri.
    ''' </summary>
    Private Sub c_spt_ISGriSelectedIndexChanged(ByVal sender As System.Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_spt.ISGriSelectedIndexChanged
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub

        ' Disattiva gli eventi e abilita/disabilita il controllo
        Me.m_eventoff = True
        Me.c_spt_eli.Enabled = (Me.c_spt.GriSelRig >= 0)
        Me.m_eventoff = False

        ' Aggiorna il controllo
        Me.CtrDisegna(True)

    End Sub

    ''' <summary>
    ''' Evento: incollaggio di una selezione.
    ''' </summary>
    Private Sub c_spt_ISGriRegionPasted(ByVal sender As System.Object, ByVal e As CtrGriStringhe.ISGriSelectionEventArgs) Handles c_spt.ISGriRegionPasted
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub

        ' Disattiva gli eventi e abilita/disabilita il controllo
        Me.m_eventoff = True
        Me.c_spt_eli.Enabled = (Me.c_spt.GriSelRig >= 0)
        Me.c_spt_svu.Enabled = (Me.c_spt.GriNumRig > 0)
        Me.m_eventoff = False
        Me.CtrDisegna(False)

    End Sub

    ''' <summary>
    ''' Evento: incollaggio di dati nel controllo griglia.
    ''' </summary>
    Private Sub c_spt_ISGriPaste(ByVal sender As System.Object, ByVal e As CtrGriStringhe.ISGriClipboardEventArgs) Handles c_spt.ISGriPaste
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub

        ' Gestisce i dati con il sistema
        Dim ix As Integer = Me.c_spt.GriSelRig
        ' A paste replaces all readings rather than merging. Only the first two columns are read,
        ' parsed with the current culture.
        Me.m_spt.SptSvuota()
        Dim i As Integer
        For i = 0 To e.NumRig - 1
            Me.m_spt.SptAggiungi(Double.Parse(e.Matrice(i, 0)), Double.Parse(e.Matrice(i, 1)))
        Next

        ' Aggiorna il controllo
        Me.m_eventoff = True
        Me.CtrAggiorna()
        ' The previous selected row is restored if it still exists, otherwise the last row is
        ' selected.
        If ix >= 0 AndAlso ix <= Me.c_spt.GriNumRig - 1 Then
            Me.c_spt.GriAttivaRiga(ix)
        Else
            If Me.c_spt.GriNumRig > 0 Then Me.c_spt.GriAttivaRiga(Me.c_spt.GriNumRig - 1)
        End If
        Me.c_spt_eli.Enabled = (Me.c_spt.GriSelRig >= 0)
        Me.c_spt_svu.Enabled = (Me.c_spt.GriNumRig > 0)
        Me.m_eventoff = False
        Me.CtrDisegna(False)
        Me.SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Evento: click sul pulsante di aggiunta di un dato.
    ''' </summary>
    Private Sub c_spt_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_agg.Click
        If Me.m_spt Is Nothing Then Exit Sub

        ' Gestisce i dati con il sistema
        Me.m_spt.SptAggiungi()

        ' Aggiorna il controllo
        Me.m_eventoff = True
        Me.CtrAggiorna()
        ' The added reading is the last row, and it becomes the selection.
        Me.c_spt.GriAttivaRiga(Me.m_spt.SptNumero - 1)
        Me.c_spt_eli.Enabled = True
        Me.c_spt_svu.Enabled = True
        Me.m_eventoff = False
        Me.CtrDisegna(False)
        Me.SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Evento: click sul pulsante di eliminazione di un dato.
    ''' </summary>
    Private Sub c_spt_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_eli.Click
        If Me.m_spt Is Nothing Then Exit Sub

        ' Gestisce i dati con il sistema
        Dim ix As Integer = Me.c_spt.GriSelRig
        ' Nothing is deleted when no row is selected.
        If ix < 0 Then Exit Sub
        Me.m_spt.SptElimina(ix)

        ' Aggiorna il controllo
        Me.m_eventoff = True
        Me.CtrAggiorna()
        ' The same index now holds the row that followed the deleted one. If the last row was
        ' deleted, the new last row is selected, e.g. deleting index 4 of 5 rows selects index 3.
        If ix >= 0 AndAlso ix <= Me.c_spt.GriNumRig - 1 Then
            Me.c_spt.GriAttivaRiga(ix)
        Else
            If Me.c_spt.GriNumRig > 0 Then Me.c_spt.GriAttivaRiga(Me.c_spt.GriNumRig - 1)
        End If
        Me.c_spt_eli.Enabled = (Me.c_spt.GriSelRig >= 0)
        Me.c_spt_svu.Enabled = (Me.c_spt.GriNumRig > 0)
        Me.m_eventoff = False
        Me.CtrDisegna(False)
        Me.SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Evento: click sul pulsante di svuotamento dei dati.
    ''' </summary>
    Private Sub c_spt_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_spt_svu.Click
        If Me.m_spt Is Nothing Then Exit Sub

        ' Gestisce i dati con il sistema
        Me.m_spt.SptSvuota()

        ' Aggiorna il controllo
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.c_spt_eli.Enabled = False
        Me.c_spt_svu.Enabled = False
        Me.m_eventoff = False
        Me.CtrDisegna(False)
        Me.SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Evento: modifica nei dati dello strumento.
    ''' </summary>
    Private Sub c_ds_ISDatoCambiato(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ds.ISDatoCambiato
        ' Instrument edits are only forwarded as ISDatoCambiato; the chart is not redrawn here.
        If Me.m_eventoff Then Exit Sub
        If Me.m_spt Is Nothing Then Exit Sub

        ' Invio del segnale
        Me.SegnalaDatoCambiato()

    End Sub

End Class
