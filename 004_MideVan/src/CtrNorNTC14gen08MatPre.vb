' Hosts a settings panel for a prestressing material: it shows the fields of a
' NorNTC14gen08.DatiPre held in m_pre, lets the user edit them, and raises ISDatoCambiato when an
' edit really changes the data. CtrImposta fills the lists and number formats once. CtrAggiorna
' then copies every value from m_pre into the controls and sets what is visible and read-only.
' Each change handler writes its value into m_pre, signals the change, and calls CtrAggiorna
' again. The shared m_eventoff flag is raised around every refresh, so values the control writes
' itself do not re-enter the handlers.
Imports MideVan.UMis
Imports MideVan.NorNTC14gen08

''' <summary>
''' Controllo per l'impostazione del materiale da precompressione
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC14gen08MatPre
    ''' <summary>
    ''' Raised only through SegnalaDatoCambiato after a user edit changes m_pre. Assigning PreDati
    ''' or calling PreAggiorna never raises it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' While True, every change handler returns at once. This keeps programmatic updates from being
    ''' read back as user edits.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' Il pre-dato a cui fa riferimento
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property PreDati() As NorNTC14gen08.DatiPre
        Get
            Return m_pre
        End Get
        Set(ByVal value As NorNTC14gen08.DatiPre)
            ' The setter reloads the fields with m_eventoff raised, so assigning new data does not
            ' raise ISDatoCambiato.
            m_pre = value
            Me.m_eventoff = True
            Me.CtrAggiorna()
            Me.m_eventoff = False
        End Set
    End Property
    Private m_pre As NorNTC14gen08.DatiPre
    Public Sub New()
        ' Raised before InitializeComponent so that values set during designer initialisation do
        ' not reach the handlers, which read m_pre before it exists.
        Me.m_eventoff = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' m_pre must exist before CtrImposta, because CtrImposta ends by calling CtrAggiorna,
        ' which reads it.
        Me.m_pre = New NorNTC14gen08.DatiPre
        Me.CtrImposta()
        Me.m_eventoff = False
    End Sub
    ''' <summary>
    ''' Re-reads m_pre into the fields without raising ISDatoCambiato, for callers that changed the
    ''' data outside the control.
    ''' </summary>
    Public Sub PreAggiorna()
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub
    Private Sub CtrImposta()
        ' Enum.GetValues returns the members sorted by value. The same array is built here, in
        ' CtrAggiorna and in the class handler, so list index i always maps to claid(i).
        Dim claid() As NorNTC14gen08.ClassePre = _
            System.Enum.GetValues(GetType(NorNTC14gen08.ClassePre))
        '
        Me.c_cla.BeginUpdate()
        Me.c_cla.Items.Clear()
        For i As Integer = 0 To claid.Length - 1
            Me.c_cla.Items.Add(NorNTC14gen08.PreNome(claid(i)))
        Next
        ' The temporary selection is replaced by the CtrAggiorna call at the end of this method,
        ' which selects the class stored in m_pre.
        Me.c_cla.SelectedIndex = 0
        Me.c_cla.EndUpdate()
        '
        Me.c_tlc.BeginUpdate()
        Me.c_tlc.Items.Clear()
        ' The item order is a contract: index 0 is the bilinear law and index 1 the
        ' elastic-perfectly-plastic one, matching both Select Case blocks below.
        Me.c_tlc.Items.Add("Diagramma bilineare finito con incrudimento")
        Me.c_tlc.Items.Add("Diagramma elastico-perfettamente plastico indefinito")
        Me.c_tlc.EndUpdate()
        '
        Me.c_fyk.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Pressione, _
                                                  TipoDimensione.Nessuna, 1.0!)
        ' Fields with the Pressione dimension round by the unit's default and use
        ' OrdinePredefinito -1. The dimensionless strain fields below use 4 decimals instead.
        Me.c_fyk.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_fyk.NumOpzioni.OrdinePredefinito = -1
        '
        Me.c_ftk.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Pressione, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_ftk.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_ftk.NumOpzioni.OrdinePredefinito = -1
        '
        Me.c_euk.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_euk.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.c_euk.NumOpzioni.Decimali = 4
        '
        Me.c_gs.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, _
                                                  TipoDimensione.Nessuna, 1.0!)
        ' This factor is shown without any rounding.
        Me.c_gs.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Nessuno
        '
        Me.c_fyd.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Pressione, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_fyd.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_fyd.NumOpzioni.OrdinePredefinito = -1
        '
        Me.c_es.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Pressione, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_es.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        Me.c_es.NumOpzioni.OrdinePredefinito = -1
        '
        Me.c_eyd.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_eyd.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.c_eyd.NumOpzioni.Decimali = 4
        '
        Me.c_eud.NumGrandezza = New UMisGrandezza(String.Empty, Dimensione.Nessuna, _
                                                  TipoDimensione.Nessuna, 1.0!)
        Me.c_eud.NumOpzioni.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        Me.c_eud.NumOpzioni.Decimali = 4
        '
        Me.CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()
        'Classe
        Dim cla_ As Integer
        Dim claid() As NorNTC14gen08.ClassePre = _
            System.Enum.GetValues(GetType(NorNTC14gen08.ClassePre))
        ' Array.IndexOf returns -1 if Classe is not one of the enum values, and that -1 is passed
        ' straight to SelectedIndex.
        cla_ = Array.IndexOf(claid, Me.m_pre.Classe)
        Me.c_cla.SelectedIndex = cla_
        '
        '
        Select Case Me.m_pre.TipoLeggeCostitutiva
            ' If TipoLeggeCostitutiva matches neither case, the list selection is left as it was.
            Case NorNTC14gen08.TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
                Me.c_tlc.SelectedIndex = 0
            Case NorNTC14gen08.TipoLeggeCostitutivaPre.ElasticoPerfettamentePlasticoIndefinito
                Me.c_tlc.SelectedIndex = 1
        End Select
        '
        Me.c_nom.Text = Me.m_pre.Nome
        Me.c_fyk.NumValore = Me.m_pre.Fyk
        Me.c_ftk.NumValore = Me.m_pre.Ftk
        Me.c_euk.NumValore = Me.m_pre.Epsuk
        Me.c_gs.NumValore = Me.m_pre.Gammas
        ' Fyd, Epsyd and Epsud are read as results of calls on DatiPre. Refreshing them here after
        ' every edit keeps them in step with the inputs.
        Me.c_fyd.NumValore = Me.m_pre.Fyd()
        Me.c_es.NumValore = Me.m_pre.Es
        Me.c_eyd.NumValore = Me.m_pre.Epsyd()
        Me.c_eud.NumValore = Me.m_pre.Epsud()
        '
        Me.c_nom.ReadOnly = (m_pre.Classe <> NorNTC14gen08.ClassePre.Personalizzato)
        Me.c_fyk.NumReadOnly = (m_pre.Classe <> NorNTC14gen08.ClassePre.Personalizzato)
        '
        Select Case m_pre.Classe
            ' Exactly one of the four fyk labels is visible. Trecce and Trefoli share lab3, and
            ' Personalizzato falls to the Else branch with lab0.
            Case NorNTC14gen08.ClassePre.Fili
                Me.c_fyk_lab0.Visible = False
                Me.c_fyk_lab1.Visible = True
                Me.c_fyk_lab2.Visible = False
                Me.c_fyk_lab3.Visible = False
            Case NorNTC14gen08.ClassePre.Barre
                Me.c_fyk_lab0.Visible = False
                Me.c_fyk_lab1.Visible = False
                Me.c_fyk_lab2.Visible = True
                Me.c_fyk_lab3.Visible = False
            Case NorNTC14gen08.ClassePre.Trecce, NorNTC14gen08.ClassePre.Trefoli
                Me.c_fyk_lab0.Visible = False
                Me.c_fyk_lab1.Visible = False
                Me.c_fyk_lab2.Visible = False
                Me.c_fyk_lab3.Visible = True
            Case Else
                Me.c_fyk_lab0.Visible = True
                Me.c_fyk_lab1.Visible = False
                Me.c_fyk_lab2.Visible = False
                Me.c_fyk_lab3.Visible = False
        End Select

        Me.c_ftk.NumReadOnly = (m_pre.Classe <> NorNTC14gen08.ClassePre.Personalizzato)
        Me.c_euk.NumReadOnly = (m_pre.Classe <> NorNTC14gen08.ClassePre.Personalizzato)
        ' The three derived values are always read-only whatever the class.
        Me.c_fyd.NumReadOnly = True
        Me.c_eyd.NumReadOnly = True
        Me.c_eud.NumReadOnly = True
    End Sub

    Private Sub SegnalaDatoCambiato()
        ' With no subscribers the invocation list does not exist, so the method returns early.
        If (Me.ISDatoCambiatoEvent Is Nothing) Then Return
        Dim d As [Delegate]
        ' Subscribers are called one by one in subscription order. An exception from one of them
        ' leaves the loop, so later subscribers are not called.
        For Each d In Me.ISDatoCambiatoEvent.GetInvocationList()
            Dim eh As ISDatoCambiatoEventHandler = d
            eh.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Private Sub c_cla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        If (Me.m_eventoff = True) Then Return
        Dim claid() As NorNTC14gen08.ClassePre = _
            System.Enum.GetValues(GetType(NorNTC14gen08.ClassePre))
        ' The event is raised only when the class really changes. Picking the same entry again
        ' only refreshes the fields.
        If (Me.m_pre.Classe <> claid(Me.c_cla.SelectedIndex)) Then
            Me.m_pre.Classe = claid(Me.c_cla.SelectedIndex)
            Me.SegnalaDatoCambiato()
        End If
        'Aggiorno tutto
        Me.m_eventoff = True
        ' The refresh runs even without a change, because a new class changes the displayed
        ' values, the read-only states and the visible fyk label.
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        If (Me.m_eventoff) Then Return
        ' The name is stored only for Personalizzato. For other classes the refresh below rewrites
        ' the text from m_pre.Nome.
        If (Me.m_pre.Classe = NorNTC14gen08.ClassePre.Personalizzato) AndAlso _
            Me.m_pre.Nome <> Me.c_nom.Text Then
            Me.m_pre.Nome = Me.c_nom.Text
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_tlc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tlc.SelectedIndexChanged
        If (Me.m_eventoff) Then Return
        ' The cases follow the item order set in CtrImposta. Any other index, such as -1, changes
        ' nothing.
        Select Case c_tlc.SelectedIndex
            Case 0
                If m_pre.TipoLeggeCostitutiva <> NorNTC14gen08.TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento Then
                    Me.m_pre.TipoLeggeCostitutiva = NorNTC14gen08.TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
                    Me.SegnalaDatoCambiato()
                End If
            Case 1
                If m_pre.TipoLeggeCostitutiva <> NorNTC14gen08.TipoLeggeCostitutivaPre.ElasticoPerfettamentePlasticoIndefinito Then
                    Me.m_pre.TipoLeggeCostitutiva = NorNTC14gen08.TipoLeggeCostitutivaPre.ElasticoPerfettamentePlasticoIndefinito
                    Me.SegnalaDatoCambiato()
                End If
        End Select
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_fyk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk.ISNumTextChanging
        If (Me.m_eventoff = True) Then Return
        ' Vetoes the edit before it is applied when the new value is zero or negative. For
        ' example, 0 or -5 is rejected and 0.1 is accepted.
        If (e.ValoreNuovo <= 0.0!) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_fyk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fyk.ISNumTextChanged
        If (Me.m_eventoff) Then Return
        ' Compares with the stored value so that reformatting the same number does not raise
        ' ISDatoCambiato.
        If m_pre.Fyk <> Me.c_fyk.NumValore Then
            Me.m_pre.Fyk = Me.c_fyk.NumValore
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        ' The refresh also recomputes the read-only derived fields shown from m_pre.
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_ftk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk.ISNumTextChanging
        If (Me.m_eventoff = True) Then Return
        ' Follows the same rule as fyk: only strictly positive values are accepted.
        If (e.ValoreNuovo <= 0.0!) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_ftk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ftk.ISNumTextChanged
        If (Me.m_eventoff) Then Return
        If m_pre.Ftk <> Me.c_ftk.NumValore Then
            Me.m_pre.Ftk = Me.c_ftk.NumValore
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_euk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_euk.ISNumTextChanging
        If (Me.m_eventoff = True) Then Return
        ' Only strictly positive values are accepted.
        If (e.ValoreNuovo <= 0.0!) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_euk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_euk.ISNumTextChanged
        If (Me.m_eventoff) Then Return
        ' Unlike fyk and ftk, this value is stored only when the class is Personalizzato.
        If Me.m_pre.Classe = NorNTC14gen08.ClassePre.Personalizzato AndAlso _
            m_pre.Epsuk <> Me.c_euk.NumValore Then
            Me.m_pre.Epsuk = Me.c_euk.NumValore
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_gs_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gs.ISNumTextChanging
        If (Me.m_eventoff = True) Then Return
        ' The lower limit here is 1, not 0. For example, 0.9 is rejected, while 1.0 and 1.15 are
        ' accepted.
        If (e.ValoreNuovo < 1.0!) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_gs_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gs.ISNumTextChanged
        If (Me.m_eventoff) Then Return
        ' A new Gammas changes the values read back from Fyd, Epsyd and Epsud, so the refresh
        ' below must follow.
        If m_pre.Gammas <> Me.c_gs.NumValore Then
            Me.m_pre.Gammas = Me.c_gs.NumValore
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub

    Private Sub c_es_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        If (Me.m_eventoff = True) Then Return
        ' Only strictly positive values are accepted. For example, 0 is rejected.
        If (e.ValoreNuovo <= 0.0!) Then e.ConsentiModifica = False
    End Sub
    Private Sub c_es_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_es.ISNumTextChanged
        If (Me.m_eventoff) Then Return
        ' Stored regardless of class, because no Personalizzato check is made here.
        If m_pre.Es <> Me.c_es.NumValore Then
            Me.m_pre.Es = Me.c_es.NumValore
            Me.SegnalaDatoCambiato()
        End If
        Me.m_eventoff = True
        Me.CtrAggiorna()
        Me.m_eventoff = False
    End Sub


End Class
