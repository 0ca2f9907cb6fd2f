''' <summary>
''' Controllo utente per gestire la base MatCls del formalismo NTC.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08MatCls
    ''' <summary>
    ''' Raised only after the user changes a value in the bound data object. It is not raised when
    ''' ClsDati is assigned or ClsAggiorna is called, because those refresh the display with
    ''' m_eventoff set.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ' Dichiarazioni variabili
    Private m_eventoff As Boolean
    ''' <summary>
    ''' The data object that is edited and displayed. Every handler reads it and writes to it
    ''' directly, and CtrAggiorna rebuilds all fields from it.
    ''' </summary>
    Private m_cls As NorNTC14gen08.DatiCls


#Region "Inizializzazione"

    ''' <summary>
    ''' Inizializza il controllo.
    ''' </summary>
    Public Sub New()
        ' Set before InitializeComponent so that any change events fired while the designer code
        ' and CtrImposta fill the controls reach handlers that exit at once.
        Me.m_eventoff = True        ' Disabilita la gestione degli eventi
        InitializeComponent()       ' Chiamata richiesta da Progettazione Windows Form.

        ' A default data object is created so that CtrAggiorna, called at the end of CtrImposta,
        ' has something to show before a caller assigns ClsDati.
        m_cls = New NorNTC14gen08.DatiCls
        CtrImposta()                ' Inizializza il controllo con i dati immissione
        m_eventoff = False          ' Abilita la gestione degli eventi
    End Sub

    ''' <summary>
    ''' Associa un oggetto classe al controllo
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ClsDati() As NorNTC14gen08.DatiCls
        Get
            Return Me.m_cls
        End Get
        Set(ByVal value As NorNTC14gen08.DatiCls)
            ' Assigning does not raise ISDatoCambiato. The new object is only shown, with handlers
            ' muted by m_eventoff for the length of the refresh.
            Me.m_cls = value

            Me.m_eventoff = True
            CtrAggiorna()
            Me.m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Aggiorna la visualizzazione del controllo
    ''' </summary>
    Public Sub ClsAggiorna()
        ' For callers that changed the bound object themselves. It redraws every field from m_cls
        ' without raising ISDatoCambiato.
        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    ''' <summary>
    ''' Imposta il controllo.
    ''' </summary>
    Private Sub CtrImposta()
        ' The combo is filled in the order returned by Enum.GetValues. That is why combo index i
        ' and cla(i) name the same class everywhere else in this control.
        Dim cla() As NorNTC14gen08.ClasseCLS _
        = System.Enum.GetValues(GetType(NorNTC14gen08.ClasseCLS))

        Me.c_cla.BeginUpdate()
        Me.c_cla.Items.Clear()
        For i As Integer = 0 To cla.Length - 1 Step +1
            Me.c_cla.Items.Add(NorNTC14gen08.ClsNome(cla(i)))
        Next i
        ' Runs while m_eventoff is still True from the constructor, so c_cla_SelectedIndexChanged
        ' ignores it and m_cls.Classe is not overwritten.
        Me.c_cla.SelectedIndex = 0
        Me.c_cla.EndUpdate()

        ' The stress fields use a pressure dimension with unit-based rounding.
        Me.c_rck.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        Me.c_rck.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_rck.NumOpzioni.OrdinePredefinito = -1
        Me.c_fck.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        Me.c_fck.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_fck.NumOpzioni.OrdinePredefinito = -1

        ' Strain fields are dimensionless and shown with a fixed four decimals instead of the
        ' unit-based rounding used for the pressure fields.
        Me.c_ec2.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        Me.c_ec2.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.c_ec2.NumOpzioni.Decimali = 4
        Me.c_ecu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        Me.c_ecu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.c_ecu.NumOpzioni.Decimali = 4
        Me.c_gc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        ' The partial factor, coefficient and Poisson ratio fields are dimensionless and are not
        ' rounded for display.
        Me.c_gc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        Me.c_acc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        Me.c_acc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        Me.c_fcd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        Me.c_fcd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_fcd.NumOpzioni.OrdinePredefinito = -1

        Me.c_ecm.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        Me.c_ecm.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_ecm.NumOpzioni.OrdinePredefinito = -1
        Me.c_nu.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        Me.c_nu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        Me.c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        Me.c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_gs.NumOpzioni.OrdinePredefinito = -1

        ' The unit weight field has its own dimension, with the same unit-based rounding as the
        ' stresses but a different default order.
        Me.c_pv.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.PesoDiVolume, UMis.TipoDimensione.Diretta, 1)
        Me.c_pv.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_pv.NumOpzioni.OrdinePredefinito = -2
        ' The fields get their first values only after their dimensions and formats are set, so
        ' the initial values are formatted correctly.
        CtrAggiorna()

    End Sub

    ''' <summary>
    ''' Aggiorna con i dati associati.
    ''' </summary>
    Private Sub CtrAggiorna()
        Dim idx As Integer
        Dim cla() As NorNTC14gen08.ClasseCLS _
        = System.Enum.GetValues(GetType(NorNTC14gen08.ClasseCLS))

        ' The combo index is found by looking up the stored class in the same enum array used to
        ' fill c_cla.
        idx = Array.IndexOf(cla, Me.m_cls.Classe)
        Me.c_cla.SelectedIndex = idx
        Me.c_nom.Text = Me.m_cls.Nome

        Me.c_rck.NumValore = Me.m_cls.Rck
        Me.c_fck.NumValore = Me.m_cls.Fck
        Me.c_ec2.NumValore = Me.m_cls.Epsc2
        Me.c_ecu.NumValore = Me.m_cls.Epscu
        Me.c_gc.NumValore = Me.m_cls.Gammac
        Me.c_acc.NumValore = Me.m_cls.Alfacc
        ' Fcd, Ecm and G are read through calls on the data object, and their fields are always
        ' read-only here. Because every edit ends with CtrAggiorna, these fields are redisplayed
        ' after any input changes.
        Me.c_fcd.NumValore = Me.m_cls.Fcd()
        Me.c_ecm.NumValore = Me.m_cls.Ecm()

        Me.c_nu.NumValore = Me.m_cls.Nu
        Me.c_gs.NumValore = Me.m_cls.G()

        Me.c_pv.NumValore = Me.m_cls.PesoVol

        ' The name, Fck and the two strains can be edited only for the Personalizzato class.
        ' Gammac, Alfacc, Nu and PesoVol get no read-only setting here, and their handlers accept
        ' edits for any class.
        Me.c_nom.ReadOnly = Not (Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato)
        ' Rck is shown but never editable from this control.
        Me.c_rck.NumReadOnly = True
        Me.c_fck.NumReadOnly = Not (Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato)
        Me.c_ec2.NumReadOnly = Not (Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato)
        Me.c_ecu.NumReadOnly = Not (Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato)
        Me.c_fcd.NumReadOnly = True
        Me.c_ecm.NumReadOnly = True
        Me.c_gs.NumReadOnly = True
    End Sub


