''' <summary>
''' Controllo per la modifica dei dati del materiale calcestruzzo.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18MatCls

    '*******************************************************************************
    ' EVENTI
    '
    ''' <summary>
    ''' Notifica qualsiasi modifica sui dati della classe materiale incluso
    ''' cambio di proprietà della classe.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Shadows Event ISDatoCambiato(sender As Object, e As EventArgs)

    '*******************************************************************************
    ' VARIABILI
    '
    Private m_eventoff As Boolean = True

    '*******************************************************************************
    ' COSTRUTTORE
    '
    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        m_cls = New NorNTC17gen18.DatiCls()
        CtrImposta()
        m_eventoff = False
    End Sub

    '*******************************************************************************
    ' DATI
    '
    Private m_cls As NorNTC17gen18.DatiCls

    ''' <summary>
    ''' Dati gestiti dal controllo.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Verranno aggiornati anche i controlli abilitati alla modifica</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ClsDati As NorNTC17gen18.DatiCls
        Get
            ' Returns the object held by the control itself, so edits made through the fields are
            ' visible to the caller that supplied or read it, with no extra call.
            Return m_cls
        End Get
        Set(value As NorNTC17gen18.DatiCls)
            ' CtrAggiorna reads the members of the new value at once, so the value must be usable
            ' before the refresh below runs.
            m_cls = value

            ' The guard is raised while the fields are refilled, so the SelectedIndexChanged and
            ' text-changed handlers do not write the shown values back into m_cls. This also keeps
            ' ISDatoCambiato from firing for a value that came from the caller.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    '*********************************************************************************
    ' PROCEDURE - svuota e riempie i controlli
    '

    ''' <summary>
    ''' Aggiorna il controllo sulla base dei dati memorizzati nella variabile interna
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClsAggiorna()
        ' Call this after the DatiCls object has been modified outside the control. It redraws
        ' every field from m_cls under the guard, so no ISDatoCambiato is raised.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    ' Imposta il controllo per gestire qualsiasi tipo di dato
    '
    Private Sub CtrImposta()
        ' BeginUpdate/EndUpdate hold back redrawing while the list is rebuilt. The order of the
        ' Add calls fixes the index of each class. Index 0 is Personalizzato and C_8_10 through
        ' C_90_105 are indexes 1 to 17, and the two Select Case blocks in CtrAggiorna and
        ' c_cla_SelectedIndexChanged rely on exactly this order.
        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.Personalizzato))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_8_10))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_12_15))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_16_20))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_20_25))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_25_30))
        ' The "*" suffix only changes the displayed text. Selection is mapped by index, never by
        ' text, so the suffix does not affect the class chosen.
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_28_35) & "*")
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_30_37))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_32_40) & "*")
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_35_45))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_40_50))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_45_55))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_50_60))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_55_67))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_60_75))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_70_85))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_80_95))
        c_cla.Items.Add(NorNTC17gen18.ClsNome(NorNTC17gen18.ClasseCLS.C_90_105))
        ' Selecting index 0 here happens while m_eventoff is still True, so the handler leaves
        ' m_cls alone. CtrAggiorna at the end of this method then moves the selection to the real
        ' class.
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        ' Fields given UMis.Dimensione.Pressione are c_rck, c_fck, c_fcd, c_ecm and c_gs. Each
        ' rounds by the unit's default method, with OrdinePredefinito set to -1.
        c_rck.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0#)
        c_rck.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_rck.NumOpzioni.OrdinePredefinito = -1

        c_fck.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0#)
        c_fck.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fck.NumOpzioni.OrdinePredefinito = -1

        ' c_ec2 and c_ecu have no dimension and are shown rounded to 4 decimals.
        c_ec2.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_ec2.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ec2.NumOpzioni.Decimali = 4

        c_ecu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_ecu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ecu.NumOpzioni.Decimali = 4

        ' c_gc, c_acc and c_nu are dimensionless and are given rounding method Nessuno.
        c_gc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_gc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        c_acc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_acc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        c_fcd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0#)
        c_fcd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fcd.NumOpzioni.OrdinePredefinito = -1

        c_ecm.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0#)
        c_ecm.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ecm.NumOpzioni.OrdinePredefinito = -1

        c_nu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0#)
        c_nu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0#)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_gs.NumOpzioni.OrdinePredefinito = -1

        ' c_pv is the only field with dimension PesoDiVolume, and it uses OrdinePredefinito -2
        ' instead of -1.
        c_pv.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.PesoDiVolume, UMis.TipoDimensione.Diretta, 1.0#)
        c_pv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_pv.NumOpzioni.OrdinePredefinito = -2

        ' Syncs every field with the initial m_cls. It runs under the guard still held by the
        ' constructor.
        CtrAggiorna()

    End Sub

    ''' <summary>
    ''' Copies m_cls into every field and sets which fields are read-only. Every handler calls it
    ''' after a change so derived values stay current. Callers raise m_eventoff first, because the
    ''' assignments below trigger the same handlers.
    ''' </summary>
    Private Sub CtrAggiorna()
        ' Maps each class to the list index set up in CtrImposta. Case Else covers Personalizzato
        ' and any class not listed, and both show index 0.
        Select Case m_cls.Classe
            Case NorNTC17gen18.ClasseCLS.C_8_10
                c_cla.SelectedIndex = 1
            Case NorNTC17gen18.ClasseCLS.C_12_15
                c_cla.SelectedIndex = 2
            Case NorNTC17gen18.ClasseCLS.C_16_20
                c_cla.SelectedIndex = 3
            Case NorNTC17gen18.ClasseCLS.C_20_25
                c_cla.SelectedIndex = 4
            Case NorNTC17gen18.ClasseCLS.C_25_30
                c_cla.SelectedIndex = 5
            Case NorNTC17gen18.ClasseCLS.C_28_35
                c_cla.SelectedIndex = 6
            Case NorNTC17gen18.ClasseCLS.C_30_37
                c_cla.SelectedIndex = 7
            Case NorNTC17gen18.ClasseCLS.C_32_40
                c_cla.SelectedIndex = 8
            Case NorNTC17gen18.ClasseCLS.C_35_45
                c_cla.SelectedIndex = 9
            Case NorNTC17gen18.ClasseCLS.C_40_50
                c_cla.SelectedIndex = 10
            Case NorNTC17gen18.ClasseCLS.C_45_55
                c_cla.SelectedIndex = 11
            Case NorNTC17gen18.ClasseCLS.C_50_60
                c_cla.SelectedIndex = 12
            Case NorNTC17gen18.ClasseCLS.C_55_67
                c_cla.SelectedIndex = 13
            Case NorNTC17gen18.ClasseCLS.C_60_75
                c_cla.SelectedIndex = 14
            Case NorNTC17gen18.ClasseCLS.C_70_85
                c_cla.SelectedIndex = 15
            Case NorNTC17gen18.ClasseCLS.C_80_95
                c_cla.SelectedIndex = 16
            Case NorNTC17gen18.ClasseCLS.C_90_105
                c_cla.SelectedIndex = 17
            Case Else
                c_cla.SelectedIndex = 0
        End Select
        c_nom.Text = m_cls.Nome
        c_rck.NumValore = m_cls.Rck
        c_fck.NumValore = m_cls.Fck
        c_ec2.NumValore = m_cls.Epsc2
        c_ecu.NumValore = m_cls.Epscu
        c_gc.NumValore = m_cls.Gammac
        c_acc.NumValore = m_cls.Alfacc
        ' Fcd(), Ecm() and G() are recomputed from m_cls on each refresh. A change to, for
        ' example, Fck or Gammac therefore shows up in these fields as soon as the handler that
        ' stored it refreshes.
        c_fcd.NumValore = m_cls.Fcd()
        c_ecm.NumValore = m_cls.Ecm()
        c_nu.NumValore = m_cls.Nu
        c_gs.NumValore = m_cls.G()
        c_pv.NumValore = m_cls.PesoVol

        ' The name, c_fck, c_ec2 and c_ecu can be edited only when the class is Personalizzato.
        ' c_rck, c_fcd, c_ecm and c_gs are read-only for every class. This method does not touch
        ' the read-only state of c_gc, c_acc, c_nu and c_pv.
        c_nom.ReadOnly = Not (m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato)
        c_rck.NumReadOnly = True
        c_fck.NumReadOnly = Not (m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato)
        c_ec2.NumReadOnly = Not (m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato)
        c_ecu.NumReadOnly = Not (m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato)
        c_fcd.NumReadOnly = True
        c_ecm.NumReadOnly = True
        c_gs.NumReadOnly = True
    End Sub

    ''' <summary>
    ''' Calls each subscriber of ISDatoCambiato in turn, with this control as sender.
    ''' ISDatoCambiatoEvent is the backing delegate Visual Basic generates for the event, and it is
    ''' Nothing when no one is subscribed, hence the check. An exception in one handler stops the
    ''' handlers after it.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent IsNot Nothing Then
            For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
                d.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub

    Private Sub c_cla_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_cla.SelectedIndexChanged
        If m_eventoff = True Then Exit Sub

        ' Starting from Personalizzato makes index 0, and also -1 (no selection), fall through the
        ' Select Case to the Personalizzato class.
        Dim cls As NorNTC17gen18.ClasseCLS = NorNTC17gen18.ClasseCLS.Personalizzato

        Select Case c_cla.SelectedIndex
            Case 1
                cls = NorNTC17gen18.ClasseCLS.C_8_10
            Case 2
                cls = NorNTC17gen18.ClasseCLS.C_12_15
            Case 3
                cls = NorNTC17gen18.ClasseCLS.C_16_20
            Case 4
                cls = NorNTC17gen18.ClasseCLS.C_20_25
            Case 5
                cls = NorNTC17gen18.ClasseCLS.C_25_30
            Case 6
                cls = NorNTC17gen18.ClasseCLS.C_28_35
            Case 7
                cls = NorNTC17gen18.ClasseCLS.C_30_37
            Case 8
                cls = NorNTC17gen18.ClasseCLS.C_32_40
            Case 9
                cls = NorNTC17gen18.ClasseCLS.C_35_45
            Case 10
                cls = NorNTC17gen18.ClasseCLS.C_40_50
            Case 11
                cls = NorNTC17gen18.ClasseCLS.C_45_55
            Case 12
                cls = NorNTC17gen18.ClasseCLS.C_50_60
            Case 13
                cls = NorNTC17gen18.ClasseCLS.C_55_67
            Case 14
                cls = NorNTC17gen18.ClasseCLS.C_60_75
            Case 15
                cls = NorNTC17gen18.ClasseCLS.C_70_85
            Case 16
                cls = NorNTC17gen18.ClasseCLS.C_80_95
            Case 17
                cls = NorNTC17gen18.ClasseCLS.C_90_105
        End Select

        ' The event is raised only when the class really differs. For example, picking index 4
        ' gives C_20_25; if m_cls already has C_20_25, nothing is stored or signalled.
        If m_cls.Classe <> cls Then
            m_cls.Classe = cls
            SegnalaDatoCambiato()
        End If

        ' Refreshing shows whatever values m_cls holds once Classe has been set, and updates the
        ' read-only state for the new class. The guard stops the SelectedIndex assignment inside
        ' CtrAggiorna from re-entering this handler.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_nom_TextChanged(sender As Object, e As EventArgs) Handles c_nom.TextChanged
        If m_eventoff = True Then Exit Sub
        ' The typed name is stored only for Personalizzato. For other classes the refresh below
        ' puts m_cls.Nome back, so the user's text is undone.
        If m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato AndAlso m_cls.Nome <> c_nom.Text Then
            m_cls.Nome = c_nom.Text
            SegnalaDatoCambiato()
        End If

        ' Refreshing on every keystroke is harmless here because, for Personalizzato, CtrAggiorna
        ' writes back the same text that was just stored.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_fck_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_fck.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Rejects zero or negative values before they are accepted. Setting ConsentiModifica to
        ' False keeps the previous value, so the changed handler never sees an invalid one.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_fck_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_fck.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Fck is stored only for Personalizzato. The refresh then recomputes Fcd(), Ecm() and G()
        ' from the new value.
        If m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato AndAlso m_cls.Fck <> c_fck.NumValore Then
            m_cls.Fck = c_fck.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_ec2_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ec2.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Zero and negative values are refused for c_ec2.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ec2_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_ec2.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Epsc2, like Fck, is written only while the class is Personalizzato.
        If m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato AndAlso m_cls.Epsc2 <> c_ec2.NumValore Then
            m_cls.Epsc2 = c_ec2.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_ecu_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ecu.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Same rule as c_ec2: only values greater than zero are accepted.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ecu_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_ecu.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Epscu is written only while the class is Personalizzato.
        If m_cls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato AndAlso m_cls.Epscu <> c_ecu.NumValore Then
            m_cls.Epscu = c_ecu.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_gc_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gc.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' The lower bound is 1, inclusive, not 0. For example, 1 is accepted while 0.9 is
        ' rejected.
        If e.ValoreNuovo < 1 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_gc_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_gc.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Unlike Fck, Gammac is stored for every class, not only Personalizzato.
        If m_cls.Gammac <> c_gc.NumValore Then
            m_cls.Gammac = c_gc.NumValore
            SegnalaDatoCambiato()
        End If

        ' The refresh redraws c_fcd, whose value comes from the m_cls.Fcd() call.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_acc_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_acc.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Only values greater than zero are accepted for Alfacc.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_acc_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_acc.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Alfacc is stored for every class.
        If m_cls.Alfacc <> c_acc.NumValore Then
            m_cls.Alfacc = c_acc.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_nu_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_nu.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Accepts only the closed range 0 to 0.5. For example, 0 and 0.5 pass while 0.6 or -0.1
        ' are refused.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 0.5 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_nu_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_nu.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' Nu is stored for every class. The refresh then redraws c_gs, whose value comes from the
        ' m_cls.G() call.
        If m_cls.Nu <> c_nu.NumValore Then
            m_cls.Nu = c_nu.NumValore
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_pv_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_pv.ISNumTextChanging
        If m_eventoff = True Then Exit Sub
        ' Only values greater than zero are accepted for PesoVol.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_pv_ISNumTextChanged(sender As Object, e As EventArgs) Handles c_pv.ISNumTextChanged
        If m_eventoff = True Then Exit Sub
        ' PesoVol is stored for every class and, like the other editable fields, is compared first
        ' so that ISDatoCambiato fires only on a real change.
        If m_cls.PesoVol <> c_pv.NumValore Then
            m_cls.PesoVol = c_pv.NumValore
            SegnalaDatoCambiato()
        End If

        ' The refresh runs even when nothing changed, so the field always ends up showing the
        ' value held in m_cls.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
End Class
