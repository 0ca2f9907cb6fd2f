' A user control that edits a NorNTC14gen08.TabellaCap6p4pI table through six numeric fields: the
' cp fields show GammaCapPor and the sc fields show GammaSco, and r1, r2 and r3 map to
' ColonnaResistenza R1, R2 and R3. CtrAggiorna pushes the table's values and its SolaLettura flag
' into the fields. Each field has two handlers: a Changing handler that can refuse an edit, and a
' Changed handler that writes the accepted value back into the table and raises ISDatoCambiato.
' The shared flag m_eventoff silences both handlers while the control fills its own fields, so a
' refresh never writes back or raises the event.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

''' <summary>
''' Makes ISDatoCambiato the event the designer wires up by default.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p4pI
    ''' <summary>
    ''' Starts True so that change events fired by the fields during construction are ignored. The
    ''' constructor clears it only after the first fill.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The handlers write straight into this object, so after TabDati is set, edits land in the
    ''' caller's own table.
    ''' </summary>
    Private m_tab As NorNTC14gen08.TabellaCap6p4pI

    '-->definizione evento
    Public Event ISDatoCambiato(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)

#Region "New"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_tab = New NorNTC14gen08.TabellaCap6p4pI(False)
        ' Fills the fields while m_eventoff is still True.
        Me.CtrImposta()
        m_eventoff = False
    End Sub
#End Region

#Region "Proprieta"

    ''' <summary>
    ''' Hidden from the property grid and from designer-generated code, so the table can only be
    ''' assigned in code at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p4pI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p4pI)
            ' The value must not be Nothing, because CtrAggiorna reads its members straight away.
            m_tab = value
            ' Suppresses the handlers while the fields are overwritten with the new table's
            ' values.
            m_eventoff = True
            Me.CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

#End Region

#Region "Function"
    ''' <summary>
    ''' Call this after changing m_tab's values in code, to redisplay them without raising
    ''' ISDatoCambiato.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        Me.CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        Me.CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Sets each field's read-only state and value from the table. It does not touch m_eventoff
    ''' itself, so callers raise the flag around it.
    ''' </summary>
    Private Sub CtrAggiorna()
        c_r1_cp.NumReadOnly = m_tab.SolaLettura
        c_r2_cp.NumReadOnly = m_tab.SolaLettura
        c_r3_cp.NumReadOnly = m_tab.SolaLettura
        c_r1_sc.NumReadOnly = m_tab.SolaLettura
        c_r2_sc.NumReadOnly = m_tab.SolaLettura
        c_r3_sc.NumReadOnly = m_tab.SolaLettura

        c_r1_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
        c_r1_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
    End Sub

    ''' <summary>
    ''' Calls each subscriber in turn with this control as sender. If there are no subscribers,
    ''' ISDatoCambiatoEvent is Nothing and the method exits. An exception in one handler stops the
    ''' rest.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim oDelegato As CtrNorNTC14gen08TabCap6p4pI.ISDatoCambiatoEventHandler
        Dim oDeleg As [Delegate]
        For Each oDeleg In Me.ISDatoCambiatoEvent.GetInvocationList
            oDelegato = CType(oDeleg, CtrNorNTC14gen08TabCap6p4pI.ISDatoCambiatoEventHandler)
            oDelegato(Me, EventArgs.Empty)
        Next
    End Sub
#End Region

#Region "Gestione Controlli"

    ''' <summary>
    ''' Refuses the edit when the table is read-only or the proposed value is not positive. For
    ''' example, 0 or -1.5 is rejected and 1.3 is accepted. It only ever sets ConsentiModifica to
    ''' False, so a refusal made elsewhere is never undone.
    ''' </summary>
    Private Sub c_r1_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_cp.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes only when the value differs from the table's value, so re-entering the same number
    ''' raises no event.
    ''' </summary>
    Private Sub c_r1_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_cp.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_cp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same positive-only rule as c_r1_cp, applied to the R2 column.
    ''' </summary>
    Private Sub c_r2_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_cp.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes GammaCapPor R2 back only on a real change.
    ''' </summary>
    Private Sub c_r2_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_cp.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_cp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to the R3 column.
    ''' </summary>
    Private Sub c_r3_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_cp.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes GammaCapPor R3 back only on a real change.
    ''' </summary>
    Private Sub c_r3_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_cp.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_cp.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' The sc fields apply the same read-only and positive-only checks to GammaSco values.
    ''' </summary>
    Private Sub c_r1_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_sc.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes GammaSco R1 back and raises the event only when the value differs.
    ''' </summary>
    Private Sub c_r1_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r1_sc.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_sc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to GammaSco R2.
    ''' </summary>
    Private Sub c_r2_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_sc.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes GammaSco R2 back only on a real change.
    ''' </summary>
    Private Sub c_r2_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r2_sc.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_sc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same rule, applied to GammaSco R3.
    ''' </summary>
    Private Sub c_r3_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_sc.ISNumTextChanging
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes GammaSco R3 back. As with the other fields, it compares first so that an unchanged
    ''' value does not raise ISDatoCambiato.
    ''' </summary>
    Private Sub c_r3_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_sc.ISNumTextChanged
        If m_eventoff = True Then
            Exit Sub
        End If
        If m_tab.SolaLettura = True Then
            Exit Sub
        End If
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_sc.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
#End Region

End Class
