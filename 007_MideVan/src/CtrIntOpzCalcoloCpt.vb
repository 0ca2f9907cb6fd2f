''' <summary>
''' intezioni x  le impostazioni e le opzioni di CPT
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntOpzCalcoloCpt
    ''' <summary>
    ''' While True, the SelectedIndexChanged handlers return at once, so selections set from code
    ''' never write back into m_oc or raise ISDatoCambiato; it is raised around every CtrAggiorna
    ''' call.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The options object is edited in place: the handlers change its fields, and the property
    ''' hands the same instance back to the caller.
    ''' </summary>
    Private m_oc As GeoInterpretazione.OpzCalcoloCpt

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        m_oc = New GeoInterpretazione.OpzCalcoloCpt

        CtrImposta()

        m_eventoff = False
    End Sub

    Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' opzioni per la correzione
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CptOpzioni() As GeoInterpretazione.OpzCalcoloCpt
        Get
            Return m_oc
        End Get
        Set(ByVal value As GeoInterpretazione.OpzCalcoloCpt)
            m_oc = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False

        End Set
    End Property


    ''' <summary>
    ''' The order of the items fixes the index mapping used by CtrAggiorna and the handlers; index 0
    ''' always means no value, so adding or moving an item requires changing both Select Case
    ''' blocks.
    ''' </summary>
    Private Sub CtrImposta()
        c_ui.BeginUpdate()
        c_ui.Items.Clear()
        c_ui.Items.Add("Non indicato")
        c_ui.Items.Add("U1 (vertice punta)")
        c_ui.Items.Add("U2 (base cono)")
        c_ui.Items.Add("U3 (dietro manicotto)")
        c_ui.EndUpdate()

        c_qcqt.BeginUpdate()
        c_qcqt.Items.Clear()
        c_qcqt.Items.Add("Nessuno")
        c_qcqt.Items.Add("Da u2 e Rapporto Aree punta") ' / (1 - R)
        c_qcqt.EndUpdate()

        c_fsft.BeginUpdate()
        c_fsft.Items.Clear()
        c_fsft.Items.Add("Nessuno")
        c_fsft.Items.Add("Da u2 u3 e aree manicotto") ' nel caso u3 fisso; altrimenti si assume fs=fs^ (u3=u2)
        c_fsft.EndUpdate()

        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        ' Any position not listed, including Indefinito, shows as index 0 "Non indicato"; for
        ' example, U3 selects index 3.
        Select Case m_oc.CptuPosizioneU
            Case Geo.CptuPressione.U1
                c_ui.SelectedIndex = 1
            Case Geo.CptuPressione.U2
                c_ui.SelectedIndex = 2
            Case Geo.CptuPressione.U3
                c_ui.SelectedIndex = 3
            Case Else
                c_ui.SelectedIndex = 0
        End Select

        ' Only U2RapportoAree has its own item; every other method is shown as "Nessuno".
        Dim curMet As Geo.CptuCorrezioneQc = m_oc.MetCorrezioneQc
        Select Case curMet
            Case Geo.CptuCorrezioneQc.U2RapportoAree
                c_qcqt.SelectedIndex = 1
            Case Else
                c_qcqt.SelectedIndex = 0
        End Select

        Dim curMetFs As Geo.CptuCorrezioneFs = m_oc.MetCorrezioneFs
        Select Case curMetFs
            Case Geo.CptuCorrezioneFs.U2U3Aree
                c_fsft.SelectedIndex = 1
            Case Else
                c_fsft.SelectedIndex = 0
        End Select
    End Sub

    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, System.EventArgs.Empty)
    End Sub

    Private Sub c_ui_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ui.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' Index 0, and -1 when nothing is selected, both store Indefinito.
        Select Case c_ui.SelectedIndex
            Case 1
                m_oc.CptuPosizioneU = Geo.CptuPressione.U1
            Case 2
                m_oc.CptuPosizioneU = Geo.CptuPressione.U2
            Case 3
                m_oc.CptuPosizioneU = Geo.CptuPressione.U3
            Case Else
                m_oc.CptuPosizioneU = Geo.CptuPressione.Indefinito
        End Select

        ' Re-reading m_oc brings the list into line with the stored value; suppression stops this
        ' from re-entering the handler. For example, choosing index 2 stores U2, and CtrAggiorna
        ' sets index 2 again.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

        ' No old and new values are compared here, so the event is raised on every user selection.
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_qcqt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_qcqt.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' Any index other than 1 stores Nessuno, so the list and m_oc can only hold these two
        ' methods.
        Select Case c_qcqt.SelectedIndex
            Case 1
                m_oc.MetCorrezioneQc = Geo.CptuCorrezioneQc.U2RapportoAree
            Case Else
                m_oc.MetCorrezioneQc = Geo.CptuCorrezioneQc.Nessuno
        End Select

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_fsft_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fsft.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' The same mapping as for qc applies: index 1 means U2U3Aree, and any other index means
        ' Nessuno.
        Select Case c_fsft.SelectedIndex
            Case 1
                m_oc.MetCorrezioneFs = Geo.CptuCorrezioneFs.U2U3Aree
            Case Else
                m_oc.MetCorrezioneFs = Geo.CptuCorrezioneFs.Nessuno
        End Select

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub
End Class
