' Shows nine numeric coefficients held in a NorNTC14gen08.TabellaCap6p5pI and writes the user's
' edits back into that table. The rows come from GammaCapPor, GammaSco and GammaTerVal, and the
' columns come from the ColonnaResistenza values R1, R2 and R3. CtrAggiorna copies all nine values
' and the SolaLettura flag into the nine number controls. Each control has a Changing handler that
' can veto an edit, and a Changed handler that stores an accepted value and raises ISDatoCambiato.
' The m_eventoff flag is set around every refresh driven by the program, so the handlers ignore
' the text changes that the refresh itself causes.
Imports MideVan.NorNTC14gen08

''' <summary>
''' Controllo gestione della Tabella metodo staticp.5.3 eq 6.5.3
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08TabCap6p5pI

    ''' <summary>
    ''' Raised once for each real change to a table cell made by the user, never by TabDati or
    ''' TabAggiorna, so a listener can mark the data as modified or recalculate.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    ' variabili private
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' This is the table that is shown and edited; the controls write into this same object, so the
    ''' caller who assigned it through TabDati sees each change directly.
    ''' </summary>
    Private m_tab As NorNTC14gen08.TabellaCap6p5pI
    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' inizializza variabili
        m_tab = New NorNTC14gen08.TabellaCap6p5pI(False)
        '
        ' imposta il controllo
        CtrImposta()
        '
        ' abilita la scrittura dei dati
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Tabella
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC14gen08.TabellaCap6p5pI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC14gen08.TabellaCap6p5pI)
            ' The new table replaces the old one before the refresh, so CtrAggiorna reads from the
            ' new object; m_eventoff is set just after this, so the refresh writes nothing back.
            m_tab = value
            '
            ' disabilita la scrittura dei dati
            m_eventoff = True
            '
            ' mostra i dati
            CtrAggiorna()
            '
            ' abilita la scrittura dei dati
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Aggiorna il controllo se i dati sono stati modificati da programma
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TabAggiorna()

        ' disabilita la scrittura dei dati
        m_eventoff = True
        '
        ' mostra i dati
        CtrAggiorna()
        '
        ' abilita la scrittura dei dati
        m_eventoff = False
    End Sub
#Region "Procedure Private"
    ''' <summary>
    ''' Initial setup at present is only a full refresh from m_tab.
    ''' </summary>
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub
    ''' <summary>
    ''' Copies the table into the controls without checking the values, so a zero or negative value
    ''' already in the table is shown as it is; the callers suppress events around this call.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' The read-only state is pushed to every control first, so the editors are locked before
        ' they get their values.
        c_r1_cp.NumReadOnly = m_tab.SolaLettura
        c_r2_cp.NumReadOnly = m_tab.SolaLettura
        c_r3_cp.NumReadOnly = m_tab.SolaLettura
        c_r1_sc.NumReadOnly = m_tab.SolaLettura
        c_r2_sc.NumReadOnly = m_tab.SolaLettura
        c_r3_sc.NumReadOnly = m_tab.SolaLettura
        c_r1_kp.NumReadOnly = m_tab.SolaLettura
        c_r2_kp.NumReadOnly = m_tab.SolaLettura
        c_r3_kp.NumReadOnly = m_tab.SolaLettura

        ' Each control is tied to one row getter and one column; for example c_r2_sc shows
        ' GammaSco(R2).
        c_r1_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_cp.NumValore = m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
        c_r1_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_sc.NumValore = m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
        c_r1_kp.NumValore = m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R1)
        c_r2_kp.NumValore = m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R2)
        c_r3_kp.NumValore = m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R3)

    End Sub
    ''' <summary>
    ''' Calls every subscriber one at a time through the hidden backing field that VB creates for
    ''' the ISDatoCambiato event; this has the same effect as RaiseEvent.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the backing field is Nothing, so the method returns here instead of
        ' failing on GetInvocationList.
        If ISDatoCambiatoEvent Is Nothing Then Return
        ' Delegates run in the order they subscribed, and an exception in one of them stops the
        ' ones after it.
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            d(Me, EventArgs.Empty)
        Next
    End Sub
    '
