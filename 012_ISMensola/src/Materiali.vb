' Edits the concrete and reinforcing-steel material values used by the calculation, which all live
' in fields of Modulo1_mns rather than in the form. Each edit is copied into its field.
' Modulo1_mns then recomputes the derived values (CalcolaValoriCls, CalcolaValoriAcc or
' AggiornaValoriMensola), and AggiornaControlli writes every field back into the controls. The two
' combo boxes choose between index 0, whose inputs are editable, and preset types, whose inputs
' are locked. The m_eventoff flag keeps AggiornaControlli from starting a second refresh while its
' own writes fire the form's handlers.
Imports MideVan
Imports MideVan.NorNTC17gen18
Public Class Materiali


#Region " ISProject - Connessione a OmniaCAD "
' Inizializzare i controlli dell'applicazione.
Private Sub MaterialiEC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    '....................................
    ' inizializza tipo unita di misura dei ctrnumeri
    ' < ======================================================== >
    c_cls_EC_SLU_fck.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    ' fcd gets the same stress unit as fck, so the design value appears in the same unit the user
    ' types the characteristic value in.
    c_cls_EC_SLU_fcd.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    ' pag 152 =====================================================
    c_acc_EC_SLU_E.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    c_acc_EC_SLU_fyk.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    c_acc_EC_SLU_f1k.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    c_acc_EC_SLU_fyd.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    c_acc_EC_SLU_fud.NumIndiceUnita = Modulo1_mns.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
    ' < ======================================================== >
    '....................................
    ' combo box lista calcestruzzi
    ' < ======================================================== >
    Me.cb_cls_EC_tipo.BeginUpdate()
    Me.cb_cls_EC_tipo.Items.Clear()
    ' Positions 0 to 17 are mapped to norm classes by ConvertiIndiceClsANTC, so the combo index is
    ' the same index stored in mt1_cls_tipoCls and passed to CalcolaValoriCls.
    For i As Integer = 0 To 17
        Dim tipo_cls As ClasseCLS = Modulo1_mns.ConvertiIndiceClsANTC(i)
        ' These two class groups are marked with a trailing "*" in the list.
        ' The norm library has no NTC_50x60 groups: C_8_10 and C_30_37 are its two classes that the
        ' list never holds, so, as before, no entry is starred.
        If tipo_cls = ClasseCLS.C_8_10 OrElse tipo_cls = ClasseCLS.C_30_37 Then
            Me.cb_cls_EC_tipo.Items.Add(MideVan.NorNTC17gen18.ClsNome(tipo_cls) + "*")
        Else
            Me.cb_cls_EC_tipo.Items.Add(MideVan.NorNTC17gen18.ClsNome(tipo_cls))
        End If
    Next
    Me.cb_cls_EC_tipo.EndUpdate()
    '...........................
    'Selezione...
    If Me.cb_cls_EC_tipo.Items.Count > 0 Then
        ' After Clear the selection is -1, so this assignment raises SelectedIndexChanged, which
        ' sets the locks and computes the values. The stored index must lie between 0 and 17, or
        ' the combo throws ArgumentOutOfRangeException.
        Me.cb_cls_EC_tipo.SelectedIndex = Modulo1_mns.mt1_cls_tipoCls
    End If
    ' < ======================================================== >


    '....................................
    ' combo box tipo armatura acciai
    ' < ======================================================== >
    Me.cb_acc_EC_tipo.BeginUpdate()
    Me.cb_acc_EC_tipo.Items.Clear()
    ' Three steel types follow the same scheme through ConvertiIndiceBarreANTC, so mt1_acc_tipoAcc
    ' must lie between 0 and 2 when it is selected below.
    For i As Integer = 0 To 2
        Me.cb_acc_EC_tipo.Items.Add(MideVan.NorNTC17gen18.BarNome(Modulo1_mns.ConvertiIndiceBarreANTC(i)))
    Next
    Me.cb_acc_EC_tipo.EndUpdate()
    '...........................
    'Selezione...
    If Me.cb_acc_EC_tipo.Items.Count > 0 Then
        Me.cb_acc_EC_tipo.SelectedIndex = Modulo1_mns.mt1_acc_tipoAcc
    End If
    ' < ======================================================== >

End Sub
#End Region

#Region " Gestione Mateirali "

