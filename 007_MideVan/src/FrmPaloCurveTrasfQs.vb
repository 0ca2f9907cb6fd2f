''' <summary>
''' A dialog that shows one transfer curve taken from an attached CurveTrasferimento in the c_ct
''' control. Two groups of option controls select the curve: the c_tp_ options pick the pile
''' execution mode, and the c_tt_ options pick CurvaNon, CurvaCoe or CurvaRoc. Data comes in through
''' the QsDatiCurve setter or a later QsAggiorna call, and both rebuild the display through
''' CtrAggiorna from the current check states. m_eventoff is set during construction and around
''' these programmatic refreshes so that the CheckedChanged handlers do not start nested refreshes.
''' The OK and Cancel buttons set DialogResult and close the form.
''' </summary>
Friend Class FrmPaloCurveTrasfQs

    ''' <summary>
    ''' Starts True so the handlers ignore the check changes CtrImposta makes inside the
    ''' constructor, and the constructor clears it when done.
    ''' </summary>
    Private m_eventoff As Boolean = True

    'dati
    Private m_ct As GeoPaloInsMetQs.CurveTrasferimento

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_ct = Nothing
        ' m_ct is still Nothing here, so this sets the default options and then leaves every
        ' control disabled with an empty curve.
        CtrImposta()
        '
        m_eventoff = False
    End Sub
    '
    '
    Public Property QsDatiCurve() As GeoPaloInsMetQs.CurveTrasferimento
        Set(ByVal value As GeoPaloInsMetQs.CurveTrasferimento)
            ' imposta ct
            m_ct = value

            ' imposta stampa da dati ct
            m_eventoff = True
            '
            CtrAggiorna()
            '
            m_eventoff = False
        End Set
        Get
            Return m_ct
        End Get
    End Property
    '
    Public Sub QsAggiorna()
        '
        m_eventoff = True
        '
        CtrAggiorna()
        '
        m_eventoff = False
    End Sub
    '
    Private Sub CtrImposta()
        'aggiorna stampe
        c_tp_in.Checked = True
        ' The defaults are Infisso mode with the CurvaNon curve.
        c_tt_nc.Checked = True
        '
        CtrAggiorna()
    End Sub
    '
    Private Sub CtrAggiorna()
        ' With no data, the curve is cleared and all options are disabled so the user cannot pick
        ' one, and the method returns early.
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
        ' abilita controlli
        c_ct.Enabled = True
        c_tp_in.Enabled = True
        c_tp_tr.Enabled = True
        c_tp_ec.Enabled = True
        c_tp_mi.Enabled = True
        c_tp_av.Enabled = True
        c_tt_nc.Enabled = True
        c_tt_co.Enabled = True
        c_tt_ro.Enabled = True
        '
        c_ct.CurDati = Nothing
        ' Infisso is the fallback if no c_tp_ option is checked. For example, with c_tp_mi and
        ' c_tt_co checked, the curve shown is m_ct.CurvaCoe(Micropalo).
        Dim palo As Geo.ModEsecPalo = Geo.ModEsecPalo.Infisso
        If c_tp_in.Checked Then
            palo = Geo.ModEsecPalo.Infisso
        ElseIf c_tp_tr.Checked Then
            palo = Geo.ModEsecPalo.Trivellato
        ElseIf c_tp_ec.Checked Then
            palo = Geo.ModEsecPalo.ElicaContinua
        ElseIf c_tp_mi.Checked Then
            palo = Geo.ModEsecPalo.Micropalo
        ElseIf c_tp_av.Checked Then
            palo = Geo.ModEsecPalo.Avvitato
        End If
        If c_tt_nc.Checked Then
            c_ct.CurDati = m_ct.CurvaNon(palo)
        ElseIf c_tt_co.Checked Then
            c_ct.CurDati = m_ct.CurvaCoe(palo)
        ElseIf c_tt_ro.Checked Then
            c_ct.CurDati = m_ct.CurvaRoc(palo)
        End If
    End Sub
    '
    Private Sub c_tp_in_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tp_in.CheckedChanged
        If m_eventoff Then Return
        ' The handler refreshes only when its own control turns checked, so the event fired when a
        ' control turns unchecked causes no refresh.
        If c_tp_in.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_tp_tr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tp_tr.CheckedChanged
        If m_eventoff Then Return
        If c_tp_tr.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_tp_ec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tp_ec.CheckedChanged
        If m_eventoff Then Return
        If c_tp_ec.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_tp_mi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tp_mi.CheckedChanged
        If m_eventoff Then Return
        If c_tp_mi.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tp_av_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_av.CheckedChanged
        If m_eventoff Then Return
        If c_tp_av.Checked Then
            CtrAggiorna()
        End If
    End Sub

    '
    Private Sub c_tt_nc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tt_nc.CheckedChanged
        If m_eventoff Then Return
        If c_tt_nc.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_tt_co_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tt_co.CheckedChanged
        If m_eventoff Then Return
        If c_tt_co.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_tt_ro_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tt_ro.CheckedChanged
        If m_eventoff Then Return
        If c_tt_ro.Checked Then
            CtrAggiorna()
        End If
    End Sub
    '
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ' The click is ignored while m_eventoff is set, which is only during construction or a
        ' refresh.
        If m_eventoff Then Return
        ' esce
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    '
    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        ' Cancel sets DialogResult to Cancel, which tells the caller to discard the dialog.
        If m_eventoff Then Return
        ' esce
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '

End Class
