''' <summary>
''' Gestione delle curve di trasferimento per le verifiche automatiche dei pali.
''' </summary>
Friend Class FrmPaloCurveTrasfRa
    'Variabili locali
    Private m_eventoff As Boolean = True
    'Dati della forma
    Private m_ct As GeoPaloInsMetRa.CurveTrasferimento

    'Creazione della forma
    Public Sub New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        'Nessun dato iniziale
        m_ct = Nothing
        'Imposta valori box
        CtrImposta()
        ' The flag stays True through CtrImposta so that checking the default selectors does not
        ' fire the CheckedChanged handlers into CtrAggiorna again; from here on, user clicks are
        ' handled.
        m_eventoff = False
    End Sub
    'Proprietà dati
    Public Property RaDatiCurve() As GeoPaloInsMetRa.CurveTrasferimento
        'Curve di trasferimento
        Get
            Return m_ct
        End Get
        Set(ByVal value As GeoPaloInsMetRa.CurveTrasferimento)
            ' The form shows whatever object is assigned; assigning Nothing leaves every selector
            ' and the curve control disabled, as CtrAggiorna returns early in that case.
            m_ct = value
            'Aggiorna gui
            m_eventoff = True
            ' Events are suppressed around the refresh so the handlers cannot start a second,
            ' nested CtrAggiorna.
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    'Aggiornamento della interfaccia 
    Public Sub RaAggiorna()
        'Aggiorna gui
        m_eventoff = True
        ' Lets the caller redraw the current curve after changing the data inside the object it
        ' already assigned, without assigning it again.
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Chooses one pile type and one curve family as defaults, so CtrAggiorna always finds a
    ''' checked item in each group until the user changes them.
    ''' </summary>
    Private Sub CtrImposta()
        'Imposta pulsanti
        c_tp_in.Checked = True
        c_tt_nc.Checked = True
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Builds the displayed curve from two independent choices, pile type and curve family; for
    ''' example, with c_tp_tr and c_tt_co checked, it shows
    ''' m_ct.CurvaCoe(Geo.ModEsecPalo.Trivellato).
    ''' </summary>
    Private Sub CtrAggiorna()
        'Nessun modello: disabilita i pulsanti
        If m_ct Is Nothing Then
            c_ct.CurDati = Nothing
            c_ct.Enabled = False
            c_tp_in.Enabled = False
            c_tp_tr.Enabled = False
            c_tp_ec.Enabled = False
            c_tp_mi.Enabled = False
            c_tp_av.Enabled = False
            c_tt_nc.Enabled = False
            c_tt_co.Enabled = False
            c_tt_ro.Enabled = False
            Return
        End If
        'Abilita i pulsanti
        c_ct.Enabled = True
        c_tp_in.Enabled = True
        c_tp_tr.Enabled = True
        c_tp_ec.Enabled = True
        c_tp_mi.Enabled = True
        c_tp_av.Enabled = True
        c_tt_nc.Enabled = True
        c_tt_co.Enabled = True
        c_tt_ro.Enabled = True
        'Imposta per aggiornare la curva
        c_ct.CurDati = Nothing
        'determina il tipo di palo
        Dim tm As Geo.ModEsecPalo = Geo.ModEsecPalo.Infisso
        ' If no type selector is checked, tm keeps the Infisso value set when it was declared.
        If c_tp_in.Checked Then
            tm = Geo.ModEsecPalo.Infisso
        ElseIf c_tp_tr.Checked Then
            tm = Geo.ModEsecPalo.Trivellato
        ElseIf c_tp_ec.Checked Then
            tm = Geo.ModEsecPalo.ElicaContinua
        ElseIf c_tp_mi.Checked Then
            tm = Geo.ModEsecPalo.Micropalo
        ElseIf c_tp_av.Checked Then
            tm = Geo.ModEsecPalo.Avvitato
        End If
        'Imposta la nuova curva 
        If c_tt_nc.Checked Then
            c_ct.CurDati = m_ct.CurvaNon(tm)
        ElseIf c_tt_co.Checked Then
            c_ct.CurDati = m_ct.CurvaCoe(tm)
        ElseIf c_tt_ro.Checked Then
            c_ct.CurDati = m_ct.CurvaRoc(tm)
        End If

    End Sub

    Private Sub c_tp_in_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp_in.CheckedChanged
        ' Each handler refreshes only when its own control becomes checked, so the event raised
        ' when a control is unchecked does not cause an extra refresh.
        If m_eventoff Then Return
        If c_tp_in.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tp_tr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp_tr.CheckedChanged
        If m_eventoff Then Return
        If c_tp_tr.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tp_ec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp_ec.CheckedChanged
        If m_eventoff Then Return
        If c_tp_ec.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tp_mi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp_mi.CheckedChanged
        If m_eventoff Then Return
        If c_tp_mi.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tp_av_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp_av.CheckedChanged
        If m_eventoff Then Return
        If c_tp_av.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tt_nc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tt_nc.CheckedChanged
        If m_eventoff Then Return
        If c_tt_nc.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tt_co_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tt_co.CheckedChanged
        If m_eventoff Then Return
        If c_tt_co.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_tt_ro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tt_ro.CheckedChanged
        If m_eventoff Then Return
        If c_tt_ro.Checked Then CtrAggiorna()
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ' After construction m_eventoff is False except during a refresh, so this guard only
        ' blocks a click that arrives while the form is being updated.
        If m_eventoff Then Return
        ' Sets the result read by the code that opened the form as a dialog before closing it; the
        ' cancel button below does the same with Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Return
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
