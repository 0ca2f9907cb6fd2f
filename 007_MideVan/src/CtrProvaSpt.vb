''' <summary>
''' Controllo per l'inserimento dei dati di una prova SPT.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrProvaSpt
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Gestisce l'evento <see cref="ISDatoCambiato"/>.
    ''' </summary>
    ''' <param name="sender">Il parametro non è utilizzato.</param>
    ''' <param name="e">Il parametro non è utilizzato.</param>
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Evento generato quando un dato viene modificato o dall'utente o da codice.
    ''' </summary>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler
    ''' <summary>
    ''' Crea il controllo impostando i valori predefiniti.
    ''' </summary>
    Public Sub New()
        ' Runs only when the control is hosted in the designer.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If
        ' Inibisce la generazione di eventi.
        m_eventoff = True
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Disabilita la modifica da parte dell'utente.
        m_oi_ro = True
        ' Nessuna prova SPT.
        m_spt = Nothing
        ' Imposta le proprieta' del controllo.
        CtrImposta()
        'Abilita la generazione degli eventi.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' While True, the handlers ignore grid and instrument events and raise no ISDatoCambiato. The
    ''' constructor and both property setters set it around CtrAggiorna so that loading values is
    ''' not reported as a user edit.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' Starts True, matching the DefaultValue(True) of SptReadOnly.
    ''' </summary>
    Private m_oi_ro As Boolean
    ''' <summary>
    ''' When Nothing, both child controls are disabled and the grid has zero rows.
    ''' </summary>
    Private m_spt As IGeoProvaSPT

    ''' <summary>
    ''' Imposta o legge la prova SPT.
    ''' </summary>
    ''' <value>La prova SPT.</value>
    ''' <returns>La prova SPT.</returns>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SptProva() As IGeoProvaSPT
        Get
            ' Returns the same object the grid edits write into.
            Return m_spt
        End Get
        Set(value As IGeoProvaSPT)
            ' Imposta il dato.
            m_spt = value
            ' Inibisce la generazione di eventi.
            m_eventoff = True
            ' Aggiorna il controllo.
            CtrAggiorna()
            ' Abilita la generazione di eventi.
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Imposta o legge la caratteristica di sola lettura dei dati contenuti nel controllo.
    ''' </summary>
    ''' <value>Un <see cref="System.Boolean"/> che indica se i dati sono modificabili (<b>False</b>) o meno (<b>True</b>).</value>
    ''' <returns>Un <see cref="System.Boolean"/> che indica se i dati sono modificabili (<b>False</b>) o meno (<b>True</b>).</returns>
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Stabilisce se i dati possono essere modificati.")> _
    <System.ComponentModel.Category("MideVan")>
    Public Property SptReadOnly() As Boolean
        Get
            Return m_oi_ro
        End Get
        Set(ByVal value As Boolean)
            ' Imposta il dato.
            m_oi_ro = value
            ' Inibisce la generazione di eventi.
            m_eventoff = True
            ' Aggiorna il controllo.
            CtrAggiorna()
            ' Abilita la generazione di eventi.
            m_eventoff = False
        End Set
    End Property

    Private Sub CtrImposta()

        ' Griglia con due colonne e righe fisse.
        c_spt_dati.GriImposta(0, 2, False)

        ' Colonna della quota.
        With c_spt_dati.GriTitoloColonne(0)
            .Titolo = "z"
            .Descrizione = "Quota"
            .Larghezza = 80
            .TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .TipoDatoGrandezza = UMisGrandezza.Lunghezza
            .TipoDatoIndiceUnita = 0
            .TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            .TipoDatoOpzioniNumero.OrdineBase = -2
        End With

        ' Colonna del valore SPT.
        With c_spt_dati.GriTitoloColonne(1)
            .Titolo = "Nspt"
            .Descrizione = "Numero di colpi (N2+N3)"
            .Larghezza = 80
            .TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .TipoDatoGrandezza = UMisGrandezza.Nessuna
            .TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        End With

        ' Aggiorna il controllo.
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Rebuilds both child controls from m_spt. Callers keep m_eventoff True around it, otherwise
    ''' filling the cells would pass through ISGriTextChanged and be written back and reported.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' Imposta il carattere di sola lettura.
        c_spt_dati.GriSolaLettura = m_oi_ro

        ' La prova SPT e' presente...
        If m_spt IsNot Nothing Then

            c_spt_ds.Enabled = True
            c_spt_ds.SptDatiStrumento = m_spt.DatiStrumento

            c_spt_dati.Enabled = True
            ' The row count always follows NumeroSondaggi, and each refresh overwrites every cell
            ' from the test.
            c_spt_dati.GriNumRig = m_spt.NumeroSondaggi

            ' Imposta i valori dele righe e dei titoli.
            For i As Integer = 0 To m_spt.NumeroSondaggi - 1
                c_spt_dati.GriTitoloRighe(i).Titolo = (i + 1).ToString
                c_spt_dati.GriTitoloRighe(i).Descrizione = String.Format("Dato {0}", i + 1)
                c_spt_dati.GriValoreNumero(i, 0) = m_spt.Z(i)
                c_spt_dati.GriValoreNumero(i, 1) = Geo.NInd(m_spt, i)
                ' Even indexes, shown as rows 1, 3, 5, get a lavender background. Odd ones fall
                ' back to the grid colours.
                If i Mod 2 = 0 Then
                    c_spt_dati.GriTitoloRighe(i).UsaColoriCelle = True
                    c_spt_dati.GriTitoloRighe(i).ColTestoCelle = Color.Black
                    c_spt_dati.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
                Else
                    c_spt_dati.GriTitoloRighe(i).UsaColoriCelle = False
                End If
            Next

            ' ...la prova SPT non e' presente.
        Else
            c_spt_ds.Enabled = False
            c_spt_ds.SptDatiStrumento = Nothing

            c_spt_dati.Enabled = False
            c_spt_dati.GriNumRig = 0
        End If
    End Sub

    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Forwards instrument edits as this control's own ISDatoCambiato, except during a refresh.
    ''' </summary>
    Private Sub c_spt_ds_ISDatoCambiato(sender As Object, e As System.EventArgs) Handles c_spt_ds.ISDatoCambiato
        ' Non esegue l'evento se disabilitato.
        If m_eventoff Then Return

        ' Disabilita la generazione di eventi.
        m_eventoff = True
        ' Abilita la generazione di eventi.
        m_eventoff = False
        ' Viene generato un nuovo evento a cascata.
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Runs before a cell changes. Setting ConsentiModifica to False keeps the old value.
    ''' </summary>
    Private Sub c_spt_dati_ISGriTextChanging(sender As Object, e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_spt_dati.ISGriTextChanging
        ' Non esegue l'evento se disabilitato.
        If m_eventoff Then Return

        ' Non esegue se non presente la prova SPT.
        If m_spt Is Nothing Then Return

        ' I dati non possono essere modificati.
        If m_oi_ro Then
            ' Read-only is enforced here as well as through GriSolaLettura.
            e.ConsentiModifica = False
            Return
        End If

        ' Elevations must strictly decrease down the grid. With rows 10.0, 8.5 and 7.0, a new
        ' value for the middle row must lie strictly between 7.0 and 10.0, so 10.0 and 7.0 are
        ' both refused. The first row has no upper bound and the last row has no lower bound.
        Select Case e.ICol
            Case 0  ' Elevazione della misura.
                ' Non permette di definire una nuova elevazione del dato spt maggiore o uguale alla precedente.
                If e.IRig > 0 Then
                    ' The check uses the values stored in the test, not the grid text, so the
                    ' neighbours are always the last accepted values.
                    If e.ValoreNumeroNuovo >= m_spt.Z(e.IRig - 1) Then
                        e.ConsentiModifica = False
                    End If
                End If
                ' Non permette di definire una nuova elevazione del dato spt minore o uguale alla successiva.
                If e.IRig < c_spt_dati.GriNumRig - 1 Then
                    If e.ValoreNumeroNuovo <= m_spt.Z(e.IRig + 1) Then
                        e.ConsentiModifica = False
                    End If
                End If
            Case 1  ' Valore SPT.
                ' Non permette di definire un nuovo valore negativo.
                If e.ValoreNumeroNuovo < 0 Then
                    e.ConsentiModifica = False
                End If
        End Select

        ' Disabilita la generazione di eventi.
        m_eventoff = True
        ' Abilita la generazione di eventi.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Runs after an accepted change and copies the cell value into the test, so m_spt stays in
    ''' step with the grid.
    ''' </summary>
    Private Sub c_spt_dati_ISGriTextChanged(sender As Object, e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_spt_dati.ISGriTextChanged
        ' Non esegue l'evento se disabilitato.
        If m_eventoff Then Return

        ' Non esegue se non presente la prova SPT.
        If m_spt Is Nothing Then Return

        ' I dati non possono essere modificati.
        If m_oi_ro Then Return

        Select Case e.ICol
            Case 0  ' Elevazione della misura.
                m_spt.Z(e.IRig) = c_spt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 1  ' Valore SPT.
                Geo.NInd(m_spt, e.IRig, c_spt_dati.GriValoreNumero(e.IRig, e.ICol))
        End Select

        ' Disabilita la generazione di eventi.
        m_eventoff = True
        ' Abilita la generazione di eventi.
        m_eventoff = False
        ' Viene generato un nuovo evento a cascata.
        SegnalaDatoCambiato()
    End Sub
End Class
