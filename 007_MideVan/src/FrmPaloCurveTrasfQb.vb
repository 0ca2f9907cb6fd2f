''' <summary>
''' A dialog that shows one curve taken from a GeoPaloInsMetQb.CurveTrasferimento object. Five check
''' controls choose a Geo.ModEsecPalo value, and three more choose whether CurvaNon, CurvaCoe or
''' CurvaRoc supplies the curve. CtrAggiorna turns these choices into the data passed to c_ct. The
''' m_eventoff flag is shared by all handlers and mutes them while code itself changes the controls.
''' The caller assigns QbDatiCurve, or calls QbAggiorna after changing that object, and reads
''' DialogResult once OK or cancel closes the form.
''' </summary>
Friend Class FrmPaloCurveTrasfQb
    ''' <summary>
    ''' Starts True so that CheckedChanged events raised while the constructor sets up the controls
    ''' are ignored until construction finishes.
    ''' </summary>
    Private m_eventoff As Boolean = True
    Private m_ct As GeoPaloInsMetQb.CurveTrasferimento

#Region "Costruzione"
    Public Sub New()
        InitializeComponent()
        m_ct = Nothing
        ' Runs while events are still muted; m_ct is Nothing here, so every selector starts
        ' disabled until data is assigned.
        CtrImposta()
        m_eventoff = False
    End Sub
#End Region

#Region "Attributi"
    ''' <summary>
    ''' Dati delle curve di trasferimento.
    ''' Se vale nothing non esistono curve associate
    ''' </summary>
    Property QbDatiCurve As GeoPaloInsMetQb.CurveTrasferimento
        Get
            Return m_ct
        End Get
        Set(value As GeoPaloInsMetQb.CurveTrasferimento)
            m_ct = value
            ' Events are muted during the refresh, so enabling controls and replacing the shown
            ' curve cannot re-enter CtrAggiorna through the handlers.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

#Region "Services"
    ''' <summary>
    ''' Redraws from the same m_ct, for when its contents changed but the reference did not.
    ''' </summary>
    Public Sub QbAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

#End Region

#Region "Controlli"

    Private Sub CtrImposta()
        c_tp_in.Checked = True
        c_tt_nc.Checked = True
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        ' With no data, the curve display is cleared and every selector is disabled, while their
        ' checked states are kept for later.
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
        Else
            c_ct.Enabled = True
            c_tp_in.Enabled = True
            c_tp_tr.Enabled = True
            c_tp_ec.Enabled = True
            c_tp_mi.Enabled = True
            c_tp_av.Enabled = True
            c_tt_nc.Enabled = True
            c_tt_co.Enabled = True
            c_tt_ro.Enabled = True
            'imposta
            c_ct.CurDati = Nothing
            ' Infisso is the fallback when none of the five c_tp_ controls is checked.
            Dim tp As Geo.ModEsecPalo = Geo.ModEsecPalo.Infisso
            If c_tp_in.Checked Then
                tp = Geo.ModEsecPalo.Infisso
            ElseIf c_tp_tr.Checked Then
                tp = Geo.ModEsecPalo.Trivellato
            ElseIf c_tp_ec.Checked Then
                tp = Geo.ModEsecPalo.ElicaContinua
            ElseIf c_tp_mi.Checked Then
                tp = Geo.ModEsecPalo.Micropalo
            ElseIf c_tp_av.Checked Then
                tp = Geo.ModEsecPalo.Avvitato
            End If

            ' For example, with c_tp_tr and c_tt_co checked, the display receives
            ' m_ct.CurvaCoe(Trivellato).
            If c_tt_nc.Checked Then
                c_ct.CurDati = m_ct.CurvaNon(tp)
            ElseIf c_tt_co.Checked Then
                c_ct.CurDati = m_ct.CurvaCoe(tp)
            ElseIf c_tt_ro.Checked Then
                c_ct.CurDati = m_ct.CurvaRoc(tp)
            End If


        End If

    End Sub

    Private Sub c_tp_in_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_in.CheckedChanged
        ' Only a change to checked refreshes the display; a control being unchecked is ignored.
        If m_eventoff Then Exit Sub
        If c_tp_in.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tp_tr_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_tr.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tp_tr.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tp_ec_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_ec.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tp_ec.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tp_mi_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_mi.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tp_mi.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tp_av_CheckedChanged(sender As Object, e As EventArgs) Handles c_tp_av.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tp_av.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tt_nc_CheckedChanged(sender As Object, e As EventArgs) Handles c_tt_nc.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tt_nc.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tt_co_CheckedChanged(sender As Object, e As EventArgs) Handles c_tt_co.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tt_co.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_tt_ro_CheckedChanged(sender As Object, e As EventArgs) Handles c_tt_ro.CheckedChanged
        If m_eventoff Then Exit Sub
        If c_tt_ro.Checked Then
            CtrAggiorna()
        End If
    End Sub

    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click
        ' Sets DialogResult before closing so the caller can tell OK from cancel.
        If m_eventoff Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_ann_Click(sender As Object, e As EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


#End Region


End Class
