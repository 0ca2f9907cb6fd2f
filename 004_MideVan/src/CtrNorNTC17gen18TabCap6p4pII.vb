' A user control that shows twelve numeric fields bound to column R3 of a TabellaCap6p4pII table
' and writes user edits back into that table. Values flow from the table into the fields through
' CtrAggiorna, which the constructor, the TabDati setter and TabAggiorna call with m_eventoff
' raised, so the fields' change events are ignored while the fields are refreshed. Each field has
' a pair of handlers: the Changing handler vetoes an edit when the table is read-only or the new
' value is not positive, and the Changed handler copies a differing value into the table and
' raises ISDatoCambiato. Code that replaces or alters the table from outside must go through
' TabDati or TabAggiorna to keep the fields in step.
Imports NorNTC17gen18

''' <summary>
''' DefaultEvent makes ISDatoCambiato the event that the designer wires up when the control is
''' double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p4pII
    ''' <summary>
    ''' Raised only after a user edit has been stored in the table, never by a refresh from the
    ''' table.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' True while code is writing into the fields, so every handler returns at once instead of
    ''' pushing those values back into the table or raising ISDatoCambiato.
    ''' </summary>
    Dim m_eventoff As Boolean
    ''' <summary>
    ''' The table is edited in place, and TabDati stores the caller's reference, so the caller sees
    ''' every change accepted here.
    ''' </summary>
    Dim m_tab As NorNTC14gen08.TabellaCap6p4pII
    Public Sub New()
        ' The flag is raised before InitializeComponent, so events fired while the child fields
        ' are created are ignored.
        m_eventoff = True
        InitializeComponent()
        ' A default table is created so that CtrAggiorna has something to read before any caller
        ' assigns TabDati.
        m_tab = New NorNTC14gen08.TabellaCap6p4pII(False)
        CtrImposta()
        ' aggiunge le istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Hidden from the property grid and not serialized into designer code, so the table is only
    ''' ever set at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pII)
            ' The reference is stored and then the fields are reloaded under the flag, so loading
            ' a new table raises no ISDatoCambiato.
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' For callers that changed values inside the same table object; it re-reads every field
    ''' without raising ISDatoCambiato.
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
    ''' First applies SolaLettura to all twelve fields, then loads their values. Each field name
    ''' pairs a getter family (gb, gs, gst, gt) with a suffix that selects the group: i for Inf, t
    ''' for Tri and e for Eli. For example, c_r3_gsct reads GammaSTri.
    ''' </summary>
    Private Sub CtrAggiorna()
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
        ' Every value is read from the R3 column only; this block of four fills the Inf group.
        c_r3_gbci.NumValore = m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsci.NumValore = m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsti.NumValore = m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtci.NumValore = m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)
        ' Tri group, in the same b, s, st, t order as above.
        c_r3_gbct.NumValore = m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsct.NumValore = m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gstt.NumValore = m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtct.NumValore = m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3)
        ' Eli group, in the same order.
        c_r3_gbce.NumValore = m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gsce.NumValore = m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gste.NumValore = m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3)
        c_r3_gtce.NumValore = m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3)
    End Sub
    ''' <summary>
    ''' Calls each subscriber in turn through the invocation list, passing Me and EventArgs.Empty.
    ''' It returns at once when nobody has subscribed, and an exception in one subscriber stops the
    ''' calls to the rest.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Return
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d(Me, EventArgs.Empty)
        Next
    End Sub
    ''' <summary>
    ''' The two vetoes are independent, and either one sets ConsentiModifica to False. A new value
    ''' of 0 or -1.5 is refused, while 1.3 is accepted when the table is writable. While m_eventoff
    ''' is True no veto applies, so a zero coming from the table is still shown.
    ''' </summary>
    Private Sub c_r3_gbci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbci.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Read-only is checked again here, so nothing is written even if the field changed by another
    ''' route. The table is written only when the value differs: with 1.5 stored, retyping 1.5
    ''' raises nothing, while 1.35 updates the table and raises the event once.
    ''' </summary>
    Private Sub c_r3_gbci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbci.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbci.NumValore Then
            ' The table is written before the event, so subscribers already read the new value
            ' from the table.
            m_tab.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbci.NumValore 'imposta dato
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes as c_r3_gbci, for the field bound to GammaSInf.
    ''' </summary>
    Private Sub c_r3_gsci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsci.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes GammaSInf of R3 and raises the event only on a real change.
    ''' </summary>
    Private Sub c_r3_gsci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsci.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsci.NumValore Then
            m_tab.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsci.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for the field bound to GammaStInf.
    ''' </summary>
    Private Sub c_r3_gsti_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsti.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsti_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsti.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsti.NumValore Then
            m_tab.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsti.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for the field bound to GammaTInf.
    ''' </summary>
    Private Sub c_r3_gtci_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtci.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gtci_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtci.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtci.NumValore Then
            m_tab.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtci.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for the first field of the Tri group, bound to GammaBTri.
    ''' </summary>
    Private Sub c_r3_gbct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbct.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Same compare-then-write sequence as the Inf handlers, applied to GammaBTri.
    ''' </summary>
    Private Sub c_r3_gbct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbct.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbct.NumValore Then
            m_tab.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbct.NumValore 'imposta dato
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaSTri.
    ''' </summary>
    Private Sub c_r3_gsct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsct.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsct.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsct.NumValore Then
            m_tab.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsct.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaStTri.
    ''' </summary>
    Private Sub c_r3_gstt_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gstt.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gstt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gstt.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gstt.NumValore Then
            m_tab.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gstt.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaTTri, the last field of the Tri group.
    ''' </summary>
    Private Sub c_r3_gtct_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtct.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gtct_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtct.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtct.NumValore Then
            m_tab.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtct.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for the first field of the Eli group, bound to GammaBEli.
    ''' </summary>
    Private Sub c_r3_gbce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gbce.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Stores into GammaBEli of R3 only when the field value differs, then notifies subscribers.
    ''' </summary>
    Private Sub c_r3_gbce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gbce.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gbce.NumValore Then
            m_tab.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gbce.NumValore 'imposta dato
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaSEli.
    ''' </summary>
    Private Sub c_r3_gsce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gsce.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gsce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gsce.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gsce.NumValore Then
            m_tab.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gsce.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaStEli.
    ''' </summary>
    Private Sub c_r3_gste_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gste.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_r3_gste_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gste.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gste.NumValore Then
            m_tab.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gste.NumValore  'imposta dato
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same vetoes, for GammaTEli, the last of the twelve fields.
    ''' </summary>
    Private Sub c_r3_gtce_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_gtce.ISNumTextChanging
        If m_eventoff Then Return
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Stores into GammaTEli and raises ISDatoCambiato, completing the write-back path for all
    ''' twelve fields.
    ''' </summary>
    Private Sub c_r3_gtce_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_gtce.ISNumTextChanged
        If m_eventoff Then Return
        If m_tab.SolaLettura Then Return
        If m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_gtce.NumValore Then
            m_tab.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_gtce.NumValore 'imposta dato
            SegnalaDatoCambiato()
        End If
    End Sub
End Class
