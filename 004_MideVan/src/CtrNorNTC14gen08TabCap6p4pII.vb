' A user control that shows and edits 36 numeric coefficients held in a
' NorNTC14gen08.TabellaCap6p4pII instance. They are laid out as three columns (R1, R2, R3), each
' with twelve CtrNumero fields in three blocks of four. Data goes from the table to the screen
' through CtrAggiorna, which is called from the constructor, the TabDati setter and TabAggiorna,
' and each of those callers raises m_eventoff first so the resulting field events are ignored.
' Data goes from the screen back to the table through a pair of handlers per field. The Changing
' handler vetoes edits on a read-only table and any value that is not positive. The Changed
' handler stores an accepted value and fires ISDatoCambiato only when the stored value actually
' differs.
Option Explicit On
Option Strict On

''' <summary>
''' DefaultEvent makes ISDatoCambiato the event the Windows Forms designer wires up when the control
''' is double-clicked on a form, so hosts get the data-changed notification by default.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p4pII
    ''' <summary>
    ''' Raised only from SegnalaDatoCambiato, after a user edit has been written into the table. It
    ''' is never raised while the control loads values from the table, so subscribers see real edits
    ''' and not echoes of a refresh.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    'variabili locali
    Dim m_eventoff As Boolean               'usata per disabilitare la gestione eventi quando sto facendo io degli aggiornamenti

    ''' <summary>
    ''' The table being edited, created in the constructor and replaceable through TabDati.
    ''' CtrAggiorna and every handler read it without a Nothing check, so it must hold an instance
    ''' whenever m_eventoff is False.
    ''' </summary>
    Dim m_tab As NorNTC14gen08.TabellaCap6p4pII         'istanza dell'oggetto
    ''' <summary>
    ''' Istanza della classe NorNTC14gen08.TabellaCap6p4pII
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pII
        Get
            ' Nothing watches the table itself, so changes made to it from outside reach the
            ' fields only after TabAggiorna is called or the property is assigned again.
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pII)
            ' Assigning replaces the table wholesale. The value must not be Nothing, because
            ' CtrAggiorna immediately reads SolaLettura and every coefficient from it.
            m_tab = value

            'aggiorno lo strumento
            m_eventoff = True
            ' With m_eventoff set, the NumValore assignments inside CtrAggiorna cannot bounce back
            ' into the Changed handlers and rewrite the table or raise ISDatoCambiato for a load
            ' the user did not make.
            CtrAggiorna()
            ' User edits are handled again only after all 36 fields hold the new table's values
            ' and read-only state.
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' costruttore del controllo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        'questa chiamata è richiesta dalla finestra di progettazione.
        m_eventoff = True

        InitializeComponent()

        'istanzio l'oggetto
        m_tab = New NorNTC14gen08.TabellaCap6p4pII(False)

        'il primo dato che do' alla classe diventa il dato numerico 
        CtrImposta()

        'ora va a regime e consente gli eventi
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Refreshes every field from the current table without replacing it, for callers that changed
    ''' its values or its SolaLettura flag in place. It uses the same m_eventoff guard as the
    ''' TabDati setter, so no ISDatoCambiato is raised.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        ' Both the read-only state and the values are reloaded, so a table switched to SolaLettura
        ' becomes locked on screen by this call alone.
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' The initial fill used by the constructor. It only delegates to CtrAggiorna, so the first
    ''' display and later refreshes follow the same path.
    ''' </summary>
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Copies the table onto the screen: first the read-only state of all 36 fields from
    ''' SolaLettura, then the values block by block for columns R1, R2 and R3. It writes only to
    ''' controls, never to the table, and relies on its caller having set m_eventoff.
    ''' </summary>
    Private Sub CtrAggiorna()
        ' Every field takes its lock from the same flag, so after each refresh the grid is either
        ' entirely editable or entirely read-only. These twelve lines cover column R1, all three
        ' blocks.
        c_r1_gbci.NumReadOnly = m_tab.SolaLettura
        c_r1_gsci.NumReadOnly = m_tab.SolaLettura
        c_r1_gsti.NumReadOnly = m_tab.SolaLettura
        c_r1_gtci.NumReadOnly = m_tab.SolaLettura
        c_r1_gbct.NumReadOnly = m_tab.SolaLettura
        c_r1_gsct.NumReadOnly = m_tab.SolaLettura
        c_r1_gstt.NumReadOnly = m_tab.SolaLettura
        c_r1_gtct.NumReadOnly = m_tab.SolaLettura
        c_r1_gbce.NumReadOnly = m_tab.SolaLettura
        c_r1_gsce.NumReadOnly = m_tab.SolaLettura
        c_r1_gste.NumReadOnly = m_tab.SolaLettura
        c_r1_gtce.NumReadOnly = m_tab.SolaLettura

        ' Column R2 is locked or unlocked from the same SolaLettura value as R1.
        c_r2_gbci.NumReadOnly = m_tab.SolaLettura
        c_r2_gsci.NumReadOnly = m_tab.SolaLettura
        c_r2_gsti.NumReadOnly = m_tab.SolaLettura
        c_r2_gtci.NumReadOnly = m_tab.SolaLettura
        c_r2_gbct.NumReadOnly = m_tab.SolaLettura
        c_r2_gsct.NumReadOnly = m_tab.SolaLettura
        c_r2_gstt.NumReadOnly = m_tab.SolaLettura
        c_r2_gtct.NumReadOnly = m_tab.SolaLettura
        c_r2_gbce.NumReadOnly = m_tab.SolaLettura
        c_r2_gsce.NumReadOnly = m_tab.SolaLettura
        c_r2_gste.NumReadOnly = m_tab.SolaLettura
        c_r2_gtce.NumReadOnly = m_tab.SolaLettura

        ' Column R3 completes the 36 lock assignments; the value assignments follow.
        c_r3_gbci.NumReadOnly = m_tab.SolaLettura
        c_r3_gsci.NumReadOnly = m_tab.SolaLettura
        c_r3_gsti.NumReadOnly = m_tab.SolaLettura
        c_r3_gtci.NumReadOnly = m_tab.SolaLettura
        c_r3_gbct.NumReadOnly = m_tab.SolaLettura
        c_r3_gsct.NumReadOnly = m_tab.SolaLettura
        c_r3_gstt.NumReadOnly = m_tab.SolaLettura
        c_r3_gtct.NumReadOnly = m_tab.SolaLettura
        c_r3_gbce.NumReadOnly = m_tab.SolaLettura
        c_r3_gsce.NumReadOnly = m_tab.SolaLettura
        c_r3_gste.NumReadOnly = m_tab.SolaLettura
        c_r3_gtce.NumReadOnly = m_tab.SolaLettura

        ' First block (suffix i) of column R1: the b field is filled from the table's default
        ' indexed property for the column, and the other three from GammaSInf, GammaStInf and
        ' GammaTInf.
        c_r1_gbci.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gsci.NumValore = m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gsti.NumValore = m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gtci.NumValore = m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R1)

        ' The same first-block pattern, read for column R2.
        c_r2_gbci.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gsci.NumValore = m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gsti.NumValore = m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gtci.NumValore = m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R2)

        ' The same first-block pattern, read for column R3.
        c_r3_gbci.NumValore = m_tab(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsci.NumValore = m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsti.NumValore = m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtci.NumValore = m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)

        ' Second block (suffix t), read column by column from the four ...Tri properties, indexed
        ' by ColonnaResistenza like the first block.
        c_r1_gbct.NumValore = m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gsct.NumValore = m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gstt.NumValore = m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gtct.NumValore = m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R1)

        ' Column R2 of the second block.
        c_r2_gbct.NumValore = m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gsct.NumValore = m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gstt.NumValore = m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gtct.NumValore = m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R2)

        ' Column R3 of the second block.
        c_r3_gbct.NumValore = m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsct.NumValore = m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gstt.NumValore = m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtct.NumValore = m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3)

        ' Third block (suffix e), read from the four ...Eli properties for each column in turn;
        ' this is the last group CtrAggiorna fills.
        c_r1_gbce.NumValore = m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gsce.NumValore = m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gste.NumValore = m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R1)
        c_r1_gtce.NumValore = m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R1)

        ' Column R2 of the third block.
        c_r2_gbce.NumValore = m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gsce.NumValore = m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gste.NumValore = m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R2)
        c_r2_gtce.NumValore = m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R2)

        ' Column R3 of the third block.
        c_r3_gbce.NumValore = m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsce.NumValore = m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gste.NumValore = m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtce.NumValore = m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3)
    End Sub

    ''' <summary>
    ''' Raises ISDatoCambiato by invoking each subscribed delegate in turn, with this control as
    ''' sender and EventArgs.Empty. ISDatoCambiatoEvent is the backing delegate field that VB
    ''' declares implicitly for the event.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the backing field is Nothing and GetInvocationList would fail on it,
        ' so the method returns early.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim del As ISDatoCambiatoEventHandler
        ' Handlers run in subscription order; an exception thrown by one propagates out of this
        ' loop, and later handlers are not called.
        For Each del In ISDatoCambiatoEvent.GetInvocationList
            del(Me, EventArgs.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Validation before the R1 first-block b field accepts new text. It only ever turns
    ''' ConsentiModifica off, so a veto already set elsewhere is kept. For example, with SolaLettura
    ''' False, 1.35 passes while 0 or -2 is refused; with SolaLettura True, every value is refused.
    ''' </summary>
    Private Sub c_r1_gbci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gbci.ISNumTextChanging
        ' During a programmatic refresh the checks are skipped, so values loaded from the table
        ' are shown even when zero or negative.
        If m_eventoff Then Exit Sub
        ' A read-only table refuses every edit. The positivity check below still runs, but it
        ' cannot switch the permission back on.
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        ' Zero counts as invalid as well as negatives, so only strictly positive coefficients can
        ' be typed.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Write-back once an edit is accepted. For example, if the table holds 1.3 and the user enters
    ''' 1.5, the values differ, so the table is set to 1.5 and ISDatoCambiato is raised once.
    ''' Entering 1.5 again finds them equal, and nothing is written or raised.
    ''' </summary>
    Private Sub c_r1_gbci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gbci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' This second read-only barrier keeps the table untouched even if the field's text changed
        ' without going through the Changing veto.
        If m_tab.SolaLettura Then Exit Sub
        ' On a single-line If, the colon joins two statements, so SegnalaDatoCambiato runs only
        ' when the assignment runs. The table is updated before subscribers are told.
        If m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gbci.NumValore Then m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gbci.NumValore : SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Same veto rules for the R1 first-block s field: blocked on a read-only table, and values of
    ''' zero or below refused.
    ''' </summary>
    Private Sub c_r1_gsci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gsci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaSInf for R1 and notifies only on a real change, so retyping the same number
    ''' produces no event.
    ''' </summary>
    Private Sub c_r1_gsci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gsci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gsci.NumValore Then m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gsci.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gsti_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gsti.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gsti_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gsti.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gsti.NumValore Then m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gsti.NumValore : SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Same veto rules for the last R1 field of the first block (t).
    ''' </summary>
    Private Sub c_r1_gtci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gtci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaTInf for R1; like every Changed handler, it does nothing during a refresh or on
    ''' a read-only table.
    ''' </summary>
    Private Sub c_r1_gtci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gtci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gtci.NumValore Then m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gtci.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Column R2, first block. From here on each field has the same Changing/Changed pair,
    ''' differing only in the control, the property and the ColonnaResistenza index.
    ''' </summary>
    Private Sub c_r2_gbci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gbci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBInf for R2 when the entered number differs from the stored one.
    ''' </summary>
    Private Sub c_r2_gbci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gbci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gbci.NumValore Then m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gbci.NumValore : SegnalaDatoCambiato()
    End Sub

    Private Sub c_r2_gsci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gsci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gsci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gsci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gsci.NumValore Then m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gsci.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Same veto rules for the R2 first-block st field.
    ''' </summary>
    Private Sub c_r2_gsti_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gsti.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaStInf for R2; an unchanged value leaves the table and subscribers alone.
    ''' </summary>
    Private Sub c_r2_gsti_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gsti.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gsti.NumValore Then m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gsti.NumValore : SegnalaDatoCambiato()
    End Sub

    Private Sub c_r2_gtci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gtci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gtci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gtci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gtci.NumValore Then m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gtci.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Column R3, first block. The rules match R1 and R2, so a read-only or non-positive entry is
    ''' refused here too.
    ''' </summary>
    Private Sub c_r3_gbci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBInf for R3, then raises ISDatoCambiato if the value changed.
    ''' </summary>
    Private Sub c_r3_gbci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbci.NumValore Then m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbci.NumValore : SegnalaDatoCambiato()
    End Sub

    Private Sub c_r3_gsci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsci.NumValore Then m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsci.NumValore : SegnalaDatoCambiato()
    End Sub

    Private Sub c_r3_gsti_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsti.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsti_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsti.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsti.NumValore Then m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsti.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Last veto of the first block: the R3 t field.
    ''' </summary>
    Private Sub c_r3_gtci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtci.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaTInf for R3, completing the twelve first-block write-backs.
    ''' </summary>
    Private Sub c_r3_gtci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtci.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtci.NumValore Then m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtci.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Second block (suffix t) starts with column R1's b field, validated the same way: no edits on
    ''' a read-only table and only values above zero.
    ''' </summary>
    Private Sub c_r1_gbct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gbct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBTri for R1 and notifies only on an actual change.
    ''' </summary>
    Private Sub c_r1_gbct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gbct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gbct.NumValore Then m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gbct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gsct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gsct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaSTri for R1 under the same compare-then-store rule.
    ''' </summary>
    Private Sub c_r1_gsct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gsct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gsct.NumValore Then m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gsct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gstt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gstt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gstt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gstt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gstt.NumValore Then m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gstt.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gtct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gtct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gtct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gtct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gtct.NumValore Then m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gtct.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Second block, column R2; the veto rules are identical to column R1.
    ''' </summary>
    Private Sub c_r2_gbct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gbct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBTri for R2 when the value differs.
    ''' </summary>
    Private Sub c_r2_gbct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gbct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gbct.NumValore Then m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gbct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gsct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gsct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gsct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gsct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gsct.NumValore Then m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gsct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gstt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gstt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gstt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gstt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gstt.NumValore Then m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gstt.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gtct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gtct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gtct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gtct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gtct.NumValore Then m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gtct.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Second block, column R3.
    ''' </summary>
    Private Sub c_r3_gbct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBTri for R3; as elsewhere, an equal value triggers neither a write nor an event.
    ''' </summary>
    Private Sub c_r3_gbct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbct.NumValore Then m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r3_gsct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsct.NumValore Then m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsct.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r3_gstt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gstt.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gstt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gstt.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gstt.NumValore Then m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gstt.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r3_gtct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtct.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaTTri for R3, the last second-block field.
    ''' </summary>
    Private Sub c_r3_gtct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtct.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtct.NumValore Then m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtct.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Third block (suffix e) starts with column R1's b field; the same strict-positivity and
    ''' read-only vetoes apply.
    ''' </summary>
    Private Sub c_r1_gbce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gbce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBEli for R1 and raises ISDatoCambiato only if the stored value changes.
    ''' </summary>
    Private Sub c_r1_gbce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gbce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gbce.NumValore Then m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gbce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gsce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gsce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gsce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gsce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gsce.NumValore Then m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gsce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gste_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gste.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gste_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gste.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gste.NumValore Then m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gste.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r1_gtce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_gtce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r1_gtce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_gtce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_gtce.NumValore Then m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_gtce.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Third block, column R2, with the same veto rules.
    ''' </summary>
    Private Sub c_r2_gbce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gbce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBEli for R2 when the entered value differs.
    ''' </summary>
    Private Sub c_r2_gbce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gbce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gbce.NumValore Then m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gbce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gsce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gsce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gsce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gsce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gsce.NumValore Then m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gsce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gste_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gste.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gste_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gste.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gste.NumValore Then m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gste.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r2_gtce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_gtce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r2_gtce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_gtce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_gtce.NumValore Then m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_gtce.NumValore : SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Third block, column R3: the last column of the grid.
    ''' </summary>
    Private Sub c_r3_gbce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaBEli for R3 under the compare-then-store rule.
    ''' </summary>
    Private Sub c_r3_gbce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbce.NumValore Then m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r3_gsce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsce.NumValore Then m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsce.NumValore : SegnalaDatoCambiato()
    End Sub
    Private Sub c_r3_gste_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gste.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gste_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gste.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gste.NumValore Then m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gste.NumValore : SegnalaDatoCambiato()
    End Sub
    ''' <summary>
    ''' Veto for the final field of the grid, the R3 third-block t field; this is the 36th Changing
    ''' handler.
    ''' </summary>
    Private Sub c_r3_gtce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtce.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaTEli for R3, the 36th and last write-back. A new field needs its own handler
    ''' pair like this one, plus matching lines in CtrAggiorna, or it will neither load nor save.
    ''' </summary>
    Private Sub c_r3_gtce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtce.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtce.NumValore Then m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtce.NumValore : SegnalaDatoCambiato()
    End Sub

End Class
