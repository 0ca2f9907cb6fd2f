Imports System.ComponentModel

''' <summary>
''' Pannello che include tutti i controlli necessari per visualizzare ed editare 
''' i dati di una prova penetrometrica statica. 
''' </summary>
''' <remarks>
''' <para>
''' La proprietà CtlDati serve a visualizzare una prova e ad accedere ai suoi 
''' dati mediante lo pseudodocumento o sue copie.
''' </para>
''' </remarks>
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrCtlProvaCpt
    ''' <summary>
    ''' Evento generato quando viene modificato un dato del pseudodocumento visualizzato.
    ''' </summary>
    Public Event ISDatoCambiato(sender As Object, e As System.EventArgs)

#Region " Enumerativi "
    <Serializable()> _
    Public Enum Modalita
        Selezione = 0
        [Modifica] = 1
    End Enum
#End Region

#Region " Variabili "
    ' Indica che è momentaneamente non disponibile la gestione degli eventi dei campi di editazione.
    Private m_eventoff As Boolean
    ' Indica la modalità di utilizzo del pannello.
    Private m_mut As Modalita
    ' Prova validi visualizzata nel controllo.
    Private m_cpt As CtlProvaCpt
#End Region

#Region " Inizializzazione "
    Public Sub New()
        ' Events stay off during InitializeComponent and CtrImposta. Otherwise TextChanged and
        ' grid events raised while building the controls would reach the handlers.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        m_mut = Modalita.Modifica
        m_cpt = Nothing

        CtrImposta()

        m_eventoff = False
        ' The first drawing clears the CAD and fits the view even with no test set.
        CtrDisegna(True)
    End Sub
#End Region

#Region " Proprietà "
    ''' <summary>
    ''' Informazioni al momento visualizzate dal pannello.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CtlDati() As CtlProvaCpt
        Get
            Return m_cpt
        End Get

        Set(ByVal v As CtlProvaCpt)
            m_cpt = v
            ' Events are suspended while fields are filled from the new data. Otherwise c_nom and
            ' c_note TextChanged would write back into it and raise ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            ' Drawing happens after events are re-enabled, and refits the view to the new test.
            CtrDisegna(True)
        End Set
    End Property

    ''' <summary>
    ''' Indica la modalità di utilizzo del pannello.
    ''' </summary>
    ''' <remarks>
    ''' <para>
    ''' Quando la proprietà CtlModalita assume il valore Selezione, il 
    ''' pannello non consente di inserire o modificare i dati 
    ''' visualizzati.
    ''' </para>
    ''' <para>
    ''' Il valore seguente può essere assegnato alla proprietà CtlModalita:
    ''' <list type="bullet">
    ''' <item><term>Selezione</term><description>Il pannello non permette di inserire e modificare i dati.</description></item>
    ''' <item><term>Modifica</term><description>Il pannello permette di inserire e modificare i dati.</description></item>
    ''' </list>
    ''' </para>
    ''' </remarks>
    <Description("Stabilisce la modalità di utilizzo del pannello."), _
     Category("MideVan")> _
    Public Property CtlModalita() As Modalita
        Get
            Return m_mut
        End Get

        Set(ByVal value As Modalita)
            ' Nothing is rebuilt when the mode does not change.
            If m_mut <> value Then
                m_mut = value
                m_eventoff = True
                CtrAggiorna()
                m_eventoff = False
                c_cad.Focus()
            End If
        End Set
    End Property
    Friend Sub ResetCtlModalita()
        Me.CtlModalita = Modalita.Modifica
    End Sub
    Friend Function ShouldSerializeCtlModalita() As Boolean
        ' Modifica is the default set in the constructor, so only Selezione is written by the
        ' designer.
        Return (m_mut <> Modalita.Modifica)
    End Function
#End Region

