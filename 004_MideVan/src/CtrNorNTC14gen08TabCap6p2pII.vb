' A user control that shows two columns (M1 and M2) of five numeric factors each from a
' NorNTC14gen08.TabellaCap6p2pII table in ten CtrNumero fields, and writes user edits back into
' that table. CtrAggiorna copies the table's values and its SolaLettura flag into the fields. The
' m_eventoff flag, shared by every handler, keeps those programmatic writes from being treated as
' user edits. Each field has a pair of handlers: the Changing one vetoes a non-positive value or
' any edit of a read-only table, and the Changed one stores the value and raises ISDatoCambiato
' only when it differs from the stored one. Code that changes the table elsewhere must call
' TabAggiorna or reassign TabDati so the fields are refreshed.
Imports System.ComponentModel
Imports NorNTC14gen08

''' <summary>
''' DefaultEvent makes ISDatoCambiato the event the designer wires when the control is
''' double-clicked on a form.
''' </summary>
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p2pII
    ''' <summary>
    ''' True while the control writes into its own fields, and every handler below returns at once
    ''' while it is set. It starts True so that field events fired during InitializeComponent and
    ''' the first CtrAggiorna are ignored.
    ''' </summary>
    Dim m_eventoff As Boolean = True
    ''' <summary>
    ''' The table being edited. The first factor of each column goes through its default indexer,
    ''' and the others go through GammaCoe, GammaSu, GammaQu and GammaGt, each indexed by column.
    ''' </summary>
    Dim m_tab As NorNTC14gen08.TabellaCap6p2pII

    ''' <summary>
    ''' Raised after a user edit has been stored in the table; the refreshes done by the
    ''' constructor, TabDati and TabAggiorna never raise it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New()


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' The table must exist before CtrImposta runs, because CtrAggiorna reads from it.
        m_tab = New NorNTC14gen08.TabellaCap6p2pII(False)

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        CtrImposta()
        ' From here on, field changes are handled as user input by the handlers.
        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Hidden from the property grid and not serialized into designer code, so the table is only
    ''' set by code at run time.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p2pII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p2pII)
            ' The new table is shown with events suppressed, so assigning it neither raises
            ' ISDatoCambiato nor writes field values back into it.
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the fields from the current table without raising ISDatoCambiato; call it after
    ''' the table has been changed through other code.
    ''' </summary>
    Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Read-only state is set on every field before any value is loaded. Every caller sets
    ''' m_eventoff to True first (the constructor through its initial value), so the Changing
    ''' handlers veto nothing here, and a zero or negative stored value is still loaded.
    ''' </summary>
    Private Sub CtrAggiorna()

        c_m1_gfi.NumReadOnly = m_tab.SolaLettura
        c_m1_gcoe.NumReadOnly = m_tab.SolaLettura
        c_m1_gsu.NumReadOnly = m_tab.SolaLettura
        c_m1_gqu.NumReadOnly = m_tab.SolaLettura
        c_m1_ggt.NumReadOnly = m_tab.SolaLettura

        c_m2_gfi.NumReadOnly = m_tab.SolaLettura
        c_m2_gcoe.NumReadOnly = m_tab.SolaLettura
        c_m2_gsu.NumReadOnly = m_tab.SolaLettura
        c_m2_gqu.NumReadOnly = m_tab.SolaLettura
        c_m2_ggt.NumReadOnly = m_tab.SolaLettura

        ' Column M1 fills the c_m1 fields and M2 fills the c_m2 fields; the gfi field uses the
        ' table's default indexer rather than a named property.
        c_m1_gfi.NumValore = m_tab(NorNTC14gen08.ColonnaMateriale.M1)
        c_m1_gcoe.NumValore = m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        c_m1_gsu.NumValore = m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        c_m1_gqu.NumValore = m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        c_m1_ggt.NumValore = m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)

        c_m2_gfi.NumValore = m_tab(NorNTC14gen08.ColonnaMateriale.M2)
        c_m2_gcoe.NumValore = m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
        c_m2_gsu.NumValore = m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
        c_m2_gqu.NumValore = m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M2)
        c_m2_ggt.NumValore = m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
    End Sub

    ''' <summary>
    ''' ISDatoCambiatoEvent is the hidden delegate field that VB generates for the event, and it is
    ''' Nothing when no handler is attached. Each handler in the invocation list is called in turn
    ''' with this control as sender, so an exception in one skips the ones after it.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each a As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            a.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Both checks only ever set ConsentiModifica to False, never back to True. Either condition
    ''' alone rejects the edit: any value on a read-only table, or a value such as 0 or -1.5.
    ''' </summary>
    Private Sub c_m1_gfi_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gfi.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' The equality check skips both the write and the event when the field already matches the
    ''' table, e.g. 1.25 retyped over a stored 1.25.
    ''' </summary>
    Private Sub c_m1_gfi_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m1_gfi.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gfi.NumValore Then Exit Sub
        m_tab(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gfi.NumValore
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same veto rules as the other fields: a read-only table, or a value not above zero.
    ''' </summary>
    Private Sub c_m1_gcoe_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gcoe.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Writes GammaCoe of column M1 and notifies only on a real change.
    ''' </summary>
    Private Sub c_m1_gcoe_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m1_gcoe.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gcoe.NumValore Then Exit Sub
        m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gcoe.NumValore
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same veto rules, applied to the GammaSu field of M1.
    ''' </summary>
    Private Sub c_m1_gsu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gsu.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaSu for M1; the SolaLettura check repeats here because this handler does not
    ''' depend on the veto having run.
    ''' </summary>
    Private Sub c_m1_gsu_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m1_gsu.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gsu.NumValore Then Exit Sub
        m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gsu.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m1_gqu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gqu.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaQu for M1 only when it differs from the table value.
    ''' </summary>
    Private Sub c_m1_gqu_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m1_gqu.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gqu.NumValore Then Exit Sub
        m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_gqu.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m1_ggt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_ggt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaGt for M1 only when it differs from the table value.
    ''' </summary>
    Private Sub c_m1_ggt_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m1_ggt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_ggt.NumValore Then Exit Sub
        m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M1) = c_m1_ggt.NumValore
        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' The M2 handlers repeat the M1 rules against the table's second column.
    ''' </summary>
    Private Sub c_m2_gfi_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gfi.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Uses the default indexer for column M2, like the M1 gfi handler.
    ''' </summary>
    Private Sub c_m2_gfi_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m2_gfi.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gfi.NumValore Then Exit Sub
        m_tab(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gfi.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m2_gcoe_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gcoe.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaCoe for M2 only when it differs from the table value.
    ''' </summary>
    Private Sub c_m2_gcoe_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m2_gcoe.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gcoe.NumValore Then Exit Sub
        m_tab.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gcoe.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m2_gsu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gsu.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_m2_gsu_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m2_gsu.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gsu.NumValore Then Exit Sub
        m_tab.GammaSu(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gsu.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m2_gqu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gqu.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Stores GammaQu for M2 only when it differs from the table value.
    ''' </summary>
    Private Sub c_m2_gqu_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m2_gqu.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gqu.NumValore Then Exit Sub
        m_tab.GammaQu(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_gqu.NumValore
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_m2_ggt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_ggt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Last field: same pattern, writing GammaGt of column M2 before raising ISDatoCambiato.
    ''' </summary>
    Private Sub c_m2_ggt_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m2_ggt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_ggt.NumValore Then Exit Sub
        m_tab.GammaGt(NorNTC14gen08.ColonnaMateriale.M2) = c_m2_ggt.NumValore
        SegnalaDatoCambiato()
    End Sub
End Class