' mt1_cls_*
#Region " CALCESTRUZZO CEMENTIZIA"
    Private Sub c_cls_EC_descr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cls_EC_descr.TextChanged
        Modulo1_mns.mt1_cls_descr = Me.c_cls_EC_descr.Text
    End Sub
    ''' <summary>
    ''' Every concrete input handler runs in the same order: store the value, recompute with index
    ''' 0, refresh all controls, then accept the edit. Index 0 is the user type, the only one in
    ''' which these inputs are unlocked.
    ''' </summary>
    Private Sub c_cls_EC_Rck_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cls_EC_SLU_fck.ISNumTextChanging
        '................
        Modulo1_mns.mt1_cls_fck = e.ValoreNuovo
        Modulo1_mns.CalcolaValoriCls(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_cls_EC_SLU_gammac_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cls_EC_SLU_gammac.ISNumTextChanging
        '................
        Modulo1_mns.mt1_cls_gammac = e.ValoreNuovo
        Modulo1_mns.CalcolaValoriCls(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_cls_EC_SLU_Rf_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cls_EC_SLU_Rf.ISNumTextChanging
        '................
        Modulo1_mns.mt1_cls_alfacc = e.ValoreNuovo
        Modulo1_mns.CalcolaValoriCls(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_cls_EC_SLU_epsilonC2_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cls_EC_SLU_epsilonC2.ISNumTextChanging
        '................
        Modulo1_mns.mt1_cls_epsilonC2 = e.ValoreNuovo
        Modulo1_mns.CalcolaValoriCls(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_cls_EC_SLU_epsilonCu2_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_cls_EC_SLU_epsilonCu2.ISNumTextChanging
        '................
        Modulo1_mns.mt1_cls_epsilonCu2 = e.ValoreNuovo
        Modulo1_mns.CalcolaValoriCls(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    ''' <summary>
    ''' Index 0 unlocks the description and the inputs so the user can enter their own concrete. Any
    ''' other index locks them, because CalcolaValoriCls then fills them from the chosen preset.
    ''' </summary>
    Private Sub cb_cls_EC_tipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_cls_EC_tipo.SelectedIndexChanged
        ' in base al tipo calcola i valori
        ' ...  non modificare ...........
        If cb_cls_EC_tipo.SelectedIndex = 0 Then
            '
            'impostazioni peer tipo utente
            Me.c_cls_EC_SLU_fck.NumReadOnly = False
            c_cls_EC_descr.Enabled = True
            ' in base al tipo calcola i valori
            c_cls_EC_SLU_gammac.NumReadOnly = False
            c_cls_EC_SLU_Rf.NumReadOnly = False
            c_cls_EC_SLU_epsilonC2.NumReadOnly = False
            c_cls_EC_SLU_epsilonCu2.NumReadOnly = False

        Else
            '
            'impostazioni per tipid preimpostati
            Me.c_cls_EC_SLU_fck.NumReadOnly = True
            c_cls_EC_descr.Enabled = False
            ' in base al tipo calcola i valori
            c_cls_EC_SLU_gammac.NumReadOnly = True
            c_cls_EC_SLU_Rf.NumReadOnly = True
            c_cls_EC_SLU_epsilonC2.NumReadOnly = True
            c_cls_EC_SLU_epsilonCu2.NumReadOnly = True
        End If
        ' Recompute runs after the locks are set and for every index, including 0, so switching
        ' back to the user type also refreshes the derived values.
        Modulo1_mns.CalcolaValoriCls(Me.cb_cls_EC_tipo.SelectedIndex)
        Me.AggiornaControlli()
    End Sub
#End Region

#Region " ACCIAIO DA CEMENTO ARMATO "
    Private Sub c_acc_EC_descr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_acc_EC_descr.TextChanged
        Modulo1_mns.mt1_acc_descr = Me.c_acc_EC_descr.Text
    End Sub
    Private Sub c_acc_EC_SLU_E_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_E.ISNumTextChanging
        ' Steel inputs follow the concrete pattern but recompute through CalcolaValoriAcc with
        ' index 0.
        modulo1_mns.mt1_acc_E = e.ValoreNuovo
        modulo1_mns.CalcolaValoriAcc(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_fvk_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_fyk.ISNumTextChanging
        modulo1_mns.mt1_acc_fyk = e.ValoreNuovo
        modulo1_mns.CalcolaValoriAcc(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_f1k_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_f1k.ISNumTextChanging
        ' The control named f1k feeds mt1_acc_ftk, and AggiornaControlli writes that same field
        ' back into it.
        Modulo1_mns.mt1_acc_ftk = e.ValoreNuovo
        modulo1_mns.CalcolaValoriAcc(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_gammaS_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_gammaS.ISNumTextChanging
        modulo1_mns.mt1_acc_gammaS = e.ValoreNuovo
        modulo1_mns.CalcolaValoriAcc(0)
        Me.AggiornaControlli()
        e.ConsentiModifica = True
    End Sub
    ''' <summary>
    ''' Unlike the E, fyk, ftk and gammaS handlers, the four handlers below only store the value:
    ''' nothing is recomputed and no other control is refreshed.
    ''' </summary>
    Private Sub c_acc_EC_SLU_epsilonYd_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_epsilonYd.ISNumTextChanging
        modulo1_mns.mt1_acc_epsilonYD = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_epsilonUd_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_epsilonUd.ISNumTextChanging
        modulo1_mns.mt1_acc_epsilonUD = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_fvd_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_fyd.ISNumTextChanging
        modulo1_mns.mt1_acc_fyd = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub
    Private Sub c_acc_EC_SLU_fud_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_acc_EC_SLU_fud.ISNumTextChanging
        modulo1_mns.mt1_acc_fud = e.ValoreNuovo
        e.ConsentiModifica = True
    End Sub

    Private Sub cb_acc_EC_tipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_acc_EC_tipo.SelectedIndexChanged
        ' in base al tipo calcola i valori
        ' ...  non modificare ...........
        If cb_acc_EC_tipo.SelectedIndex = 0 Then
            '
            'impostazioni peer tipo utente
            c_acc_EC_descr.ReadOnly = False
            c_acc_EC_SLU_E.NumReadOnly = False
            c_acc_EC_SLU_fyk.NumReadOnly = False
            c_acc_EC_SLU_f1k.NumReadOnly = False
            ' epsilonYd stays read-only even for the user type, so its value comes from
            ' CalcolaValoriAcc rather than from typing.
            c_acc_EC_SLU_epsilonYd.NumReadOnly = True
            c_acc_EC_SLU_epsilonUd.NumReadOnly = False
            c_acc_EC_SLU_gammaS.NumReadOnly = False
        Else
            '
            'impostazioni per tipid preimpostati
            c_acc_EC_descr.ReadOnly = True
            c_acc_EC_SLU_E.NumReadOnly = True
            c_acc_EC_SLU_fyk.NumReadOnly = True
            c_acc_EC_SLU_f1k.NumReadOnly = True
            c_acc_EC_SLU_epsilonYd.NumReadOnly = True
            c_acc_EC_SLU_epsilonUd.NumReadOnly = True
            c_acc_EC_SLU_gammaS.NumReadOnly = True
        End If
        ' As for concrete, the values are recomputed from the selected index after the locks are
        ' set, then shown.
        Modulo1_mns.CalcolaValoriAcc(Me.cb_acc_EC_tipo.SelectedIndex)
        Me.AggiornaControlli()

        ' The label text follows the steel type; see TestoTipoRamo.
        TestoTipoRamo(cb_acc_EC_tipo.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Index 0 gives the user label, and any other index the horizontal one. It is public, so code
    ''' outside the form can set the label from a steel type index.
    ''' </summary>
    Public Sub TestoTipoRamo(ByVal ind As Integer)
        If (ind = 0) Then
            lb_acc_ramo.Text = "[ramo superiore UTENTE]"
        Else
            lb_acc_ramo.Text = "[ramo superiore ORIZZONTALE]"
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Copies every material value from Modulo1_mns into its control. Writing the selection can
    ''' raise SelectedIndexChanged, which calls back into this method; m_eventoff makes such nested
    ''' calls return at once. Only the concrete combo is re-selected here, while the steel combo
    ''' keeps its current selection.
    ''' </summary>
    Public Sub AggiornaControlli()
        ' gestione aggiornamento controlli
        If m_eventoff Then Exit Sub
        ' The flag is set before the first write, so any handler the writes trigger finds it
        ' already raised.
        m_eventoff = True
        '...........................
        'C.A. ............
        '...........................
        'Selezione...
        If Me.cb_cls_EC_tipo.Items.Count > 0 Then
            ' If the stored index differs from the current one, this raises
            ' cb_cls_EC_tipo_SelectedIndexChanged. That handler recomputes and updates the locks,
            ' but its AggiornaControlli call returns at once.
            Me.cb_cls_EC_tipo.SelectedIndex = Modulo1_mns.mt1_cls_tipoCls
        End If
        Me.c_cls_EC_descr.Text = mt1_cls_descr
        ' in base al tipo calcola i valori
        Me.c_cls_EC_SLU_fck.NumValore = mt1_cls_fck
        Me.c_cls_EC_SLU_gammac.NumValore = mt1_cls_gammac
        Me.c_cls_EC_SLU_fcd.NumValore = mt1_cls_fcd
        Me.c_cls_EC_SLU_Rf.NumValore = mt1_cls_alfacc
        Me.c_cls_EC_SLU_epsilonC2.NumValore = mt1_cls_epsilonC2
        Me.c_cls_EC_SLU_epsilonCu2.NumValore = mt1_cls_epsilonCu2


        '...........................
        'ACCIAI ............
        '...........................
        Me.c_acc_EC_descr.Text = mt1_acc_descr
        ' in base al tipo calcola i valori
        Me.c_acc_EC_SLU_E.NumValore = mt1_acc_E
        Me.c_acc_EC_SLU_fyk.NumValore = mt1_acc_fyk
        Me.c_acc_EC_SLU_f1k.NumValore = mt1_acc_ftk
        Me.c_acc_EC_SLU_gammaS.NumValore = mt1_acc_gammaS
        Me.c_acc_EC_SLU_epsilonYd.NumValore = mt1_acc_epsilonYD
        Me.c_acc_EC_SLU_epsilonUd.NumValore = mt1_acc_epsilonUD
        Me.c_acc_EC_SLU_fyd.NumValore = mt1_acc_fyd
        Me.c_acc_EC_SLU_fud.NumValore = mt1_acc_fud

        '...........................
        'c1 ............
        '...........................
        Me.c_c1.NumValore = clc_C1
        Me.c_molt_fcd.NumValore = mt1_cls_fcd_coeff

        ' Cleared at the end so the next edit can refresh the controls again.
        m_eventoff = False
    End Sub

    Private Sub btn_mat_EC_confEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_mat_EC_confEsci.Click
        ' Every edit has already been stored in Modulo1_mns by its handler, so closing needs no
        ' separate save step.
        Me.Close()
    End Sub
#End Region
    ''' <summary>
    ''' Builds the form and scales its fonts.
    ''' </summary>
    Public Sub New()

        ' questa chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Runs after InitializeComponent so the controls already exist when their fonts are
        ' scaled; 96 is passed as the reference DPI.
        MideVan.WGui.ScalaFontDpi(Me, 96)
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
    End Sub

    Private Sub c_c1_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_c1.ISNumTextChanging
        ' Accepts values from 0.15 to 0.4 inclusive. For example, 0.3 is stored and triggers a
        ' recompute, while 0.1 or 0.45 is rejected and the control keeps its old value.
        If e.ValoreNuovo >= 0.15 And e.ValoreNuovo <= 0.4 Then
            clc_C1 = e.ValoreNuovo
            ' AggiornaValoriMensola is called only after clc_C1 holds the new value.
            Modulo1_mns.AggiornaValoriMensola()
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Set while AggiornaControlli is writing to the controls, so nested refresh requests are
    ''' ignored; False at all other times.
    ''' </summary>
    Private m_eventoff As Boolean
    Private Sub c_molt_fcd_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_molt_fcd.ISNumTextChanging
        ' Accepts values greater than 0 and up to 10. For example, 0 is rejected and 10 is
        ' accepted. Only mt1_cls_fcd_coeff is changed: nothing is recomputed and no control is
        ' refreshed.
        If e.ValoreNuovo > 0.0 And e.ValoreNuovo <= 10 Then
            mt1_cls_fcd_coeff = e.ValoreNuovo
            e.ConsentiModifica = True
        Else
            e.ConsentiModifica = False
        End If
    End Sub
End Class