#End Region

#Region "Eventi"

    ''' <summary>
    ''' Segnala che un dato è stato cambiato.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate Visual Basic creates for the event. It is
        ' Nothing when no handler is attached, and then nothing is raised.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        ' Raise the event for each attached object.
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            ' Calls each subscriber in turn with this control as sender, which has the same effect
            ' as RaiseEvent for this event.
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Private Sub c_cla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        If Me.m_eventoff = True Then Exit Sub

        Dim cla() As NorNTC14gen08.ClasseCLS _
        = System.Enum.GetValues(GetType(NorNTC14gen08.ClasseCLS))

        ' Parsed as (Classe = cla(index)) = False. The class is written, and the event raised,
        ' only when the selection really differs from the stored class.
        If (Me.m_cls.Classe) = cla(Me.c_cla.SelectedIndex) = False Then
            Me.m_cls.Classe = cla(Me.c_cla.SelectedIndex)
            SegnalaDatoCambiato()
        End If

        ' Redraws every field from m_cls so the values and read-only states match the newly chosen
        ' class. Events stay muted so the redraw does not re-enter these handlers.
        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False

    End Sub

    Private Sub c_nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' Name edits are stored only for Personalizzato. For other classes the redraw below puts
        ' the stored name back into the text box.
        If Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato AndAlso Me.m_cls.Nome <> Me.c_nom.Text Then
            Me.m_cls.Nome = Me.c_nom.Text
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False

    End Sub
    ''' <summary>
    ''' These Changing handlers veto a proposed value by clearing ConsentiModifica. Here Fck must be
    ''' strictly positive, so 0 or -5 is refused and 30 is accepted.
    ''' </summary>
    Private Sub c_fck_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fck.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_fck_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fck.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' Same pattern as the name: the value is stored and the event raised only for
        ' Personalizzato when it differs. Otherwise CtrAggiorna restores the stored Fck.
        If Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato AndAlso Me.m_cls.Fck <> Me.c_fck.NumValore Then
            Me.m_cls.Fck = Me.c_fck.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False

    End Sub

    ''' <summary>
    ''' Epsc2 must be strictly positive. A proposed 0 is refused.
    ''' </summary>
    Private Sub c_ec2_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ec2.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ec2_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ec2.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        If Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato AndAlso Me.m_cls.Epsc2 <> Me.c_ec2.NumValore Then
            Me.m_cls.Epsc2 = Me.c_ec2.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False

    End Sub
    ''' <summary>
    ''' Epscu must be strictly positive, like Epsc2.
    ''' </summary>
    Private Sub c_ecu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ecu.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ecu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ecu.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub

        If Me.m_cls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato AndAlso Me.m_cls.Epscu <> Me.c_ecu.NumValore Then
            Me.m_cls.Epscu = Me.c_ecu.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_gc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gc.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        ' Gammac must be at least 1. A proposed 1.5 is accepted, while 0.9 is refused.
        If e.ValoreNuovo < 1 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_gc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gc.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' Gammac is stored for any class, not only Personalizzato. Comparing first means that
        ' re-entering the same value raises no event.
        If Me.m_cls.Gammac <> Me.c_gc.NumValore Then
            Me.m_cls.Gammac = Me.c_gc.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_acc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        ' Alfacc must be strictly positive. Any value above zero is accepted.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

    End Sub

    Private Sub c_acc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_acc.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' Stored for any class, and the event is raised only when the value differs.
        If Me.m_cls.Alfacc <> Me.c_acc.NumValore Then
            Me.m_cls.Alfacc = Me.c_acc.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_nu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_nu.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        ' The Poisson ratio is limited to the closed range 0 to 0.5. For example, 0.2 and 0.5
        ' pass, while 0.6 and -0.1 are refused.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 0.5 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_nu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_nu.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' Nu is stored for any class. Because CtrAggiorna follows, the derived G field is
        ' redisplayed after the change.
        If Me.m_cls.Nu <> Me.c_nu.NumValore Then
            Me.m_cls.Nu = Me.c_nu.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_pv_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_pv.ISNumTextChanging
        If Me.m_eventoff = True Then Exit Sub
        ' The unit weight must be strictly positive. A proposed 0 is refused.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_pv_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pv.ISNumTextChanged
        If Me.m_eventoff = True Then Exit Sub
        ' PesoVol is stored for any class, and the event is raised only on a real change. The
        ' redraw that follows keeps every field in step with m_cls.
        If Me.m_cls.PesoVol <> Me.c_pv.NumValore Then
            Me.m_cls.PesoVol = Me.c_pv.NumValore
            SegnalaDatoCambiato()
        End If

        Me.m_eventoff = True
        CtrAggiorna()
        Me.m_eventoff = False
    End Sub

#End Region


End Class