#Region " Metodi "
    ''' <summary>
    ''' Aggiorna il contenuto del pannello in base ai dati correnti.
    ''' </summary>
    ''' <remarks>
    ''' Il metodo CtlAggiorna va usato quando si modificano dall'esterno le caratteristiche 
    ''' dei dati visualizzati senza utilizzare una copia dello pseudodocumento usata come 
    ''' CtlDati.
    ''' </remarks>
    Public Sub CtlAggiorna()
        m_eventoff = True
        ' This follows the same sequence as the CtlDati setter, for data changed in place.
        CtrAggiorna()
        m_eventoff = False
        CtrDisegna(True)
    End Sub
    ''' <summary>
    ''' Salva un'immagine della prova in formato JPEG.
    ''' </summary>
    ''' <param name="nf">Nome del file da salvare.</param>
    ''' <remarks>
    ''' Il metodo serve a redigere la relazione su file RTF.
    ''' </remarks>
    Public Sub SalvaImmagineRelazione(nf As String)
        Dim dis As New CadDisegno
        dis.SvuotaTutto(False)
        DisegnaProvaCpt(dis)
        ' The image is drawn into its own CadDisegno, so the on-screen drawing and its zoom are
        ' left unchanged. The chart width still follows the size of c_cad.
        Using img As Drawing.Image = Cad.ImmagineBitmap(dis, 800)
            img.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        End Using
    End Sub
    ''' <summary>
    ''' Salva la relazione in formato testo adatto per un file RTF.
    ''' </summary>
    ''' <param name="nf">Nome del file di testo RTF da salvare.</param>
    ''' <remarks>
    ''' Il metodo SalvaRelazioneRtf è fornito per redigere una bozza della Relazione Tecnica
    ''' di accompagnamento del progetto.  Le informazioni salvate possono poi essere riprese
    ''' del committente con WordPad o Word e formattate convenientemente.  
    ''' La prova è anche visualizzabile grazie al metodo SalvaImmagineRelazione se si lascia 
    ''' spazio adeguato nel file RTF.
    ''' </remarks>
    Public Sub SalvaRelazioneRtf(nf As String)
        ' The file is always overwritten and written as ASCII, so characters outside ASCII are not
        ' kept. Lines use RTF control words such as \par and {\sub c}.
        Using wrt As New IO.StreamWriter(nf, False, System.Text.Encoding.ASCII)
            Dim s As String
            ' With no test or no readings only a warning line is written.
            If m_cpt Is Nothing OrElse m_cpt.CptNumero <= 0 Then
                wrt.WriteLine("ATTENZIONE: prova non definita.")
                Return
            End If
            wrt.WriteLine("Num| quota [m] | q{\sub c}   [MPa] | f{\sub s}   [MPa] |\par")
            For i As Integer = 0 To m_cpt.CptNumero - 1
                ' Columns have fixed widths to align under the header: 3, 11, 12 and 12
                ' characters. E.g. " 7" is padded to " 7 ", while longer text is cut to the column
                ' width.
                s = String.Format(" {0}", i + 1)
                If s.Length > 3 Then s = s.Substring(0, 3)
                s = s.PadRight(3, " "c)
                wrt.Write(s)
                wrt.Write("|")

                s = String.Format(" {0:G9}", UMis.ConvertiLunghezza(m_cpt(i).z, UMis.UnitaLunghezza.metro, 1))
                If s.Length > 11 Then s = s.Substring(0, 11)
                s = s.PadRight(11, " "c)
                wrt.Write(s)
                wrt.Write("|")

                ' Qc and Fs are handled as kPa and printed in MPa, e.g. 2500 kPa becomes 2.5.
                s = String.Format(" {0:G10}", UMis.ConvertiPressione(m_cpt(i).Qc, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.MegaPascal))
                If s.Length > 12 Then s = s.Substring(0, 12)
                s = s.PadRight(12, " "c)
                wrt.Write(s)
                wrt.Write("|")

                s = String.Format(" {0:G10}", UMis.ConvertiPressione(m_cpt(i).Fs, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.MegaPascal))
                If s.Length > 12 Then s = s.Substring(0, 12)
                s = s.PadRight(12, " "c)
                wrt.Write(s)
                wrt.WriteLine("|\par")
            Next
            wrt.WriteLine("\par")
            wrt.WriteLine("LEGENDA\par")
            wrt.WriteLine(" q{\sub c} : resistenza alla punta\par")
            wrt.WriteLine(" f{\sub s} : attrito laterale\par")
        End Using
    End Sub
