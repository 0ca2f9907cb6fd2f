' Lets the user edit the instrument data held in a GeoDatiStrumentoDp object, using one combo box
' for the EN ISO 22-476-2 type and nine numeric inputs, and raises ISDatoCambiato when the user
' changes a stored value. Data comes in through SptDatiStrumento, whose setter calls CtrAggiorna
' to copy every field into the inputs. Data goes back out through the per-input handlers, which
' each write one field and then call SegnalaDatoCambiato. The shared flag m_eventoff is kept True
' while the control fills its own inputs, so the handlers ignore those programmatic changes and
' nothing is written back or signalled. The object is held by reference, so edits go straight into
' the instance the caller assigned.
Imports System.ComponentModel

''' <summary>
''' Makes ISDatoCambiato the event the Windows Forms designer wires up when the control is
''' double-clicked.
''' </summary>
<Global.System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrDatiStrumentoDp

#Region " Gestione eventi "
    ''' <summary>
    ''' Raised after the user changes a value in the bound object; never raised while the control is
    ''' filling its inputs from that object.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

    ''' <summary>
    ''' While True, every input handler returns at once. It starts True so the setup in the
    ''' constructor does not write the initial display back into m_ds, and each programmatic refresh
    ''' sets it True before CtrAggiorna and False after.
    ''' </summary>
    Private m_eventoff As Boolean = True

#Region " Gestione proprieta' "
    Private m_ds As GeoDatiStrumentoDp
    ''' <summary>
    ''' Hidden from the Properties window and from designer serialization, so the object is only
    ''' assigned at run time.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SptDatiStrumento() As GeoDatiStrumentoDp
        Get
            Return m_ds
        End Get
        Set(ByVal value As GeoDatiStrumentoDp)
            ' Assigning Nothing is allowed: CtrAggiorna then disables every input, and all
            ' handlers stop at their null check.
            m_ds = value
            ' Events are suppressed during the refresh so that loading a new object neither
            ' modifies it nor raises ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Starts with a fresh GeoDatiStrumentoDp so the inputs are enabled and filled even before a
    ''' caller assigns SptDatiStrumento.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().
        m_ds = New GeoDatiStrumentoDp()
        CtrImposta()
        ' Handlers are switched on only after CtrImposta has filled the combo and configured every
        ' numeric input.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' One-time setup run from the constructor. It ends with CtrAggiorna, which needs the combo
    ''' items to exist before it sets SelectedIndex.
    ''' </summary>
    Private Sub CtrImposta()
        c_tp.BeginUpdate()
        c_tp.Items.Clear()
        ' Item order is an index contract: position 0 means undefined, and positions 1 to 5 match
        ' the Select Case blocks in CtrAggiorna and c_tp_SelectedIndexChanged, so adding or moving
        ' an item means changing both.
        c_tp.Items.Add("Non precisato")
        c_tp.Items.Add("EN ISO 22-476-2:2003 DPL")
        c_tp.Items.Add("EN ISO 22-476-2:2003 DPM")
        c_tp.Items.Add("EN ISO 22-476-2:2003 DPH")
        c_tp.Items.Add("EN ISO 22-476-2:2003 DPSH A")
        c_tp.Items.Add("EN ISO 22-476-2:2003 DPSH B")
        c_tp.EndUpdate()

        ' Each numeric input is given a dimension and decimal-based rounding: c_mm, c_mt and c_ma
        ' use Forza; c_hc, c_dp, c_da and c_pp use Lunghezza; c_ap uses Superficie.
        c_mm.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1.0)
        c_mm.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_hc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0)
        c_hc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_mt.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1.0)
        c_mt.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_dp.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0)
        c_dp.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_ap.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Superficie, UMis.TipoDimensione.Diretta, 1.0)
        c_ap.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_ma.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1.0)
        c_ma.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_da.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0)
        c_da.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        c_pp.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0)
        c_pp.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        ' c_er carries no dimension, and its Changing handler limits it to values above 0 and up
        ' to 100.
        c_er.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        c_er.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Copies every field of m_ds into the inputs, or disables them all when m_ds is Nothing.
    ''' Callers must set m_eventoff first, since each assignment here can fire the input handlers.
    ''' </summary>
    Private Sub CtrAggiorna()

        If m_ds Is Nothing Then
            c_tp.Enabled = False
            c_mm.Enabled = False
            c_hc.Enabled = False
            c_mt.Enabled = False
            c_dp.Enabled = False
            c_ap.Enabled = False
            c_ma.Enabled = False
            c_da.Enabled = False
            c_pp.Enabled = False
            c_er.Enabled = False
            Return
        End If

        c_tp.Enabled = True
        c_mm.Enabled = True
        c_hc.Enabled = True
        c_mt.Enabled = True
        c_dp.Enabled = True
        c_ap.Enabled = True
        c_ma.Enabled = True
        c_da.Enabled = True
        c_pp.Enabled = True
        c_er.Enabled = True

        ' Maps the enumeration to combo positions, and any value not listed, such as Indefinito,
        ' shows item 0. Example: DPSH_A selects index 4.
        Select Case m_ds.TipoStrumento
            Case Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPL : c_tp.SelectedIndex = 1
            Case Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPM : c_tp.SelectedIndex = 2
            Case Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPH : c_tp.SelectedIndex = 3
            Case Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPSH_A : c_tp.SelectedIndex = 4
            Case Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPSH_B : c_tp.SelectedIndex = 5
            Case Else : c_tp.SelectedIndex = 0
        End Select

        ' Stored values are not checked here, and the Changing handlers skip their checks while
        ' m_eventoff is True, so a stored zero still reaches the input.
        c_mm.NumValore = m_ds.MassaMaglio
        c_hc.NumValore = m_ds.CadutaMaglio
        c_mt.NumValore = m_ds.MassaTesta
        c_dp.NumValore = m_ds.DiametroPunta
        c_ap.NumValore = m_ds.AreaPunta
        c_ma.NumValore = m_ds.MassaAste
        c_da.NumValore = m_ds.DiametroAste
        c_pp.NumValore = m_ds.Penetrazione
        c_er.NumValore = m_ds.Rendimento

    End Sub

    ''' <summary>
    ''' Raises ISDatoCambiato by walking the invocation list of the backing delegate that Visual
    ''' Basic generates for the event, calling each handler in order with this control as sender. An
    ''' exception in one handler stops the remaining ones.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Return
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

