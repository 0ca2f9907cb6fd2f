' Lets the user pick a CSV file of structural actions and choose which columns hold each quantity,
' which rows to read, the units, the separator and the case-name filters, then shows the
' extreme-value groups read from it. All options live in one CsvLeggiAzioni reader in m_lt. UI
' handlers write straight into it and only tint the read button green; the file is read only by
' the open and read buttons, through LeggiCSV. The resulting dictionary m_gs feeds the element
' list (CtrAggiornaDati) and then the twelve-row grid (CtrAggiornaDatiTabella), in that order. The
' m_DisattivaEvento flag silences handlers during setup and these refreshes, and ISDatoCambiato is
' raised after each read.
Imports QuasaRix.Direttori
''' <summary>
''' The DefaultEvent attribute makes ISDatoCambiato the event the Windows Forms designer wires up
''' when the control is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class EstCtrImportaAzioniCsv
    'Segnala modifiche dei dati letti
    Public Event ISDatoCambiato(ByVal sender As Object, _
                                ByVal e As System.EventArgs)
#Region "Metodi e campi generici pubblici oggetto del controllo"

    'Serve per inibire gli eventi quando 
    'inizializzo i dati
    Dim m_DisattivaEvento As Boolean = True

    ''' <summary>
    ''' Reader holding every read option. Column and row fields are zero-based, with -1 meaning the
    ''' column is absent or the row is unlimited; the controls show each as the stored value plus
    ''' one.
    ''' </summary>
    Private m_lt As CsvLeggiAzioni
    ''' <summary>
    ''' Folder used only as the starting directory of the open dialog; choosing a file there does
    ''' not change it.
    ''' </summary>
    Private m_cartella As String
    ''' <summary>
    ''' Groups from the last read, keyed by element name. It is Nothing until a read succeeds, and
    ''' Nothing again after a failed one, because LeggiCSV always overwrites it with the reader's
    ''' result.
    ''' </summary>
    Private m_gs As Dictionary(Of String, CsvLeggiAzioni.GruppoSestetti)

    ''' <summary>
    ''' Builds the designer controls first, then sets the reader's options before CtrImposta,
    ''' because CtrImposta ends by copying those options into the controls. The defaults put the
    ''' element in displayed column 1, the case in 2, Nz in 3, Mx in 4, Tx in 5, My in 6 and Ty in
    ''' 7, leave Mz absent and apply no row limits.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.m_lt = New CsvLeggiAzioni
        Me.m_lt.IndColElemento = 0
        Me.m_lt.IndColCaso = 1
        Me.m_lt.IndColNz = 2
        Me.m_lt.IndColMx = 3
        ' My comes from index 5 and Tx from index 4, so the default file order is Nz, Mx, Tx, My,
        ' Ty, while the grid orders its columns Nz, Mx, My, Tx, Ty, Mz.
        Me.m_lt.IndColMy = 5
        Me.m_lt.IndColTx = 4
        Me.m_lt.IndColTy = 6
        ' -1 makes the Mz radio start on absent, and CtrAggiornaDatiTabella then shades the Mz min
        ' and max rows.
        Me.m_lt.IndColMz = -1
        ' -1 for both limits means the whole file is read and both row checkboxes start unticked.
        Me.m_lt.RigaIniziale = -1
        Me.m_lt.RigaFinale = -1
        Me.m_gs = Nothing
        Me.m_cartella = String.Empty

        '...Imposta opzioni del controllo
        Me.CtrImposta()

        ' Handlers stay silent until here. m_DisattivaEvento starts True so that filling the
        ' combos and setting values in CtrImposta neither writes back into the reader nor tints
        ' the read button.
        Me.m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Imposta o legge la cartella di lavoro
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CsvCartellaLavoro() As String
        Get
            Return Me.m_cartella
        End Get
        Set(ByVal Value As String)
            ' The value is only stored; it takes effect the next time the open dialog is shown by
            ' ImpostaApriCSV.
            Me.m_cartella = Value
        End Set
    End Property

    ''' <summary>
    ''' Legge i dati ricavati
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CsvDatiLetti() As Dictionary(Of String, CsvLeggiAzioni.GruppoSestetti)
        Get
            ' Returns the same dictionary the control itself uses, so a caller that edits it
            ' changes what the element list shows on the next rebuild. It is Nothing when no read
            ' has succeeded.
            Return Me.m_gs
        End Get
    End Property

    ''' <summary>
    ''' Imposta le proprietà del controllo
    ''' </summary>
    Private Sub CtrImposta()
        ' Bracket options passed to TestoSimbolo for the label of every force and couple unit
        ' listed below.
        Dim ts As New UMis.OpzTestoSimbolo("[", "]")

        ' Forze
        With Me.c_cb_umfor
            .BeginUpdate()
            .Items.Clear()
            Dim uf() As UMis.UnitaForza
            ' Entries are added in the order GetValues returns them. The selection handler casts
            ' the combo position straight back to the enum, and CtrAggiornaOpzioni uses the enum
            ' value as a position, so position i has to carry enum value i for the labels and
            ' stored units to agree.
            uf = System.Enum.GetValues(GetType(UMis.UnitaForza))
            For i As Integer = 0 To uf.Length - 1
                Dim nmf As String = UMisGrandezza.Forza.TestoSimbolo(uf(i), ts)
                .Items.Add(nmf)
            Next
            ' Selects the first unit for now. The selection handler is inactive because
            ' m_DisattivaEvento is still True, and CtrAggiornaOpzioni later selects the reader's
            ' own unit.
            .SelectedIndex = 0
            .EndUpdate()
        End With

        ' Coppie
        With Me.c_cb_ummom
            .BeginUpdate()
            .Items.Clear()
            Dim uc() As UMis.UnitaCoppia
            ' Same scheme as the force combo: the positions of the couple units double as their
            ' enum values.
            uc = System.Enum.GetValues(GetType(UMis.UnitaCoppia))
            For j As Integer = 0 To uc.Length - 1
                Dim nmm As String = UMisGrandezza.Coppia.TestoSimbolo(uc(j), ts)
                .Items.Add(nmm)
            Next
            ' Provisional selection, replaced by the reader's UnitaCoppie in CtrAggiornaOpzioni.
            .SelectedIndex = 0
            .EndUpdate()
        End With

        '...Tabella
        With Me.c_val
            ' Twelve rows and eight columns: one row for the minimum and one for the maximum of
            ' each of the six quantities, then six numeric columns plus the case name and the
            ' source row.
            .GriImposta(12, 8, False)
            ' The grid only displays results. Every value is written by CtrAggiornaDatiTabella,
            ' never typed in.
            .GriSolaLettura = True
            .GriAttivaCSV = True
            .GriTitoloColLar = 60
            ' Colonne
            .GriTitoloColonne(0).Titolo = "Nz"
            .GriTitoloColonne(0).Descrizione = "Sforzo normale"
            .GriTitoloColonne(0).Larghezza = 80
            .GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Forza
            ' Unit index 0 is fixed for every numeric column here. The unit combos change only the
            ' reader's UnitaForze and UnitaCoppie, not these column settings.
            .GriTitoloColonne(0).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(1).Titolo = "Mx"
            .GriTitoloColonne(1).Descrizione = "Momento flettente X"
            .GriTitoloColonne(1).Larghezza = 80
            .GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Coppia
            .GriTitoloColonne(1).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(2).Titolo = "My"
            .GriTitoloColonne(2).Descrizione = "Momento flettente Y"
            .GriTitoloColonne(2).Larghezza = 80
            .GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Coppia
            .GriTitoloColonne(2).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(3).Titolo = "Tx"
            .GriTitoloColonne(3).Descrizione = "Sforzo tagliante X"
            .GriTitoloColonne(3).Larghezza = 80
            .GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Forza
            .GriTitoloColonne(3).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(4).Titolo = "Ty"
            .GriTitoloColonne(4).Descrizione = "Sforzo tagliante Y"
            .GriTitoloColonne(4).Larghezza = 80
            .GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Forza
            .GriTitoloColonne(4).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(5).Titolo = "Mz"
            .GriTitoloColonne(5).Descrizione = "Momento torcente Z"
            .GriTitoloColonne(5).Larghezza = 80
            .GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            .GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Coppia
            .GriTitoloColonne(5).TipoDatoIndiceUnita = 0
            .GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = _
                UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            '
            .GriTitoloColonne(6).Titolo = "Caso"
            .GriTitoloColonne(6).Descrizione = "Combinazione che produce questo gruppo di azioni"
            .GriTitoloColonne(6).Larghezza = 400
            .GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
            '
            .GriTitoloColonne(7).Titolo = "Riga"
            .GriTitoloColonne(7).Descrizione = "Indice della riga (da 1) che produce questo gruppo di azioni"
            .GriTitoloColonne(7).Larghezza = 50
            .GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
            '
        End With

        'Visualizza proprietà iniziali
        Me.CtrAggiornaOpzioni()
        ' At construction m_gs is Nothing, so these calls leave the element list empty and the
        ' grid disabled with zero rows.
        Me.CtrAggiornaDati()
        Me.CtrAggiornaDatiTabella()

    End Sub
    ''' <summary>
    ''' Aggiorna lo stato dei controlli in base alle opzioni di lettura
    ''' </summary>
    Private Sub CtrAggiornaOpzioni()
        'Colonna elemento
        If Me.m_lt.IndColElemento < 0 Then
            ' Copies the reader's options into the controls. For each column, a negative index
            ' checks the absent radio and disables the spinner; otherwise it checks the present
            ' radio and shows index plus one, so IndColNz 2 appears as column 3. A disabled
            ' spinner keeps its earlier value, which the present handler reads if the user
            ' switches back.
            Me.c_rb_iele_0.Checked = True
            Me.c_ncol_iele.Enabled = False
        Else
            Me.c_rb_iele_1.Checked = True
            Me.c_ncol_iele.Enabled = True
            ' NumericUpDown rejects values outside its Minimum and Maximum, so every stored index
            ' plus one has to fit the range set on the spinner.
            Me.c_ncol_iele.Value = Me.m_lt.IndColElemento + 1
        End If

        'Colonna caso
        If Me.m_lt.IndColCaso < 0 Then
            Me.c_rb_icas_0.Checked = True
            Me.c_ncol_icas.Enabled = False
        Else
            Me.c_rb_icas_1.Checked = True
            Me.c_ncol_icas.Enabled = True
            Me.c_ncol_icas.Value = Me.m_lt.IndColCaso + 1
        End If

        'Colonna Nz
        If Me.m_lt.IndColNz < 0 Then
            Me.c_rb_nz_0.Checked = True
            Me.c_ncol_nz.Enabled = False
        Else
            Me.c_rb_nz_1.Checked = True
            Me.c_ncol_nz.Enabled = True
            Me.c_ncol_nz.Value = Me.m_lt.IndColNz + 1
        End If

        'Colonna Tx
        If Me.m_lt.IndColTx < 0 Then
            Me.c_rb_tx_0.Checked = True
            Me.c_ncol_tx.Enabled = False
        Else
            Me.c_rb_tx_1.Checked = True
            Me.c_ncol_tx.Enabled = True
            Me.c_ncol_tx.Value = Me.m_lt.IndColTx + 1
        End If

        'Colonna Ty
        If Me.m_lt.IndColTy < 0 Then
            Me.c_rb_ty_0.Checked = True
            Me.c_ncol_ty.Enabled = False
        Else
            Me.c_rb_ty_1.Checked = True
            Me.c_ncol_ty.Enabled = True
            Me.c_ncol_ty.Value = Me.m_lt.IndColTy + 1
        End If

        'Colonna Mx
        If Me.m_lt.IndColMx < 0 Then
            Me.c_rb_mx_0.Checked = True
            Me.c_ncol_mx.Enabled = False
        Else
            Me.c_rb_mx_1.Checked = True
            Me.c_ncol_mx.Enabled = True
            Me.c_ncol_mx.Value = Me.m_lt.IndColMx + 1
        End If

        'Colonna My
        If Me.m_lt.IndColMy < 0 Then
            Me.c_rb_my_0.Checked = True
            Me.c_ncol_my.Enabled = False
        Else
            Me.c_rb_my_1.Checked = True
            Me.c_ncol_my.Enabled = True
            Me.c_ncol_my.Value = Me.m_lt.IndColMy + 1
        End If

        'Colonna Mz
        If Me.m_lt.IndColMz < 0 Then
            Me.c_rb_mz_0.Checked = True
            Me.c_ncol_mz.Enabled = False
        Else
            Me.c_rb_mz_1.Checked = True
            Me.c_ncol_mz.Enabled = True
            Me.c_ncol_mz.Value = Me.m_lt.IndColMz + 1
        End If

        'Limita le righe lette
        If Me.m_lt.RigaIniziale < 0 Then
            ' Row limits follow the same convention: -1 leaves the checkbox clear and the spinner
            ' disabled, while for example RigaIniziale 9 ticks the box and shows 10.
            Me.c_cb_rigini.Checked = False
            Me.c_nrig_ini.Enabled = False
        Else
            Me.c_cb_rigini.Checked = True
            Me.c_nrig_ini.Enabled = True
            Me.c_nrig_ini.Value = Me.m_lt.RigaIniziale + 1
        End If
        
        ' The final-row limit is handled independently of the initial one, so either, both or
        ' neither can be active.
        If Me.m_lt.RigaFinale < 0 Then
            Me.c_cb_rigfin.Checked = False
            Me.c_nrig_fin.Enabled = False
        Else
            Me.c_cb_rigfin.Checked = True
            Me.c_nrig_fin.Enabled = True
            Me.c_nrig_fin.Value = Me.m_lt.RigaFinale + 1
        End If

        'Unità di misura forze
        Me.c_cb_umfor.SelectedIndex = Me.m_lt.UnitaForze

        'Unità di misura coppie
        Me.c_cb_ummom.SelectedIndex = Me.m_lt.UnitaCoppie

        ' Opzioni lettura
        Me.c_cb_opzran.Checked = Me.m_lt.SaltaRigheAnomale
        ' The separator is shown exactly as stored, and the text handler copies the box back
        ' unchanged on every edit.
        Me.c_txt_opzsep.Text = Me.m_lt.Separatore

        ' Controllo sui casi
        If String.IsNullOrEmpty(Me.m_lt.EscludiCasoSeNonContiene) Then
            ' An empty or Nothing filter string shows as an unticked box with a disabled text
            ' field; any other string ticks the box and fills the field.
            Me.c_cb_fcasinc.Checked = False
            Me.c_txt_fcasinc.Enabled = False
        Else
            Me.c_cb_fcasinc.Checked = True
            Me.c_txt_fcasinc.Enabled = True
            Me.c_txt_fcasinc.Text = Me.m_lt.EscludiCasoSeNonContiene
        End If
        ' The same display rule applies to the exclusion filter, EscludiCasoSeContiene, as to
        ' EscludiCasoSeNonContiene above.
        If String.IsNullOrEmpty(Me.m_lt.EscludiCasoSeContiene) Then
            Me.c_cb_fcasesc.Checked = False
            Me.c_txt_fcasesc.Enabled = False
        Else
            Me.c_cb_fcasesc.Checked = True
            Me.c_txt_fcasesc.Enabled = True
            Me.c_txt_fcasesc.Text = Me.m_lt.EscludiCasoSeContiene
        End If
    End Sub
    ''' <summary>
    ''' Aggiorna la lista degli elementi e legge i dati selezionati
    ''' </summary>
    Private Function CtrAggiornaDati() As Boolean
        ' Clears the green tint that the option handlers set to mark unread changes. Both read
        ' buttons pass through here after reading, so the tint disappears once the file has been
        ' read with the current options.
        Me.c_bt_leggi.BackColor = SystemColors.Control
        ' In Windows Forms, assigning a button's BackColor switches UseVisualStyleBackColor off,
        ' so it is restored according to whether visual styles are rendered.
        Me.c_bt_leggi.UseVisualStyleBackColor = Application.RenderWithVisualStyles

        ' With no data the list is emptied, but its Enabled state is left as it was.
        If Me.m_gs Is Nothing Then
            Me.c_ele.Items.Clear()
        Else
            ' The list can be used only with two or more elements; with exactly one, that element
            ' is shown and selected but cannot be changed.
            Me.c_ele.Enabled = (Me.m_gs.Count > 1)

            'Memorizza l'elemento selezionato
            Dim ind As Integer = Me.c_ele.SelectedIndex

            'Lista degli elementi
            Me.c_ele.BeginUpdate()
            ' Clearing drops the selection, which is why the index is saved first. Callers keep
            ' m_DisattivaEvento True, so selection changes here do not refresh the grid; they call
            ' CtrAggiornaDatiTabella afterwards.
            Me.c_ele.Items.Clear()
            ' Items appear in the dictionary's enumeration order, and CtrAggiornaDatiTabella uses
            ' each item's text as the lookup key.
            For Each nome As String In Me.m_gs.Keys
                Me.c_ele.Items.Add(nome)
            Next

            'Ripristina il precedente elemento selezionato
            If Me.c_ele.Items.Count > 0 Then
                ' The old position is reused only if it still exists. For example, index 4 with a
                ' new file of three elements falls back to 0. The position is kept, not the name,
                ' so another element can end up selected when the keys differ.
                If ind >= 0 AndAlso ind < Me.c_ele.Items.Count Then
                    Me.c_ele.SelectedIndex = ind
                Else
                    Me.c_ele.SelectedIndex = 0
                End If
            End If
            Me.c_ele.EndUpdate()

        End If

        ' Returns False on every path; the callers ignore the result.
        Return False
    End Function
    ''' <summary>
    ''' Riempe la tabella con i dati letti
    ''' </summary>
    Private Function CtrAggiornaDatiTabella() As Boolean
        ' With no data or no selection the grid is emptied and disabled. This is the state at
        ' construction and after a failed read.
        If Me.m_gs Is Nothing OrElse Me.c_ele.SelectedIndex < 0 Then
            Me.c_val.GriNumRig = 0
            Me.c_val.Enabled = False
            Return False
        End If

        'Gruppo di sestetti, indicato dalla linea
        Dim lbl As String = Me.c_ele.SelectedItem.ToString
        Dim gs As CsvLeggiAzioni.GruppoSestetti = Nothing
        ' The key is the list text, and the list is built from the same keys, so the lookup fails
        ' only if m_gs was replaced after the list was built.
        If Not Me.m_gs.TryGetValue(lbl, gs) Then
            Me.c_val.GriNumRig = 0
            Me.c_val.Enabled = False
            Return False
        End If

        Me.c_val.Enabled = True
        ' All twelve rows are rewritten on each call, so the grid always holds the complete set
        ' for one element.
        Me.c_val.GriNumRig = 12

        ' The {0} placeholder receives the quantity name of each row, e.g. "Nz" for rows 0 and 1.
        Dim ist1 As String = "Gruppo di sollecitazioni corrispondenti al valore minimo (in segno) di {0}"
        Dim ist2 As String = "Gruppo di sollecitazioni corrispondenti al valore massimo (in segno) di {0}"

        ' Row 2k holds the Min record and row 2k+1 the Max record of quantity k, in the order Nz,
        ' Mx, My, Tx, Ty, Mz. Each row copies all six values of one stored record, plus its case
        ' and row, so the other columns show what accompanies that quantity in the same record.
        Dim rg As Integer = 0
        ' Nz minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.NorZMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.NorZMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.NorZMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.NorZMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.NorZMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.NorZMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.NorZMin.NomeCaso
        ' IndiceRiga is zero-based, and the column is described as counting from 1, so IndiceRiga
        ' 41 shows "42".
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.NorZMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Nz min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "Nz")
        ' A negative column index means the quantity is not read from the file, so its two rows
        ' get WhiteSmoke text on DarkSlateGray. The test uses the reader's current setting, which
        ' can differ from the one used for the last read until the read button is pressed.
        If Me.m_lt.IndColNz < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            ' Cleared explicitly because the same row is rewritten on each refresh and may still
            ' carry shading from an earlier one.
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Maximum of Nz; it uses the same source column, so it is shaded exactly when the minimum
        ' row is.
        rg = 1
        ' Nz massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.NorZMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.NorZMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.NorZMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.NorZMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.NorZMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.NorZMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.NorZMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.NorZMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Nz max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "Nz")
        If Me.m_lt.IndColNz < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Mx rows 2 and 3 come from MomXMin and MomXMax and are shaded according to IndColMx.
        rg = 2
        ' Mx minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomXMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomXMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomXMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomXMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomXMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomXMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomXMin.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomXMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Mx min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "Mx")
        If Me.m_lt.IndColMx < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Row 3 copies MomXMax field by field into the same column order as every other row.
        rg = 3
        ' Mx massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomXMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomXMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomXMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomXMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomXMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomXMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomXMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomXMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Mx max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "Mx")
        If Me.m_lt.IndColMx < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' My rows 4 and 5 depend on IndColMy. By default My is read from file index 5, after Tx,
        ' although the grid places it before Tx.
        rg = 4
        ' My minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomYMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomYMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomYMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomYMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomYMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomYMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomYMin.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomYMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "My min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "My")
        If Me.m_lt.IndColMy < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Row 5 closes the moment pair about Y before the shear rows begin.
        rg = 5
        ' My massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomYMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomYMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomYMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomYMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomYMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomYMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomYMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomYMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "My max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "My")
        If Me.m_lt.IndColMy < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Tx rows 6 and 7, shaded according to IndColTx.
        rg = 6
        ' Tx minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.TagXMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.TagXMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.TagXMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.TagXMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.TagXMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.TagXMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.TagXMin.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.TagXMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Tx min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "Tx")
        If Me.m_lt.IndColTx < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Row 7 holds the TagXMax record; its case name and one-based row identify the line it
        ' came from.
        rg = 7
        ' Tx massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.TagXMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.TagXMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.TagXMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.TagXMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.TagXMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.TagXMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.TagXMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.TagXMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Tx max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "Tx")
        If Me.m_lt.IndColTx < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Ty rows 8 and 9, shaded according to IndColTy.
        rg = 8
        ' Ty minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.TagYMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.TagYMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.TagYMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.TagYMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.TagYMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.TagYMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.TagYMin.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.TagYMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Ty min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "Ty")
        If Me.m_lt.IndColTy < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Row 9 uses TagYMax with the same layout as every other row.
        rg = 9
        ' Ty massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.TagYMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.TagYMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.TagYMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.TagYMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.TagYMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.TagYMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.TagYMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.TagYMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Ty max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "Ty")
        If Me.m_lt.IndColTy < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Mz rows 10 and 11. With the default IndColMz of -1 these two rows are shaded.
        rg = 10
        ' Mz minimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomZMin.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomZMin.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomZMin.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomZMin.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomZMin.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomZMin.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomZMin.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomZMin.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Mz min"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist1, "Mz")
        If Me.m_lt.IndColMz < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If

        ' Last row (index 11) of the twelve set by GriNumRig.
        rg = 11
        ' Mz massimo
        Me.c_val.GriValoreNumero(rg, 0) = gs.MomZMax.NorZ
        Me.c_val.GriValoreNumero(rg, 1) = gs.MomZMax.MomX
        Me.c_val.GriValoreNumero(rg, 2) = gs.MomZMax.MomY
        Me.c_val.GriValoreNumero(rg, 3) = gs.MomZMax.TagX
        Me.c_val.GriValoreNumero(rg, 4) = gs.MomZMax.TagY
        Me.c_val.GriValoreNumero(rg, 5) = gs.MomZMax.MomZ
        Me.c_val.GriValoreStringa(rg, 6) = gs.MomZMax.NomeCaso
        Me.c_val.GriValoreStringa(rg, 7) = String.Format("{0}", gs.MomZMax.IndiceRiga + 1)
        Me.c_val.GriTitoloRighe(rg).Titolo = "Mz max"
        Me.c_val.GriTitoloRighe(rg).Descrizione = String.Format(ist2, "Mz")
        If Me.m_lt.IndColMz < 0 Then
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = True
            Me.c_val.GriTitoloRighe(rg).ColTestoCelle = Color.WhiteSmoke
            Me.c_val.GriTitoloRighe(rg).ColSfondoCelle = Color.DarkSlateGray
        Else
            ' Falling through to End Function returns the default False, just like the early
            ' exits, so the result never signals success.
            Me.c_val.GriTitoloRighe(rg).UsaColoriCelle = False
        End If
    End Function
    ''' <summary>
    ''' Legge i dati da file CSV
    ''' </summary>
    Private Function LeggiCSV() As Boolean
        ' Reads whatever path is in the text box, which the user may have typed by hand. The
        ' file's existence is checked only on the open path, in ApriCSV.
        Dim nf As String = Me.c_nf.Text
        ' m_gs is replaced even when the result is Nothing, so a failed read discards the previous
        ' data and the following refreshes empty the list and the grid.
        Me.m_gs = Me.m_lt.LeggiDati(nf)
        If Me.m_gs Is Nothing Then
            ' The message quotes the text-box path. No Return statement is reached, so the
            ' function yields False on every path.
            Dim msg As String = "Impossibile aprire o leggere il file " + Me.c_nf.Text + "."
            MessageBox.Show(msg, titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function
    ''' <summary>
    ''' Apri file CSV
    ''' </summary>
    Private Function ApriCSV(ByVal dlg As OpenFileDialog, ByRef nfcsv As String) As Boolean
        ' ImpostaApriCSV returns False when the dialog is cancelled; nfcsv then keeps the caller's
        ' value and nothing else changes.
        If Not Me.ImpostaApriCSV(dlg, Me.m_cartella, nfcsv) Then
            Return False
        End If

        ' Verifica esistenza file
        If Not System.IO.File.Exists(nfcsv) Then
            ' A path that does not exist shows an error and returns False, so c_bt_apri_Click
            ' leaves the current file name and data unchanged.
            Dim msg As String = "Errore" + nfcsv + "." + _
                                Environment.NewLine + _
                                "File inesistente."
            MessageBox.Show(msg, titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Tutto OK
        Return True
    End Function
    ''' <summary>
    ''' Apre dialog apri file CSV
    ''' </summary>
    Private Function ImpostaApriCSV(ByVal dlg As OpenFileDialog, _
                                    ByVal nomedir As String, _
                                    ByRef nomefile As String) As Boolean

        ' FilterIndex counts from 1, so the index set next selects the CSV pair of this filter
        ' string.
        dlg.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.DefaultExt = "csv"
        dlg.InitialDirectory = nomedir
        ' Pre-fills the name box with the pattern rather than a previous file; after OK, FileName
        ' holds the chosen full path.
        dlg.FileName = "*.csv"
        ' Only on OK is nomefile written; on Cancel the ByRef argument keeps whatever the caller
        ' passed in.
        If dlg.ShowDialog() = DialogResult.OK Then
            nomefile = dlg.FileName
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Segnala dati che sono cambiati
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the delegate field Visual Basic generates for the event; it is
        ' Nothing when no handler is attached. Each delegate is invoked in turn with Me and
        ' EventArgs.Empty, as RaiseEvent would do, and an exception in one handler prevents the
        ' later ones from running.
        If Not Me.ISDatoCambiatoEvent Is Nothing Then
            Dim del As ISDatoCambiatoEventHandler
            Dim d As [Delegate]
            For Each d In Me.ISDatoCambiatoEvent.GetInvocationList()
                del = CType(d, ISDatoCambiatoEventHandler)
                del.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Only forwards to the base class; no extra layout is done on resize.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
    End Sub

    Private Sub c_ele_SelectedIndexChanged(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles c_ele.SelectedIndexChanged
        ' Ignored while m_DisattivaEvento is set, because CtrAggiornaDati changes the selection
        ' during list rebuilds and its callers refresh the grid themselves afterwards.
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        ' Held True while the grid is rewritten, the same guard pattern the read buttons use
        ' around their refresh.
        Me.m_DisattivaEvento = True
        Me.CtrAggiornaDatiTabella()
        Me.m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Each column has a radio pair, and CheckedChanged fires on both when the choice flips, so
    ''' each handler acts only for the radio that became checked. Choosing absent stores -1. Nothing
    ''' is reread; the green button shows that the data no longer match the options.
    ''' </summary>
    Private Sub c_rb_iele_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_iele_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_iele_0.Checked Then
            Me.m_lt.IndColElemento = -1
            Me.c_ncol_iele.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Choosing present stores the spinner's one-based value as a zero-based index, e.g. spinner 4
    ''' gives IndColElemento 3, and enables the spinner for further edits.
    ''' </summary>
    Private Sub c_rb_iele_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_iele_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_iele_1.Checked Then
            Me.m_lt.IndColElemento = System.Convert.ToInt32(Me.c_ncol_iele.Value) - 1
            Me.c_ncol_iele.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Case column, same pattern: absent stores -1 in IndColCaso.
    ''' </summary>
    Private Sub c_rb_icas_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_icas_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_icas_0.Checked Then
            Me.m_lt.IndColCaso = -1
            Me.c_ncol_icas.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Present converts the case spinner, e.g. 2 gives IndColCaso 1.
    ''' </summary>
    Private Sub c_rb_icas_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_icas_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_icas_1.Checked Then
            Me.m_lt.IndColCaso = System.Convert.ToInt32(Me.c_ncol_icas.Value) - 1
            Me.c_ncol_icas.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Nz absent: after the next read and refresh, the Nz min and max rows are shaded.
    ''' </summary>
    Private Sub c_rb_nz_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_nz_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_nz_0.Checked Then
            Me.m_lt.IndColNz = -1
            Me.c_ncol_nz.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Nz present: the default spinner position is column 3, which gives index 2.
    ''' </summary>
    Private Sub c_rb_nz_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_nz_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_nz_1.Checked Then
            Me.m_lt.IndColNz = System.Convert.ToInt32(Me.c_ncol_nz.Value) - 1
            Me.c_ncol_nz.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Tx absent stores -1 in IndColTx and disables its spinner.
    ''' </summary>
    Private Sub c_rb_tx_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_tx_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_tx_0.Checked Then
            Me.m_lt.IndColTx = -1
            Me.c_ncol_tx.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Tx present stores spinner minus one in IndColTx.
    ''' </summary>
    Private Sub c_rb_tx_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_tx_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_tx_1.Checked Then
            Me.m_lt.IndColTx = System.Convert.ToInt32(Me.c_ncol_tx.Value) - 1
            Me.c_ncol_tx.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Ty absent stores -1 in IndColTy.
    ''' </summary>
    Private Sub c_rb_ty_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_ty_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_ty_0.Checked Then
            Me.m_lt.IndColTy = -1
            Me.c_ncol_ty.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Ty present stores spinner minus one in IndColTy.
    ''' </summary>
    Private Sub c_rb_ty_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_ty_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_ty_1.Checked Then
            Me.m_lt.IndColTy = System.Convert.ToInt32(Me.c_ncol_ty.Value) - 1
            Me.c_ncol_ty.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Mx absent stores -1 in IndColMx.
    ''' </summary>
    Private Sub c_rb_mx_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_mx_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mx_0.Checked Then
            Me.m_lt.IndColMx = -1
            Me.c_ncol_mx.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Mx present stores spinner minus one in IndColMx.
    ''' </summary>
    Private Sub c_rb_mx_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_mx_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mx_1.Checked Then
            Me.m_lt.IndColMx = System.Convert.ToInt32(Me.c_ncol_mx.Value) - 1
            Me.c_ncol_mx.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' My absent stores -1 in IndColMy.
    ''' </summary>
    Private Sub c_rb_my_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_my_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_my_0.Checked Then
            Me.m_lt.IndColMy = -1
            Me.c_ncol_my.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' My present stores spinner minus one in IndColMy.
    ''' </summary>
    Private Sub c_rb_my_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_my_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_my_1.Checked Then
            Me.m_lt.IndColMy = System.Convert.ToInt32(Me.c_ncol_my.Value) - 1
            Me.c_ncol_my.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Mz absent stores -1, which is the default set in the constructor.
    ''' </summary>
    Private Sub c_rb_mz_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_mz_0.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mz_0.Checked Then
            Me.m_lt.IndColMz = -1
            Me.c_ncol_mz.Enabled = False
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Mz present takes the spinner value, so the spinner must first be set to the file's Mz
    ''' column.
    ''' </summary>
    Private Sub c_rb_mz_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_rb_mz_1.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mz_1.Checked Then
            Me.m_lt.IndColMz = System.Convert.ToInt32(Me.c_ncol_mz.Value) - 1
            Me.c_ncol_mz.Enabled = True
            Me.c_bt_leggi.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' A spinner change updates the index only while present is checked. While absent is chosen,
    ''' the number stays in the spinner and is applied when present is picked again. The button is
    ''' tinted either way.
    ''' </summary>
    Private Sub c_ncol_iele_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_iele.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_iele_1.Checked Then
            Me.m_lt.IndColElemento = System.Convert.ToInt32(Me.c_ncol_iele.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Case spinner; the value is applied only when the present radio for the case column is
    ''' checked.
    ''' </summary>
    Private Sub c_ncol_icas_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_icas.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_icas_1.Checked Then
            Me.m_lt.IndColCaso = System.Convert.ToInt32(Me.c_ncol_icas.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Nz spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_nz_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_nz.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_nz_1.Checked Then
            Me.m_lt.IndColNz = System.Convert.ToInt32(Me.c_ncol_nz.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Tx spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_tx_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_tx.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_tx_1.Checked Then
            Me.m_lt.IndColTx = System.Convert.ToInt32(Me.c_ncol_tx.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Ty spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_ty_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_ty.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_ty_1.Checked Then
            Me.m_lt.IndColTy = System.Convert.ToInt32(Me.c_ncol_ty.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Mx spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_mx_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_mx.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mx_1.Checked Then
            Me.m_lt.IndColMx = System.Convert.ToInt32(Me.c_ncol_mx.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' My spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_my_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_my.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_my_1.Checked Then
            Me.m_lt.IndColMy = System.Convert.ToInt32(Me.c_ncol_my.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Mz spinner, applied only with its present radio checked.
    ''' </summary>
    Private Sub c_ncol_mz_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncol_mz.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_rb_mz_1.Checked Then
            Me.m_lt.IndColMz = System.Convert.ToInt32(Me.c_ncol_mz.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Ticking copies the spinner's one-based row as zero-based, e.g. 10 gives RigaIniziale 9.
    ''' Unticking stores -1, which the reader receives as no start limit.
    ''' </summary>
    Private Sub c_cb_rigini_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_rigini.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_rigini.Checked Then
            Me.m_lt.RigaIniziale = System.Convert.ToInt32(Me.c_nrig_ini.Value) - 1
            Me.c_nrig_ini.Enabled = True
        Else
            Me.m_lt.RigaIniziale = -1
            Me.c_nrig_ini.Enabled = False
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Same handling for the final-row limit: ticked stores spinner minus one, unticked stores -1.
    ''' </summary>
    Private Sub c_cb_rigfin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_rigfin.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_rigfin.Checked Then
            Me.m_lt.RigaFinale = System.Convert.ToInt32(Me.c_nrig_fin.Value) - 1
            Me.c_nrig_fin.Enabled = True
        Else
            Me.m_lt.RigaFinale = -1
            Me.c_nrig_fin.Enabled = False
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' The value is applied only while the limit box is ticked; otherwise it waits in the spinner
    ''' until the box is ticked.
    ''' </summary>
    Private Sub c_nrig_ini_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nrig_ini.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_rigini.Checked Then
            Me.m_lt.RigaIniziale = System.Convert.ToInt32(Me.c_nrig_ini.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Final-row spinner, applied only while its checkbox is ticked.
    ''' </summary>
    Private Sub c_nrig_fin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nrig_fin.ValueChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_rigfin.Checked Then
            Me.m_lt.RigaFinale = System.Convert.ToInt32(Me.c_nrig_fin.Value) - 1
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' The checkbox state is copied directly into SaltaRigheAnomale; it has no dependent control.
    ''' </summary>
    Private Sub c_cb_opzran_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_opzran.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        Me.m_lt.SaltaRigheAnomale = Me.c_cb_opzran.Checked
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Every edit updates the separator at once, including intermediate texts such as an empty box.
    ''' </summary>
    Private Sub c_txt_opzsep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_txt_opzsep.TextChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        Me.m_lt.Separatore = Me.c_txt_opzsep.Text
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' The combo position is treated as the enum value. Enum.IsDefined rejects -1 (no selection)
    ''' and any position without a matching value, and those fall back to value 0.
    ''' </summary>
    Private Sub c_cb_umfor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_umfor.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If System.Enum.IsDefined(GetType(UMis.UnitaForza), Me.c_cb_umfor.SelectedIndex) Then
            Me.m_lt.UnitaForze = CType(Me.c_cb_umfor.SelectedIndex, UMis.UnitaForza)
        Else
            Me.m_lt.UnitaForze = 0
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Same rule for couple units: an undefined position stores value 0.
    ''' </summary>
    Private Sub c_cb_ummom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_ummom.SelectedIndexChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If System.Enum.IsDefined(GetType(UMis.UnitaCoppia), Me.c_cb_ummom.SelectedIndex) Then
            Me.m_lt.UnitaCoppie = CType(Me.c_cb_ummom.SelectedIndex, UMis.UnitaCoppia)
        Else
            Me.m_lt.UnitaCoppie = 0
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Ticking stores the current text as the include filter and enables the field. Unticking
    ''' stores an empty string, which CtrAggiornaOpzioni displays as no filter.
    ''' </summary>
    Private Sub c_cb_fcasinc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_fcasinc.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_fcasinc.Checked Then
            Me.m_lt.EscludiCasoSeNonContiene = Me.c_txt_fcasinc.Text
            Me.c_txt_fcasinc.Enabled = True
        Else
            Me.m_lt.EscludiCasoSeNonContiene = String.Empty
            Me.c_txt_fcasinc.Enabled = False
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Exclusion filter, with the same tick and untick handling, stored in EscludiCasoSeContiene.
    ''' </summary>
    Private Sub c_cb_fcasesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cb_fcasesc.CheckedChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_fcasesc.Checked Then
            Me.m_lt.EscludiCasoSeContiene = Me.c_txt_fcasesc.Text
            Me.c_txt_fcasesc.Enabled = True
        Else
            Me.m_lt.EscludiCasoSeContiene = String.Empty
            Me.c_txt_fcasesc.Enabled = False
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Text edits reach the reader only while the box is ticked, so an unticked box can hold text
    ''' without affecting the read.
    ''' </summary>
    Private Sub c_txt_fcasinc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_txt_fcasinc.TextChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_fcasinc.Checked Then
            Me.m_lt.EscludiCasoSeNonContiene = Me.c_txt_fcasinc.Text
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Exclusion text, applied only while its box is ticked.
    ''' </summary>
    Private Sub c_txt_fcasesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_txt_fcasesc.TextChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        If Me.c_cb_fcasesc.Checked Then
            Me.m_lt.EscludiCasoSeContiene = Me.c_txt_fcasesc.Text
        End If
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Typing a file name only marks the read button; nothing is read until it is pressed. When the
    ''' open button sets this text, m_DisattivaEvento is True, so no tint is applied.
    ''' </summary>
    Private Sub c_nf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nf.TextChanged
        If Me.m_DisattivaEvento Then Return
        If Me.m_lt Is Nothing Then Return
        Me.c_bt_leggi.BackColor = Color.LightGreen
    End Sub

    Private Sub c_bt_apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_apri.Click
        Dim nfc As String = String.Empty
        ' A cancelled dialog or a missing file returns here, before any state changes.
        If Not Me.ApriCSV(Me.c_ofd, nfc) Then Return
        ' The flag stays True across setting the text, reading and refreshing, so no handler
        ' reacts. CtrAggiornaDati then clears the button tint.
        Me.m_DisattivaEvento = True
        Me.c_nf.Text = nfc
        Me.LeggiCSV()
        Me.CtrAggiornaDati()
        Me.CtrAggiornaDatiTabella()
        Me.m_DisattivaEvento = False

        ' Raised after the flag is reset, on success and on failure alike, so listeners may find
        ' CsvDatiLetti to be Nothing.
        Me.SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Rereads the file named in the text box with the current options, without a dialog or an
    ''' existence check. Any failure that LeggiDati signals by returning Nothing is shown by
    ''' LeggiCSV and leaves an empty grid.
    ''' </summary>
    Private Sub c_bt_leggi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_leggi.Click
        Me.m_DisattivaEvento = True
        Me.LeggiCSV()
        Me.CtrAggiornaDati()
        Me.CtrAggiornaDatiTabella()
        Me.m_DisattivaEvento = False

        ' As with the open button, the event follows every read attempt, whatever its outcome.
        Me.SegnalaDatoCambiato()
    End Sub
End Class
