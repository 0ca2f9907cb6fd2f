Imports MideVan

Public Class DlgModificaCasi
    ''' <summary>
    ''' Builds the dialog with every check on "Non Modificare" and every value box unticked, so if
    ''' the user changes nothing, all the properties return Nothing.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.c_sol_v.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1)
        ' This must come after InitializeComponent, which creates the controls. V, Hx and Hy show
        ' values in the unit the project uses for the Peso type.
        Me.c_sol_v.NumIndiceUnita = IperFond.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
        Me.c_sol_v.NumOpzioni.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        Me.c_sol_hx.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_hx.NumIndiceUnita = IperFond.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
        Me.c_sol_hx.NumOpzioni.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        Me.c_sol_hy.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_hy.NumIndiceUnita = IperFond.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
        Me.c_sol_hy.NumOpzioni.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        Me.c_sol_mx.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Coppia, UMis.TipoDimensione.Diretta, 1)
        ' Moments take the unit index for Momento, not Peso, to match their Forza_Momento
        ' dimension.
        Me.c_sol_mx.NumIndiceUnita = IperFond.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti)
        Me.c_sol_mx.NumOpzioni.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        Me.c_sol_my.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Coppia, UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_my.NumIndiceUnita = IperFond.g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti)
        Me.c_sol_my.NumOpzioni.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
    End Sub

    ''' <summary>
    ''' Stato della opzione drenato
    ''' </summary>
    ''' <value>true: attiva, false: disattiva, nothing: non modificare</value>
    Friend ReadOnly Property CasCpScDren() As Boolean?
        Get
            ' The three radio buttons in each group are exclusive, so at most one of these tests
            ' passes. Nothing means leave this check as it is on every case.
            If c_cpsc_dr_att.Checked Then Return True
            If c_cpsc_dr_dis.Checked Then Return False
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato della opzione non drenato
    ''' </summary>
    ''' <value>true: attiva, false: disattiva, nothing: non modificare</value>
    Friend ReadOnly Property CasCpScNonDren() As Boolean?
        Get
            If c_cpsc_nd_att.Checked Then Return True
            If c_cpsc_nd_dis.Checked Then Return False
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato della opzione ribaltamento
    ''' </summary>
    ''' <value>true: attiva, false: disattiva, nothing: non modificare</value>
    Friend ReadOnly Property CasRibaltamento() As Boolean?
        Get
            If c_rib_att.Checked Then Return True
            If c_rib_dis.Checked Then Return False
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato della opzione sollevamento
    ''' </summary>
    ''' <value>true: attiva, false: disattiva, nothing: non modificare</value>
    Friend ReadOnly Property CasSollevamento() As Boolean?
        Get
            If c_sol_att.Checked Then Return True
            If c_sol_dis.Checked Then Return False
            Return Nothing
        End Get
    End Property

#Region "Sollecitazioni"
    ''' <summary>
    ''' Stato dell'opzione v
    ''' </summary>
    ''' <value>un valore impostato, Nothing: non modificare</value>
    Friend ReadOnly Property CasSolV() As Double?
        Get
            ' The value counts only while its box is ticked. An unticked box returns Nothing even
            ' when the field holds a number, so that component stays unchanged.
            If c_sol_v_att.Checked Then Return c_sol_v.NumValore
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato dell'opzione hx
    ''' </summary>
    ''' <value>un valore impostato, Nothing: non modificare</value>
    Friend ReadOnly Property CasSolHx() As Double?
        Get
            If c_sol_hx_att.Checked Then Return c_sol_hx.NumValore
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato dell'opzione hy
    ''' </summary>
    ''' <value>un valore impostato, Nothing: non modificare</value>
    Friend ReadOnly Property CasSolHy() As Double?
        Get
            If c_sol_hy_att.Checked Then Return c_sol_hy.NumValore
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato dell'opzione mx
    ''' </summary>
    ''' <value>un valore impostato, Nothing: non modificare</value>
    Friend ReadOnly Property CasSolMx() As Double?
        Get
            If c_sol_mx_att.Checked Then Return c_sol_mx.NumValore
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Stato dell'opzione my
    ''' </summary>
    ''' <value>un valore impostato, Nothing: non modificare</value>
    Friend ReadOnly Property CasSolMy() As Double?
        Get
            If c_sol_my_att.Checked Then Return c_sol_my.NumValore
            Return Nothing
        End Get
    End Property
#End Region

    Private Sub c_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ok.Click
        ' The caller tells apply from cancel by this result. Closing the dialog with the window's
        ' close box also gives Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_annulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