#Region " Eventi controlli utente "
    ''' <summary>
    ''' Turns the selected index back into the enumeration, the inverse of the mapping in
    ''' CtrAggiorna. Index 0, or no selection (-1), stores Indefinito.
    ''' </summary>
    Private Sub c_tp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tp.SelectedIndexChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return

        Select Case c_tp.SelectedIndex
            Case 1 : m_ds.TipoStrumento = Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPL
            Case 2 : m_ds.TipoStrumento = Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPM
            Case 3 : m_ds.TipoStrumento = Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPH
            Case 4 : m_ds.TipoStrumento = Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPSH_A
            Case 5 : m_ds.TipoStrumento = Geo.DpTipoStrumento.EN_ISO_22476_2_2003_DPSH_B
            Case Else : m_ds.TipoStrumento = Geo.DpTipoStrumento.Indefinito
        End Select

        ' Redisplays the whole object with handlers off, so the inputs reflect m_ds after the type
        ' is stored.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

        ' Unlike the numeric handlers, this raises the event without comparing the old and new
        ' type.
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Refuses zero or negative values by clearing ConsentiModifica. The same rule is repeated for
    ''' every numeric input except c_er.
    ''' </summary>
    Private Sub c_mm_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_mm.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_mm_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mm.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        ' Writes and signals only when the value really differs, so re-entering the same number
        ' raises no event. Each following Changed handler uses this pattern for its own field.
        If Not m_ds.MassaMaglio = c_mm.NumValore Then
            m_ds.MassaMaglio = c_mm.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_hc.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_hc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hc.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.CadutaMaglio = c_hc.NumValore Then
            m_ds.CadutaMaglio = c_hc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_mt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_mt.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_mt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_mt.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.MassaTesta = c_mt.NumValore Then
            m_ds.MassaTesta = c_mt.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_dp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_dp.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_dp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_dp.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.DiametroPunta = c_dp.NumValore Then
            m_ds.DiametroPunta = c_dp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ap_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ap.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_ap_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ap.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.AreaPunta = c_ap.NumValore Then
            m_ds.AreaPunta = c_ap.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ma_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ma.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_ma_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ma.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.MassaAste = c_ma.NumValore Then
            m_ds.MassaAste = c_ma.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_da_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_da.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_da_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_da.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.DiametroAste = c_da.NumValore Then
            m_ds.DiametroAste = c_da.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_pp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pp.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_pp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pp.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        If Not m_ds.Penetrazione = c_pp.NumValore Then
            m_ds.Penetrazione = c_pp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_er_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_er.ISNumTextChanging
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        ' Accepts values greater than 0 and at most 100: 100 passes, while 0 or 100.5 is refused.
        If e.ValoreNuovo <= 0 OrElse e.ValoreNuovo > 100 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_er_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_er.ISNumTextChanged
        If m_eventoff Then Return
        If m_ds Is Nothing Then Return
        ' Same compare-then-write pattern, storing the value in Rendimento and signalling only on
        ' a real change.
        If Not m_ds.Rendimento = c_er.NumValore Then
            m_ds.Rendimento = c_er.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
#End Region

End Class
