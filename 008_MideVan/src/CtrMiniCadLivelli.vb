' A Windows Forms user control that shows the layers of a connected ICadLivelli object in a list
' and lets the user rename the selected layer, toggle its flags, and create, delete or activate
' layers. All display work goes through CtrAggiorna, which rebuilds the list and the detail panel
' from the cad. Every caller raises m_EventOff around that refresh, so the programmatic changes it
' makes to the list and checkboxes do not loop back into the handlers. The control also refreshes
' on the cad's own events, and raises ISCadLivelloClick with the active layer's name and index.
' Until CadCollega supplies a cad, every field stays cleared and disabled.
Imports System.ComponentModel

''' <summary>
''' Makes ISCadLivelloClick the event that the Windows Forms designer wires up when the control is
''' double-clicked on a form.
''' </summary>
<DefaultEvent("ISCadLivelloClick")> _
Public Class CtrMiniCadLivelli


#Region "Eventi"

    ''' <summary>
    ''' Event data for ISCadLivelloClick, carrying a layer name and its index; SegnalaLivelloClick
    ''' fills it with the cad's active layer, not the layer selected in the list.
    ''' </summary>
    Public Class ISCadLivelloEventArgs
        Inherits EventArgs

        Private m_nome As String
        Private m_ind As Integer

        Public Sub New(ByVal nome As String, ByVal ind As Integer)
            m_nome = nome
            m_ind = ind
        End Sub

        Public ReadOnly Property Nome As String
            Get
                Return m_nome
            End Get
        End Property

        Public ReadOnly Property Indice As Integer
            Get
                Return m_ind
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Raised only from SegnalaLivelloClick, that is, when the active-layer box is clicked while a
    ''' cad is connected and no refresh is running.
    ''' </summary>
    Public Event ISCadLivelloClick(ByVal sender As Object, ByVal e As ISCadLivelloEventArgs)

#End Region