#End Region

#Region "Gestione leggi modificate"

    'metodo staticp.5.3 eq 6.5.3
    '*****************************
    'attenzione le nuove Eventhandler VB del controllo crvamento
    'qui sotto ho conservato la modifica
    '
    'cambio evento NumChanged to NumTextChanged
    '
    Private Sub c_r1_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_cp.ISNumTextChanging
        ' During a programmatic refresh no veto is applied, so values loaded from the table are
        ' never rejected here.
        If m_eventoff Then Exit Sub

        ' Both checks run one after the other, and either one alone is enough to reject the edit.
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        ' Only strictly positive values pass this check: 0.5 is accepted, while 0 and -1.2 are
        ' refused.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' When the new value is equal to the stored one, nothing is written and no event is raised;
    ''' for example, retyping 1.25 over 1.25 is silent.
    ''' </summary>
    Private Sub c_r1_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r1_cp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' This second read-only guard keeps the table unchanged even if the control has already
        ' accepted some text.
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_cp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler follows the same veto rules as R1 in this row, here for column R2.
    ''' </summary>
    Private Sub c_r2_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_cp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler stores into GammaCapPor(R2) and raises the event only when the value really
    ''' differs.
    ''' </summary>
    Private Sub c_r2_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r2_cp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_cp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler applies the same read-only and positive-value veto, here to the GammaCapPor R3
    ''' cell.
    ''' </summary>
    Private Sub c_r3_cp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_cp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler writes back to GammaCapPor(R3) and follows the same comparison rule.
    ''' </summary>
    Private Sub c_r3_cp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r3_cp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_cp.NumValore Then
            m_tab.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_cp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub
    '
    '
    Private Sub c_r1_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_sc.ISNumTextChanging
        ' For the GammaSco row, zero and negative values and edits to a read-only table are
        ' refused, as in the first row.
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler copies the c_r1_sc value into GammaSco(R1) when it differs, then notifies the
    ''' listeners.
    ''' </summary>
    Private Sub c_r1_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r1_sc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_sc.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler applies the veto to the GammaSco R2 cell.
    ''' </summary>
    Private Sub c_r2_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_sc.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler writes to GammaSco(R2) only when the value really differs.
    ''' </summary>
    Private Sub c_r2_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r2_sc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_sc.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler applies the veto to the GammaSco R3 cell.
    ''' </summary>
    Private Sub c_r3_sc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_sc.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler writes to GammaSco(R3) only when the value really differs.
    ''' </summary>
    Private Sub c_r3_sc_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r3_sc.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_sc.NumValore Then
            m_tab.GammaSco(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_sc.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub
    '
    '
    Private Sub c_r1_kp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r1_kp.ISNumTextChanging
        ' For the GammaTerVal row, the same rules apply: the value must be greater than zero and
        ' the table must not be read only.
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler copies the c_r1_kp value into GammaTerVal(R1) when it differs, then raises
    ''' ISDatoCambiato.
    ''' </summary>
    Private Sub c_r1_kp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r1_kp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R1) <> c_r1_kp.NumValore Then
            m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R1) = c_r1_kp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler applies the veto to the GammaTerVal R2 cell.
    ''' </summary>
    Private Sub c_r2_kp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r2_kp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler writes to GammaTerVal(R2) only when the value really differs.
    ''' </summary>
    Private Sub c_r2_kp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r2_kp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R2) <> c_r2_kp.NumValore Then
            m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R2) = c_r2_kp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    ''' <summary>
    ''' This handler applies the veto to the GammaTerVal R3 cell, the last of the nine.
    ''' </summary>
    Private Sub c_r3_kp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_kp.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then
            e.ConsentiModifica = False
        End If
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' This handler writes to GammaTerVal(R3) only when the value really differs, which completes
    ''' the nine write-back handlers.
    ''' </summary>
    Private Sub c_r3_kp_ISNumTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles c_r3_kp.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura = True Then Exit Sub
        If m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R3) <> c_r3_kp.NumValore Then
            m_tab.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R3) = c_r3_kp.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

#End Region

End Class