#End Region

#Region " Implementazioni Private "
    ' Imposta le caratteristiche del controllo.
    Private Sub CtrImposta()
        ' The grid has three columns, indexed 0 to 2 below: z, qc, fs.
        c_cpt.GriImposta(0, 3, False)

        c_cpt.GriTitoloColonne(0).Titolo = "z"
        c_cpt.GriTitoloColonne(0).Descrizione = "Quota"
        c_cpt.GriTitoloColonne(0).Larghezza = 80
        c_cpt.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_cpt.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_cpt.GriTitoloColonne(0).TipoDatoIndiceUnita = CInt(UMis.UnitaLunghezza.metro)
        c_cpt.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_cpt.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2
        c_cpt.GriTitoloColonne(1).Titolo = "qc"
        c_cpt.GriTitoloColonne(1).Descrizione = "Resistenza alla punta"
        c_cpt.GriTitoloColonne(1).Larghezza = 80
        c_cpt.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_cpt.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Pressione
        ' Pressures use significant-digit rounding, while z uses decimal rounding.
        c_cpt.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_cpt.GriTitoloColonne(2).Titolo = "fs"
        c_cpt.GriTitoloColonne(2).Descrizione = "Attrito laterale"
        c_cpt.GriTitoloColonne(2).Larghezza = 80
        c_cpt.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_cpt.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Pressione
        c_cpt.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative

        CtrAggiorna()
    End Sub
    ' Aggiorna l'intero controllo.
    Private Sub CtrAggiorna()
        ' Selezione hides the name, notes and grid panels and makes the grid read-only. Any other
        ' value shows them editable.
        Select Case m_mut
            Case Modalita.Selezione
                c_spl0.Panel1Collapsed = True
                c_spl1.Panel1Collapsed = True
                c_cpt.GriSolaLettura = True
            Case Else
                c_spl0.Panel1Collapsed = False
                c_spl1.Panel1Collapsed = False
                c_cpt.GriSolaLettura = False
        End Select

        If m_cpt Is Nothing Then
            c_nom.Text = String.Empty
            c_nom.Enabled = False
            c_nom_lbl.Enabled = False
            c_note.Text = String.Empty
            c_note.Enabled = False
            c_note_lbl.Enabled = False
            ' With no test shown the grid is emptied and every input is disabled.
            c_cpt.GriNumRig = 0
            c_cpt.Enabled = False
            c_cpt_agg.Enabled = False
            c_cpt_eli.Enabled = False
            c_cpt_svu.Enabled = False
            c_ds.Enabled = False

        Else
            Dim i As Integer

            c_nom.Enabled = True
            c_nom_lbl.Enabled = True
            c_note.Enabled = True
            c_note_lbl.Enabled = True
            c_cpt.Enabled = True
            c_ds.Enabled = True

            c_nom.Text = m_cpt.Nome
            c_note.Text = m_cpt.Note

            c_cpt.GriNumRig = m_cpt.CptNumero
            For i = 0 To m_cpt.CptNumero - 1
                c_cpt.GriTitoloRighe(i).Titolo = (i + 1).ToString
                c_cpt.GriTitoloRighe(i).Descrizione = String.Format("Dato {0}", i + 1)

                c_cpt.GriValoreNumero(i, 0) = m_cpt(i).z
                c_cpt.GriValoreNumero(i, 1) = m_cpt(i).Qc
                c_cpt.GriValoreNumero(i, 2) = m_cpt(i).Fs
                ' Even indexes, i.e. the 1st, 3rd, ... rows, are shaded to ease reading.
                If i Mod 2 = 0 Then
                    c_cpt.GriTitoloRighe(i).UsaColoriCelle = True
                    c_cpt.GriTitoloRighe(i).ColTestoCelle = Color.Black
                    c_cpt.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
                Else
                    c_cpt.GriTitoloRighe(i).UsaColoriCelle = False
                End If
            Next

            c_ds.CptDatiStrumento = m_cpt.DatiStrumento

            c_cpt_agg.Enabled = True
            ' Delete needs a selected row, clear needs at least one row.
            c_cpt_eli.Enabled = (c_cpt.GriSelRig >= 0)
            c_cpt_svu.Enabled = (c_cpt.GriNumRig > 0)
        End If
    End Sub
    ' Disegna le componenti del controllo che vanno riprogettate.
    Private Sub CtrDisegna(ott As Boolean)
        ' Drawing is suspended so clearing and redrawing show up as a single repaint.
        c_cad.CadSospendiDisegno = True

        c_cad.CadSvuotaLivelliEStili()
        DisegnaProvaCpt(CType(c_cad, ICadDisegno))

        ' The view is refitted only when asked: on new data or a selection change. Edits keep the
        ' current zoom.
        If ott Then c_cad.CadVistaOttimizza()

        c_cad.CadSospendiDisegno = False
    End Sub
    ' Segnala che è cambiato un dato nella prova.
    Private Sub SegnalaDatoCambiato()
        If m_cpt Is Nothing Then Return
        ' No notification is raised while no test is shown or nobody listens.
        If ISDatoCambiatoEvent Is Nothing Then Return

        Dim si As ISDatoCambiatoEventHandler

        ' Handlers run one by one in subscription order, and an exception in one stops the rest.
        For Each si In ISDatoCambiatoEvent.GetInvocationList
            si.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    ' Disegna la prova sulla CAD.
    Private Sub DisegnaProvaCpt(dis As ICadDisegno)
        If m_cpt Is Nothing Then Return

        Dim lar As Double = 1.0
        ' Chart width comes from the control's aspect ratio when it is taller than wide, e.g.
        ' width 300, height 600 and a total test height of 20 give 10. Otherwise it is 0.8 of the
        ' total height, e.g. 16 for 20. It never goes below 1.
        If c_cad.Height > 0 AndAlso c_cad.Height > c_cad.Width Then
            lar = c_cad.Width * Me.m_cpt.AltezzaTotaleProva() / CDbl(c_cad.Height)
        Else
            lar = 0.8 * Me.m_cpt.AltezzaTotaleProva()
        End If
        lar = Math.Max(1.0, lar)

        ' In Selezione no row is passed as selected.
        If m_mut = Modalita.Selezione Then
            DisegnaProvaCpt(dis, lar, -1)
        Else
            DisegnaProvaCpt(dis, lar, c_cpt.GriSelRig)
        End If
    End Sub
    ' Disegna la prova.
    Private Sub DisegnaProvaCpt(dis As ICadDisegno, larda As Double, idasel As Integer)
        If m_cpt Is Nothing Then Return
        If larda <= 0.0 Then Return

        Dim spp As Single
        Dim ramax As Double
        Dim ram As Double
        Dim fasc As Double

        ramax = 0.0
        ram = 0.0
        ' fasc rescales Qc to the chart width, e.g. larda 16 and ram 8000 give 0.002, so a Qc of
        ' 4000 spans 8. When ram is not positive, Qc is plotted unscaled.
        m_cpt.QcMinMax(ramax, ram)
        fasc = 1.0
        If larda > 0.0 AndAlso ram > 0.0 Then
            fasc = larda / ram
        End If
        spp = Convert.ToSingle(larda)
        If spp <= 0.0 Then spp = 1.0

        Dim sttop As CadStileTratto
        Dim ststn As CadStileRetino
        Dim sttsel As CadStileRetino
        Dim stzet As CadStileTratto
        Dim sttes As CadStileTesto
        sttop = dis.Stili.AggiungiStileTratto(spp * 0.001!, False)
        sttop.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttop.UsaRiempimento = False
        ststn = dis.Stili.AggiungiStileRetino(False)
        ststn.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ststn.UsaRiempimento = True
        ststn.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        ststn.Riempimento.Colore = Col.MoltiplicaAlpha(Color.Blue, 0.6!)

        ' Stile lineare per isolinee.
        stzet = dis.Stili.AggiungiStileTratto(spp * 0.001!, False)
        stzet.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stzet.UsaRiempimento = False
        stzet.Tratto.Tratteggio = New Single() {CSng(spp * 0.004!), CSng(spp * 0.002!)}

        ' Stile retino da selezione.
        sttsel = dis.Stili.AggiungiStileRetino(False)
        sttsel.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttsel.UsaRiempimento = True
        sttsel.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        sttsel.Riempimento.GradLinColore1 = Col.MoltiplicaAlpha(Color.Red, 0.8!)
        sttsel.Riempimento.GradLinColore0 = Col.MoltiplicaAlpha(Color.Orange, 0.4!)
        sttsel.Riempimento.GradLinAngolo = 0.0!

        ' Imposta lo stile testo.
        sttes = dis.Stili.AggiungiStileTesto(0.04! * spp, "Arial", False)
        sttes.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttes.UsaSfondo = True
        sttes.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        sttes.RiempimentoSfondo.Colore = Col.MoltiplicaAlpha(Color.WhiteSmoke, 0.6!)
        sttes.UsaBordo = True
        sttes.TrattoBordo.Spessore = spp * 0.001!

        dis.Stili.AttivaStileTratto(stzet.Indice)
        ' The overall outline uses the dashed line with the gradient fill.
        dis.Stili.AttivaStileRetino(sttsel.Indice)

        ' Disegna l'andamento globale.
        If m_cpt.CptNumero > 1 Then
            Dim pol As G2dPoligono
            pol = New G2dPoligono(2 + m_cpt.CptNumero)
            For i As Integer = 0 To m_cpt.CptNumero - 1
                pol.Vertice(1 + i) = New G2dPunto(m_cpt(i).Qc * fasc, m_cpt(i).z)
            Next
            pol.Vertice(0) = New G2dPunto(0.0, pol.Vertice(1).y)
            pol.Vertice(pol.NumVertici - 1) = New G2dPunto(0.0, pol.Vertice(pol.NumVertici - 2).y)
            dis.AggiungiPoligono(pol, String.Empty, Color.Black)
        End If

        ' Disegna un parallelepipedo per ogni dato.
        dis.Stili.AttivaStileTratto(sttop.Indice)
        dis.Stili.AttivaStileRetino(ststn.Indice)
        For i As Integer = 0 To m_cpt.CptNumero - 1
            Dim pol As G2dPoligono
            pol = New G2dPoligono(4)
            ' Each bar has a fixed half-height of 5 in the units of z, whatever the spacing
            ' between readings. It runs from 0 to the scaled Qc.
            pol.Vertice(0) = New G2dPunto(0.0, m_cpt(i).z - 5.0)
            pol.Vertice(1) = New G2dPunto(m_cpt(i).Qc * fasc, m_cpt(i).z - 5.0)
            pol.Vertice(2) = New G2dPunto(m_cpt(i).Qc * fasc, m_cpt(i).z + 5.0)
            pol.Vertice(3) = New G2dPunto(0.0, m_cpt(i).z + 5.0)
            If i = idasel Then
                dis.Stili.AttivaStileRetino(sttsel.Indice)
            Else
                dis.Stili.AttivaStileRetino(ststn.Indice)
            End If
            dis.AggiungiPoligono(pol, String.Empty, Color.Black)
        Next

        ' Disegna il valore del dato.
        Dim pun As G2dPunto
        Dim stringa As String
        Dim val As Double
        dis.Stili.AttivaStileTesto(sttes.Indice)
        For i As Integer = 0 To m_cpt.CptNumero - 1
            pun = New G2dPunto(m_cpt(i).Qc * fasc, m_cpt(i).z)
            ' Labels sit at the bar end and show Qc converted from kPa to MPa with up to 7
            ' significant digits.
            val = UMis.ConvertiPressione(m_cpt(i).Qc, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.MegaPascal)
            stringa = String.Format("{0:G7}[MPa]", val)
            dis.AggiungiTesto(pun, stringa, 0.0, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
        Next
    End Sub
#End Region

#Region " GESTIONE EVENTI "
    ' Modificato il nome.
    Private Sub c_nom_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_nom.TextChanged
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        If m_cpt.Nome <> c_nom.Text Then
            m_cpt.Nome = c_nom.Text
            CtrDisegna(False)
            SegnalaDatoCambiato()
        End If
    End Sub
    ' Modificata la nota.
    Private Sub c_note_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_note.TextChanged
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        If m_cpt.Note <> c_note.Text Then
            m_cpt.Note = c_note.Text
            CtrDisegna(False)
            SegnalaDatoCambiato()
        End If
    End Sub
    ' Modificata una cella del griglia.
    Private Sub c_cpt_ISGriTextChanging(sender As Object, e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cpt.ISGriTextChanging
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        Select Case e.ICol
            Case 1
                ' Only qc is validated. A new value of zero or less is refused before it reaches
                ' the grid, while z and fs accept any number.
                If e.ValoreNumeroNuovo <= 0.0 Then
                    e.ConsentiModifica = False
                End If
        End Select
    End Sub
    ' Modificata una cella del griglia.
    Private Sub c_cpt_ISGriTextChanged(sender As Object, e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cpt.ISGriTextChanged
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        Select Case e.ICol
            Case 0
                ' The value is written and the event raised only when it actually differs. The
                ' chart is redrawn after every edit anyway, without refitting the view.
                If m_cpt(e.IRig).z <> c_cpt.GriValoreNumero(e.IRig, e.ICol) Then
                    m_cpt(e.IRig).z = c_cpt.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 1
                If m_cpt(e.IRig).Qc <> c_cpt.GriValoreNumero(e.IRig, e.ICol) Then
                    m_cpt(e.IRig).Qc = c_cpt.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 2
                If m_cpt(e.IRig).Fs <> c_cpt.GriValoreNumero(e.IRig, e.ICol) Then
                    m_cpt(e.IRig).Fs = c_cpt.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
        End Select
        CtrDisegna(False)
    End Sub
    ' Modificata riga attiva della griglia.
    Private Sub c_cpt_ISGriSelectedIndexChanged(sender As Object, e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_cpt.ISGriSelectedIndexChanged
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        m_eventoff = True
        c_cpt_eli.Enabled = (c_cpt.GriSelRig >= 0)
        m_eventoff = False
        ' A selection change refits the view.
        CtrDisegna(True)
    End Sub
    ' Effettuata cancellazione per un'area della griglia.
    Private Sub c_cpt_ISGriRegionPasted(sender As Object, e As MideVan.CtrGriStringhe.ISGriSelectionEventArgs) Handles c_cpt.ISGriRegionPasted
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        m_eventoff = True
        ' Aggiorna gli elementi sensibili.
        c_cpt_eli.Enabled = (c_cpt.GriSelRig >= 0)
        c_cpt_svu.Enabled = (c_cpt.GriNumRig > 0)
        m_eventoff = False

        CtrDisegna(False)
    End Sub
    ' Effettuato incollamento di una regione ella griglia.
    Private Sub c_cpt_ISGriPaste(sender As Object, e As CtrGriStringhe.ISGriClipboardEventArgs) Handles c_cpt.ISGriPaste
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        ' Pasting replaces every reading. Columns 0, 1, 2 of the pasted matrix are read as z, Qc,
        ' Fs with Double.Parse in the current culture. The previous selection index is kept if it
        ' still exists, otherwise the last row is selected.
        Dim selrig As Integer = c_cpt.GriSelRig
        m_cpt.CptSvuota()
        For i As Integer = 0 To e.NumRig - 1
            m_cpt.CptAggiungi(Double.Parse(e.Matrice(i, 0)), Double.Parse(e.Matrice(i, 1)), Double.Parse(e.Matrice(i, 2)))
        Next
        m_eventoff = True
        CtrAggiorna()
        If selrig >= 0 AndAlso selrig <= c_cpt.GriNumRig - 1 Then
            c_cpt.GriAttivaRiga(selrig)
        ElseIf c_cpt.GriNumRig > 0 Then
            c_cpt.GriAttivaRiga(c_cpt.GriNumRig - 1)
        End If
        c_cpt_eli.Enabled = (c_cpt.GriSelRig >= 0)
        c_cpt_svu.Enabled = (c_cpt.GriNumRig > 0)
        m_eventoff = False

        CtrDisegna(False)
        SegnalaDatoCambiato()
    End Sub
#End Region

#Region " EVENTI BOTTONI "
    ' Aggiunta riga.
    Private Sub c_cpt_agg_Click(sender As System.Object, e As System.EventArgs) Handles c_cpt_agg.Click
        If m_cpt Is Nothing Then Return

        m_cpt.CptAggiungi()
        m_eventoff = True
        CtrAggiorna()
        ' The appended row is made active, so delete and clear can be enabled without checking.
        c_cpt.GriAttivaRiga(m_cpt.CptNumero - 1)
        c_cpt_eli.Enabled = True
        c_cpt_svu.Enabled = True
        m_eventoff = False

        CtrDisegna(False)
        SegnalaDatoCambiato()
    End Sub
    ' Eliminazione riga selezionata.
    Private Sub c_cpt_eli_Click(sender As System.Object, e As System.EventArgs) Handles c_cpt_eli.Click
        If m_cpt Is Nothing Then Return

        ' The index is taken before CtrAggiorna rebuilds the grid. Reusing it then selects the
        ' reading that followed the deleted one, or the new last row when the last was deleted.
        Dim irig As Integer = c_cpt.GriSelRig
        If irig < 0 Then Return

        m_cpt.CptElimina(irig)
        m_eventoff = True
        CtrAggiorna()
        If irig >= 0 AndAlso irig <= c_cpt.GriNumRig - 1 Then
            c_cpt.GriAttivaRiga(irig)
        ElseIf c_cpt.GriNumRig > 0 Then
            c_cpt.GriAttivaRiga(c_cpt.GriNumRig - 1)
        End If
        c_cpt_eli.Enabled = (c_cpt.GriSelRig >= 0)
        c_cpt_svu.Enabled = (c_cpt.GriNumRig > 0)
        m_eventoff = False

        CtrDisegna(False)
        SegnalaDatoCambiato()
    End Sub
    ' Svuotamento prova.
    Private Sub c_cpt_svu_Click(sender As System.Object, e As System.EventArgs) Handles c_cpt_svu.Click
        If m_cpt Is Nothing Then Return

        m_cpt.CptSvuota()
        m_eventoff = True
        CtrAggiorna()
        ' After clearing there are no rows, so neither delete nor clear has anything to act on.
        c_cpt_eli.Enabled = False
        c_cpt_svu.Enabled = False
        m_eventoff = False

        CtrDisegna(False)
        SegnalaDatoCambiato()
    End Sub
#End Region

#Region " GESTIONE EVENTI CONTROLLI CONTENUTI "
    ' Modificati i dati strumento.
    Private Sub c_ds_ISDatoCambiato(sender As Object, e As System.EventArgs) Handles c_ds.ISDatoCambiato
        ' The instrument data are edited inside c_ds, and here only the notification is forwarded.
        If m_eventoff Then Return
        If m_cpt Is Nothing Then Return

        SegnalaDatoCambiato()
    End Sub
#End Region

End Class