#Region "Proprieta'"
    ''' <summary>
    ''' Declared WithEvents so the Handles m_cad.* methods below attach automatically when a cad is
    ''' assigned; assigning Nothing detaches them again.
    ''' </summary>
    Private WithEvents m_cad As ICadLivelli 'Cad a cui si e' connessi

    ''' <summary>
    ''' Reentrancy guard shared by every handler: while True, user-interface and cad events are
    ''' ignored, because CtrAggiorna and the edit handlers themselves change SelectedIndex, Checked
    ''' and Text and would otherwise trigger their own handlers recursively.
    ''' </summary>
    Private m_EventOff As Boolean 'Blocca gli eventi che si generano in questo controllo, mentre lo sto aggiornando

#End Region


#Region "Metodi costruttore distruttore etc..."
    ''' <summary>
    ''' Builds the designer components, then replaces the text of the three buttons (new, delete,
    ''' activate) with 16-pixel icons from Risorse; no cad is connected yet, so OnLoad later shows
    ''' everything disabled.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        m_cad = Nothing 'Nessun cad connesso inizialmente
        m_EventOff = False

        'Carico le risorse
        Dim im_add As Bitmap = Nothing
        ' The same Icon variable is reused for the three icons; each one is disposed once
        ' converted, while the bitmap stays on the button.
        Dim ic As Icon = Nothing
        ic = Risorse.CaricaIcona(Risorse.NomeIcona.NuovoFile16)
        im_add = ic.ToBitmap
        ' A button drawn with FlatStyle.System is painted by the operating system and does not
        ' show an Image, so in that case the caption text is kept instead of the icon.
        If c_liv_nuovo.FlatStyle <> Windows.Forms.FlatStyle.System Then
            c_liv_nuovo.Text = ""
            c_liv_nuovo.Size = im_add.Size
            c_liv_nuovo.ImageAlign = Drawing.ContentAlignment.MiddleCenter
            c_liv_nuovo.Image = im_add
        End If
        ic.Dispose()

        ic = Risorse.CaricaIcona(Risorse.NomeIcona.ChiudiFile16)
        im_add = ic.ToBitmap
        If c_liv_eli.FlatStyle <> Windows.Forms.FlatStyle.System Then
            c_liv_eli.Text = ""
            c_liv_eli.Size = im_add.Size
            c_liv_eli.ImageAlign = Drawing.ContentAlignment.MiddleCenter
            c_liv_eli.Image = im_add
        End If
        ic.Dispose()

        ic = Risorse.CaricaIcona(Risorse.NomeIcona.SelezionaRiga16)
        im_add = ic.ToBitmap
        If c_liv_attiva.FlatStyle <> Windows.Forms.FlatStyle.System Then
            c_liv_attiva.Text = ""
            c_liv_attiva.Size = im_add.Size
            c_liv_attiva.ImageAlign = Drawing.ContentAlignment.MiddleCenter
            c_liv_attiva.Image = im_add
        End If
        ic.Dispose()

    End Sub

    'Connette il controllo al CAD
    'Procedura UFFICIALE
    Public Sub CadCollega(ByVal cad As ICadLivelli)

        'Connetto il cad
        m_cad = cad

        'Aggiorno il controllo
        m_EventOff = True
        ' The guard stays raised for the whole refresh so that the list selection and checkbox
        ' changes made by CtrAggiorna are not read back as user edits.
        CtrAggiorna()
        m_EventOff = False

    End Sub

    ''' <summary>
    ''' Clearing m_cad also detaches the cad event handlers through WithEvents; the refresh then
    ''' takes the empty branch and disables every field.
    ''' </summary>
    Public Sub CadScollega()

        'Disconnetto il cad
        m_cad = Nothing

        'Aggiorno il controllo
        m_EventOff = True
        CtrAggiorna()
        m_EventOff = False

    End Sub

    'Aggiorna il controllo
    Public Sub CadAggiorna()

        ' Public refresh for callers that changed the cad in ways not reported through its events.
        m_EventOff = True
        CtrAggiorna()
        m_EventOff = False

    End Sub


    'Aggiorna il controllo
    Private Sub CtrAggiorna()
        ' Rebuilds the whole control from m_cad: the layer list, the active layer name, the
        ' selected layer's name, each flag checkbox (enabled unless protected), each SI/NO
        ' indicator, and the three buttons; every caller sets m_EventOff to True first.
        Dim i As Integer

        'Verifico la presenza del cad
        If m_cad Is Nothing OrElse m_cad.Numero <= 0 Then
            'Il cad non e' presente
            c_label1.Enabled = False
            ' Reached both with no cad and with a cad that has zero layers; in either case even
            ' the new-layer button is disabled, so layers cannot be created from this control when
            ' the cad is empty.
            c_list_liv.Items.Clear()
            c_list_liv.Enabled = False

            c_liv_attivo.Text = ""
            c_liv_attivo.Enabled = False

            c_liv_nome.Text = ""
            c_liv_nome.Enabled = False
            c_liv_aggiungibile.Enabled = False
            c_liv_aggiungibile.Checked = False
            c_liv_copiabile.Enabled = False
            c_liv_copiabile.Checked = False
            c_liv_eliminabile.Enabled = False
            c_liv_eliminabile.Checked = False
            c_liv_intrappolabile.Enabled = False
            c_liv_intrappolabile.Checked = False
            c_liv_leggibile.Enabled = False
            c_liv_leggibile.Checked = False
            c_liv_misurabile.Enabled = False
            c_liv_misurabile.Checked = False
            c_liv_modificabile.Enabled = False
            c_liv_modificabile.Checked = False
            c_liv_selezionabile.Enabled = False
            c_liv_selezionabile.Checked = False
            c_liv_stampabile.Enabled = False
            c_liv_stampabile.Checked = False
            c_liv_visibile.Enabled = False
            c_liv_visibile.Checked = False
            c_liv_esportabile.Enabled = False
            c_liv_esportabile.Checked = False

            c_liv_aggiungibile_att.Enabled = False
            c_liv_aggiungibile_att.Text = ""

            c_liv_copiabile_att.Enabled = False
            c_liv_copiabile_att.Text = ""

            c_liv_eliminabile_att.Enabled = False
            c_liv_eliminabile_att.Text = ""

            c_liv_intrappolabile_att.Enabled = False
            c_liv_intrappolabile_att.Text = ""

            c_liv_leggibile_att.Enabled = False
            c_liv_leggibile_att.Text = ""

            c_liv_misurabile_att.Enabled = False
            c_liv_misurabile_att.Text = ""

            c_liv_modificabile_att.Enabled = False
            c_liv_modificabile_att.Text = ""

            c_liv_selezionabile_att.Enabled = False
            c_liv_selezionabile_att.Text = ""

            c_liv_stampabile_att.Enabled = False
            c_liv_stampabile_att.Text = ""

            c_liv_visibile_att.Enabled = False
            c_liv_visibile_att.Text = ""

            c_liv_esportabile_att.Enabled = False
            c_liv_esportabile_att.Text = ""

            c_liv_attiva.Enabled = False
            c_liv_eli.Enabled = False
            c_liv_nuovo.Enabled = False

        Else

            ' From here on m_cad has at least one layer, which guarantees that the clamped index j
            ' below is a valid position.
            c_label1.Enabled = True

            'il cad e' presente
            c_list_liv.BeginUpdate()
            'Verifico le modifiche negli item
            'memorizzo l'indice
            Dim j As Integer = c_list_liv.SelectedIndex
            ' The list is cleared and refilled only when the layer count changed; with an equal
            ' count the items are overwritten in place, so renames and swaps appear without losing
            ' the list's position.
            If c_list_liv.Items.Count <> m_cad.Numero Then
                'inserisco la lista degli items
                c_list_liv.Items.Clear()
                For i = 0 To m_cad.Numero - 1
                    c_list_liv.Items.Add(m_cad(i))
                Next
            Else
                For i = 0 To m_cad.Numero - 1
                    c_list_liv.Items(i) = m_cad(i)
                Next

            End If
            'e ripristino l'item
            If j < 0 Then
                ' Restores the previous selection, clamped to the new list. Example: item 4 of 5
                ' selected, one layer deleted elsewhere, list rebuilt with 4 items, so j becomes
                ' 3; with no prior selection (-1) the first layer is chosen.
                j = 0
            ElseIf j >= c_list_liv.Items.Count Then
                j = c_list_liv.Items.Count - 1
            End If
            ' Setting SelectedIndex raises SelectedIndexChanged, which does nothing here because
            ' the caller has raised m_EventOff.
            c_list_liv.SelectedIndex = j

            c_list_liv.EndUpdate()
            c_list_liv.Enabled = True

            c_liv_attivo.Text = m_cad.LivAttNome
            c_liv_attivo.Enabled = True

            'Carico gli stati della proprieta' dell'entita'
            c_liv_nome.Text = m_cad(j)
            c_liv_nome.Enabled = True

            ' For each flag, the checkbox is locked when the cad marks that flag protected and
            ' shows the stored value; setting Checked here fires CheckedChanged, which the guard
            ' suppresses.
            c_liv_aggiungibile.Enabled = Not m_cad.StatoAggiungibileProtetto(j)
            c_liv_aggiungibile.Checked = m_cad.StatoAggiungibile(j)

            c_liv_copiabile.Enabled = Not m_cad.StatoCopiabileProtetto(j)
            c_liv_copiabile.Checked = m_cad.StatoCopiabile(j)

            c_liv_eliminabile.Enabled = Not m_cad.StatoEliminabileProtetto(j)
            c_liv_eliminabile.Checked = m_cad.StatoEliminabile(j)

            c_liv_intrappolabile.Enabled = Not m_cad.StatoIntrappolabileProtetto(j)
            c_liv_intrappolabile.Checked = m_cad.StatoIntrappolabile(j)

            c_liv_leggibile.Enabled = Not m_cad.StatoLeggibileProtetto(j)
            c_liv_leggibile.Checked = m_cad.StatoLeggibile(j)

            c_liv_misurabile.Enabled = Not m_cad.StatoMisurabileProtetto(j)
            c_liv_misurabile.Checked = m_cad.StatoMisurabile(j)

            c_liv_modificabile.Enabled = Not m_cad.StatoModificabileProtetto(j)
            c_liv_modificabile.Checked = m_cad.StatoModificabile(j)

            c_liv_selezionabile.Enabled = Not m_cad.StatoSelezionabileProtetto(j)
            c_liv_selezionabile.Checked = m_cad.StatoSelezionabile(j)

            c_liv_stampabile.Enabled = Not m_cad.StatoStampabileProtetto(j)
            c_liv_stampabile.Checked = m_cad.StatoStampabile(j)

            c_liv_visibile.Enabled = Not m_cad.StatoVisibileProtetto(j)
            c_liv_visibile.Checked = m_cad.StatoVisibile(j)

            c_liv_esportabile.Enabled = Not m_cad.StatoEsportabileProtetto(j)
            c_liv_esportabile.Checked = m_cad.StatoEsportabile(j)

            ' Each _att field is a read-only text indicator showing SI or NO from the matching
            ' StatoXxxAttivo query, separate from the editable value in the checkbox.
            c_liv_aggiungibile_att.Enabled = True
            If m_cad.StatoAggiungibileAttivo(j) Then
                c_liv_aggiungibile_att.Text = "SI"
            Else
                c_liv_aggiungibile_att.Text = "NO"
            End If

            c_liv_copiabile_att.Enabled = True
            If m_cad.StatoCopiabileAttivo(j) Then
                c_liv_copiabile_att.Text = "SI"
            Else
                c_liv_copiabile_att.Text = "NO"
            End If

            c_liv_eliminabile_att.Enabled = True
            If m_cad.StatoEliminabileAttivo(j) Then
                c_liv_eliminabile_att.Text = "SI"
            Else
                c_liv_eliminabile_att.Text = "NO"
            End If

            c_liv_intrappolabile_att.Enabled = True
            If m_cad.StatoIntrappolabileAttivo(j) Then
                c_liv_intrappolabile_att.Text = "SI"
            Else
                c_liv_intrappolabile_att.Text = "NO"
            End If

            c_liv_leggibile_att.Enabled = True
            If m_cad.StatoLeggibileAttivo(j) Then
                c_liv_leggibile_att.Text = "SI"
            Else
                c_liv_leggibile_att.Text = "NO"
            End If

            c_liv_misurabile_att.Enabled = True
            If m_cad.StatoMisurabileAttivo(j) Then
                c_liv_misurabile_att.Text = "SI"
            Else
                c_liv_misurabile_att.Text = "NO"
            End If

            c_liv_modificabile_att.Enabled = True
            If m_cad.StatoModificabileAttivo(j) Then
                c_liv_modificabile_att.Text = "SI"
            Else
                c_liv_modificabile_att.Text = "NO"
            End If

            c_liv_selezionabile_att.Enabled = True
            If m_cad.StatoSelezionabileAttivo(j) Then
                c_liv_selezionabile_att.Text = "SI"
            Else
                c_liv_selezionabile_att.Text = "NO"
            End If

            c_liv_stampabile_att.Enabled = True
            If m_cad.StatoStampabileAttivo(j) Then
                c_liv_stampabile_att.Text = "SI"
            Else
                c_liv_stampabile_att.Text = "NO"
            End If

            c_liv_visibile_att.Enabled = True
            If m_cad.StatoVisibileAttivo(j) Then
                c_liv_visibile_att.Text = "SI"
            Else
                c_liv_visibile_att.Text = "NO"
            End If

            c_liv_esportabile_att.Enabled = True
            If m_cad.StatoEsportabileAttivo(j) Then
                c_liv_esportabile_att.Text = "SI"
            Else
                c_liv_esportabile_att.Text = "NO"
            End If

            c_liv_attiva.Enabled = True
            ' Delete is offered only when the selected layer reports StatoEliminabileAttivo;
            ' c_liv_eli_Click checks the same condition again before deleting.
            c_liv_eli.Enabled = m_cad.StatoEliminabileAttivo(j)
            c_liv_nuovo.Enabled = True


        End If

    End Sub

    ''' <summary>
    ''' Refreshes once at load so the control starts disabled when no cad is connected yet, or
    ''' already shows the cad when CadCollega was called before the form loaded.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        'Lo carico come spento
        m_EventOff = True
        CtrAggiorna()
        m_EventOff = False
    End Sub


