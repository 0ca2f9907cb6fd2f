Imports System.IO
Imports System.Text

''' <summary>
''' Loads the stratigraphy archive from the data folder on creation and again whenever that folder
''' changes. m_eventoff starts True so handlers ignore events raised while the form and its data are
''' being set up.
''' </summary>
Public Class EstFrmCtlStratigrafieSeleziona
    ' Indica se gli eventi sono attivi
    Private m_eventoff As Boolean = True

    ' Titolo del programma
    Private m_titoloprog As String

    ' Cartella dati
    Private m_cartel As String

    ' Archivio delle stratigrafie
    Private m_cs As CtlStratigrafie

#Region "Codice "
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Imposta le proprietà
        m_titoloprog = QuasaRix.Direttori.titoloprog
        m_cartel = QuasaRix.Direttori.ddol.dircus

        ' Carica l'archivio 
        m_cs = Nothing
        ' m_cs stays Nothing if the folder or file is missing or reading fails, and the Ok command
        ' is then disabled.
        CtlCarica()

        ' Imposta le proprietà
        c_str.CtlDati = m_cs

        ' Aggiorna la descrizione e il titolo
        CtrAggiornaDescrizione()
        Me.Text = "Elenco delle stratigrafie" & " - " & CtlTitolo()

        ' Attiva il comando Ok
        c_bt_ok.Enabled = Not (m_cs Is Nothing)

        ' Sblocca gli eventi
        m_eventoff = False

    End Sub
    ''' <summary>
    ''' titolo del programma.
    ''' </summary>
    Public Property CtlTitoloProg() As String
        Get
            Return m_titoloprog
        End Get
        Set(ByVal value As String)
            m_titoloprog = value
        End Set
    End Property
    ''' <summary>
    ''' cartella corrente.
    ''' </summary>
    Public Property CtlCartellaDati() As String
        Get
            Return m_cartel
        End Get
        Set(ByVal value As String)
            ' Controlla 
            If (String.Compare(m_cartel, value, True) <> 0) Then
                ' Imposta i dati
                m_cartel = value

                ' Disattiva gli eventi
                m_eventoff = True

                ' Carica l'archivio
                CtlCarica()

                ' Imposta le proprietà
                c_str.CtlDati = m_cs

                ' Aggiorna la descrizione e il titolo
                CtrAggiornaDescrizione()
                ' Reached only when the new folder differs beyond letter case, since the
                ' comparison ignores case.
                Me.Text = "Elenco delle stratigrafie" & " - " & CtlTitolo()

                ' Attiva il comando Ok
                c_bt_ok.Enabled = Not (m_cs Is Nothing)

                ' Attiva gli eventi
                m_eventoff = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Restituisce la stratigrafia selezionata.
    ''' </summary>
    Public ReadOnly Property CtlStratigrafiaSelezionata() As CtlStratigrafia
        Get
            ' Controlla 
            If (c_str.CtlDati Is Nothing) Then
                ' No archive loaded, so nothing can be selected.
                Return Nothing
            End If

            ' Restituisce il risultato
            Dim i As Integer
            i = c_str.CtlStratigrafiaSelezionata

            ' Controllo
            If (i < 0) Then
                Return Nothing
            Else
                Return c_str.CtlDati.Stratigrafia(i)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Aggiorna la descrizione della stratigrafia selezionata
    ''' </summary>
    Private Sub CtrAggiornaDescrizione()
        ' StringBuilder
        Dim sb As StringBuilder

        ' Variabili di lavoro
        Dim i As Integer

        ' Inzializza lo StringBuilder
        sb = New StringBuilder

        ' Recupera la stratigrafia
        i = c_str.CtlStratigrafiaSelezionata

        ' Controlla
        If (i < 0) Then
            sb.Append("Nessuna stratigrafia selezionata. Occorre selezionarne una per esportare i valori.")
        Else
            ' Imposta le descrizione
            sb.AppendFormat("Selezionata ""{0}"". ", m_cs.Stratigrafia(i).Nome)
            ' A count of zero means the date is not shown at all.
            If (m_cs.Stratigrafia(i).CtlNumeroScelte > 0) Then
                sb.AppendFormat("Utilizzata {0} volte, ", m_cs.Stratigrafia(i).CtlNumeroScelte)
                sb.AppendFormat("l'ultima volta il {0}.", m_cs.Stratigrafia(i).CtlDataUltimaScelta)
            Else
                sb.Append(" Non è mai stata utilizzata.")
            End If
        End If

        c_txt.Text = sb.ToString
    End Sub
    ''' <summary>
    ''' Titolo della sezione
    ''' </summary>
    Private Function CtlTitolo() As String
        ' Controlla 
        If String.IsNullOrEmpty(m_cartel) Then Return "ERRORE: File origine dati inesistente"
        If Not Directory.Exists(m_cartel) Then Return "ERRORE: File origine dati inesistente"
        ' Same path that CtlCarica reads and CtlSalva writes; when it is missing the title shows
        ' the error text instead.
        If Not File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then Return "ERRORE: File origine dati inesistente"

        ' Restituisce il nome
        Return Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)
    End Function
    ''' <summary>
    ''' Carica l'archivio delle stratigrafie.
    ''' </summary>
    Private Sub CtlCarica()
        ' Controlla 
        If String.IsNullOrEmpty(m_cartel) Then GoTo Errore
        If Not Directory.Exists(m_cartel) Then GoTo Errore
        If Not File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then GoTo Errore

        ' Eventuale errore
        Try
            ' Inizializza
            m_cs = New CtlStratigrafie

            ' Carica i dati
            Est.CtlLeggi(Est.CtlStratigrafieNome, m_cartel, m_cs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_cs = Nothing
        End Try

        ' fine
        Exit Sub
' Reached only when the folder or file is missing, so no message is shown, unlike a failed read.
Errore:
        m_cs = Nothing
    End Sub
    ''' <summary>
    ''' Salva l'archivio delle stratigrafie.
    ''' </summary>
    Private Sub CtlSalva()
        ' Controlla 
        If String.IsNullOrEmpty(m_cartel) Then Exit Sub
        If Not Directory.Exists(m_cartel) Then Exit Sub
        ' If the file has vanished since loading, nothing is written and no message is shown; the
        ' file is never created here.
        If Not File.Exists(Est.CtlNomeFile(Est.CtlStratigrafieNome, m_cartel)) Then Exit Sub

        ' Eventuale errore
        Try
            ' Salva i dati
            Est.CtlScrivi(Est.CtlStratigrafieNome, m_cartel, m_cs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "Form"
    Private Sub c_str_ISSelezioneCambiata(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str.ISSelezioneCambiata
        ' Controlla 
        If (m_eventoff) Then Exit Sub
        ' Blocks nested selection events while the description is rebuilt.
        m_eventoff = True

        ' Aggiorna le proprietà
        c_bt_ok.Enabled = (c_str.CtlStratigrafiaSelezionata >= 0)

        ' Aggiorna la descrizione
        CtrAggiornaDescrizione()

        ' Attiva gli eventi
        m_eventoff = False
    End Sub
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ' Controllo
        If (m_eventoff) Then Exit Sub

        ' Variabili di lavoro
        Dim i As Integer
        Dim cs As CtlStratigrafia

        ' Selezione corrente
        i = c_str.CtlStratigrafiaSelezionata
        If (i < 0) Then
            MessageBox.Show("Occorre selezionare una stratigrafia.", m_titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        cs = c_str.CtlDati.Stratigrafia(i)

        ' Aumenta il numero di scelte 
        cs.CtlNumeroScelte = cs.CtlNumeroScelte + 1

        c_str.CtlDati.Stratigrafia(i).CtlDataUltimaScelta = Date.Now

        ' Salva l'archivio
        CtlSalva()

        ' chiude la maschera
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Cancel never saves, so the usage figures on disk are untouched.
    ''' </summary>
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        ' Controllo
        If (m_eventoff) Then Exit Sub


        ' chiude la maschera
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
End Class