#End Region

#Region "Proprieta' cad"

    ''' <summary>
    ''' A user selection change reloads the detail panel for the newly selected layer; the guard
    ''' check skips the SelectedIndexChanged that CtrAggiorna causes by setting SelectedIndex
    ''' itself.
    ''' </summary>
    Private Sub c_list_liv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_list_liv.SelectedIndexChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking activates the selected layer. There is no m_EventOff or Nothing test here,
    ''' but with no cad the list is empty, so the index test fails before m_cad is used.
    ''' </summary>
    Private Sub c_list_liv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_list_liv.DoubleClick
        'Attivo il livello
        If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count Then
            m_EventOff = True
            m_cad.Attiva(c_list_liv.SelectedIndex)
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Clicking the active-layer box only notifies the host through ISCadLivelloClick; it does not
    ''' change the cad.
    ''' </summary>
    Private Sub c_liv_attivo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_attivo.Click
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            SegnalaLivelloClick()
        End If
    End Sub

    ''' <summary>
    ''' Creates a layer with the first free name of the sequence Nuovo, Nuovo 1, Nuovo 2, and so on.
    ''' Example: if the cad already has Nuovo and Nuovo 1, the loop tests Nuovo 1 and then Nuovo 2,
    ''' and uses Nuovo 2.
    ''' </summary>
    Private Sub c_liv_nuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_liv_nuovo.Click
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub

            Dim liv_nome_base As String = "Nuovo"
            If m_cad.Contiene(liv_nome_base) Then
                Dim num As Integer = 1
                liv_nome_base = "Nuovo " & num.ToString
                While m_cad.Contiene(liv_nome_base)
                    num = num + 1
                    liv_nome_base = "Nuovo " & num.ToString
                End While
            End If

            m_EventOff = True
            ' The guard is raised before Crea so that a LivelloAggiunto event from the cad is
            ' ignored; the control refreshes explicitly instead.
            m_cad.Crea(liv_nome_base, True)
            ' Two refreshes are needed: the first adds the new layer to the list so IndiceDi's
            ' position exists there, and the second, after selecting it, loads that layer's flags
            ' into the panel, since SelectedIndexChanged is suppressed while the guard is up.
            CtrAggiorna()
            c_list_liv.SelectedIndex = m_cad.IndiceDi(liv_nome_base)
            CtrAggiorna()
            'Metto il focus sulla textbox apposita
            c_liv_nome.SelectAll()
            ' Focus moves to the name box with its text selected, so the user can type the real
            ' name and confirm it with Enter, handled in c_liv_nome_KeyPress.
            c_liv_nome.Focus()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected layer by its name, after checking again that it can be deleted; the
    ''' refresh then clamps the selection to the same position or to the last layer.
    ''' </summary>
    Private Sub c_liv_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_liv_eli.Click
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            ' The name is taken from the list item's ToString, so the name-based overloads of
            ' StatoEliminabileAttivo and Elimina are used here instead of the index-based ones.
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso m_cad.StatoEliminabileAttivo(c_list_liv.Items(c_list_liv.SelectedIndex).ToString) Then
                m_cad.Elimina(c_list_liv.Items(c_list_liv.SelectedIndex).ToString)
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Makes the selected list entry the cad's active layer, then refreshes so that c_liv_attivo
    ''' shows its name.
    ''' </summary>
    Private Sub c_liv_attiva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_liv_attiva.Click
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count Then
                m_cad.Attiva(c_list_liv.SelectedIndex)
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Only Enter commits a rename, and only when the typed text differs from the stored name;
    ''' other keys pass through unchanged. Handled suppresses the default processing of the Enter
    ''' character.
    ''' </summary>
    Private Sub c_liv_nome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_liv_nome.KeyPress
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            'Controllo se il tasto e' carriage return
            If e.KeyChar = Chr(13) Then
                e.Handled = True
                'Il tasto e' un carriage return
                If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso m_cad(c_list_liv.SelectedIndex) <> c_liv_nome.Text Then
                    'Passo i dati alla struttura
                    c_errp.SetError(c_liv_nome, "")
                    ' The error marker is cleared before the attempt. If the cad's name setter
                    ' throws, its message appears next to the name box, and the following refresh
                    ' writes the stored name back into the box while the error stays visible.
                    Try
                        m_cad(c_list_liv.SelectedIndex) = c_liv_nome.Text
                        ' The selection is reset to the index the cad reports for the new name, so
                        ' the renamed layer stays selected even if its position changed.
                        c_list_liv.SelectedIndex = m_cad.IndiceDi(c_liv_nome.Text)
                    Catch ex As Exception
                        c_errp.SetError(c_liv_nome, ex.Message)
                    End Try
                    ' The refresh runs after both success and failure, so the list and name box
                    ' always show what the cad actually stored.
                    CtrAggiorna()

                End If
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Leaving the name box without pressing Enter discards the typed text: the error is cleared
    ''' and the refresh rewrites the box from the cad.
    ''' </summary>
    Private Sub c_liv_nome_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_nome.Leave
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            c_errp.SetError(c_liv_nome, "")
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' All the flag checkbox handlers follow this pattern: write only when a valid row is selected
    ''' and the flag is not protected, then refresh so the checkbox and its SI/NO indicator show
    ''' what the cad actually holds.
    ''' </summary>
    Private Sub c_liv_visibile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_visibile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoVisibileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoVisibile(c_list_liv.SelectedIndex) = c_liv_visibile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Same write and refresh rule as the visibility handler, applied to the export flag of the
    ''' selected layer.
    ''' </summary>
    Private Sub c_liv_esportabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_esportabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoEsportabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoEsportabile(c_list_liv.SelectedIndex) = c_liv_esportabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_stampabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_stampabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoStampabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoStampabile(c_list_liv.SelectedIndex) = c_liv_stampabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the trap flag; the protection test repeats the one that already disabled
    ''' the checkbox during the refresh.
    ''' </summary>
    Private Sub c_liv_intrappolabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_intrappolabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoIntrappolabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoIntrappolabile(c_list_liv.SelectedIndex) = c_liv_intrappolabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_leggibile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_leggibile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoLeggibileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoLeggibile(c_list_liv.SelectedIndex) = c_liv_leggibile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_selezionabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_selezionabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoSelezionabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoSelezionabile(c_list_liv.SelectedIndex) = c_liv_selezionabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_misurabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_misurabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoMisurabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoMisurabile(c_list_liv.SelectedIndex) = c_liv_misurabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_aggiungibile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_aggiungibile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoAggiungibileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoAggiungibile(c_list_liv.SelectedIndex) = c_liv_aggiungibile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' After the write, the refresh also re-reads StatoEliminabileAttivo, which decides whether the
    ''' delete button is enabled.
    ''' </summary>
    Private Sub c_liv_eliminabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_eliminabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoEliminabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoEliminabile(c_list_liv.SelectedIndex) = c_liv_eliminabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_modificabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_modificabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoModificabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoModificabile(c_list_liv.SelectedIndex) = c_liv_modificabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub

    Private Sub c_liv_copiabile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_liv_copiabile.CheckedChanged
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            If c_list_liv.SelectedIndex >= 0 And c_list_liv.SelectedIndex < c_list_liv.Items.Count AndAlso Not m_cad.StatoCopiabileProtetto(c_list_liv.SelectedIndex) Then
                m_cad.StatoCopiabile(c_list_liv.SelectedIndex) = c_liv_copiabile.Checked
                CtrAggiorna()
            End If
            m_EventOff = False
        End If
    End Sub


    ''' <summary>
    ''' The cad event handlers refresh the control when layers change outside it; changes made by
    ''' this control arrive while m_EventOff is True and are skipped, because the originating
    ''' handler already refreshes.
    ''' </summary>
    Private Sub m_cad_LivelliResettati(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_cad.LivelliResettati
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' A layer added elsewhere changes the count, so the refresh rebuilds the list and keeps the
    ''' previous selection clamped.
    ''' </summary>
    Private Sub m_cad_LivelloAggiunto(ByVal sender As Object, ByVal e As ICadLivelli.LivelloAggiuntoEventArgs) Handles m_cad.LivelloAggiunto
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' After a removal elsewhere, a selection that pointed past the end moves to the last remaining
    ''' layer, or the panel is disabled when none are left.
    ''' </summary>
    Private Sub m_cad_LivelloEliminato(ByVal sender As Object, ByVal e As ICadLivelli.LivelloEliminatoEventArgs) Handles m_cad.LivelloEliminato
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub

    ''' <summary>
    ''' A swap keeps the count unchanged, so the refresh overwrites the items in place while the
    ''' selected index stays on the same position.
    ''' </summary>
    Private Sub m_cad_LivelliScambiati(ByVal sender As Object, ByVal e As ICadLivelli.LivelliScambiatiEventArgs) Handles m_cad.LivelliScambiati
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub


    ''' <summary>
    ''' A state change made elsewhere reloads the checkboxes and SI/NO indicators of the currently
    ''' selected layer.
    ''' </summary>
    Private Sub m_cad_StatoModificato(ByVal sender As Object, ByVal e As ICadLivelli.StatoModificatoEventArgs) Handles m_cad.StatoModificato
        If Not m_EventOff Then
            If m_cad Is Nothing Then Exit Sub
            m_EventOff = True
            CtrAggiorna()
            m_EventOff = False
        End If
    End Sub


#End Region

#Region "Eventi"

    'Segnala il livello mentre viene premuto
    Private Sub SegnalaLivelloClick()

        ' Reports the cad's active layer name and index at the moment of the click, whatever row
        ' is selected in the list.
        RaiseEvent ISCadLivelloClick(Me, New ISCadLivelloEventArgs(m_cad.LivAttNome, m_cad.LivAttIndice))
    End Sub

#End Region


End Class
