' A dialog that collects options for generating cases: flags for which generation sets to produce,
' a verification type, and an optional 3×5 grid of actions. Rows are G1, G2 and Q; columns are V,
' Hx, Hy, Mx and My. The caller sets the Cas* properties before showing the dialog and reads them
' back after it closes with OK. Every property reads or writes a control directly, so the dialog
' holds no state of its own beyond its controls. The action grid is editable only while the
' c_agg_sol checkbox is ticked, and both the constructor and that checkbox's handler apply this
' rule.
Imports MideVan
Imports MideVan.Geo
Public Class DlgProponiCasi
    ''' <summary>
    ''' InitializeComponent must run first because it creates the controls configured below. The
    ''' grid is then set to 3 rows by 5 columns, and every cell is given a value before its enabled
    ''' state is tied to c_agg_sol.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Tabella azioni.
        c_agg_sol_val.GriImposta(3, 5, False)
        ' Width of the column that holds the row titles, separate from the 80-wide data columns.
        c_agg_sol_val.GriTitoloColLar = 40
        c_agg_sol_val.GriTitoloColonne(0).Larghezza = 80
        ' The three force columns (0 to 2) are numeric with the Forza quantity, and rounding is
        ' turned off so values keep the precision they were entered with.
        c_agg_sol_val.GriTitoloColonne(0).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_agg_sol_val.GriTitoloColonne(0).TipoDatoGrandezza = MideVan.UMisGrandezza.Forza
        c_agg_sol_val.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_agg_sol_val.GriTitoloColonne(0).Titolo = "V"
        c_agg_sol_val.GriTitoloColonne(0).Descrizione = "Sforzo verticale (asse Z)"
        c_agg_sol_val.GriTitoloColonne(1).Larghezza = 80
        c_agg_sol_val.GriTitoloColonne(1).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_agg_sol_val.GriTitoloColonne(1).TipoDatoGrandezza = MideVan.UMisGrandezza.Forza
        c_agg_sol_val.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_agg_sol_val.GriTitoloColonne(1).Titolo = "Hx"
        c_agg_sol_val.GriTitoloColonne(1).Descrizione = "Sforzo orizzontale (asse X)"
        c_agg_sol_val.GriTitoloColonne(2).Larghezza = 80
        c_agg_sol_val.GriTitoloColonne(2).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_agg_sol_val.GriTitoloColonne(2).TipoDatoGrandezza = MideVan.UMisGrandezza.Forza
        c_agg_sol_val.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_agg_sol_val.GriTitoloColonne(2).Titolo = "Hy"
        c_agg_sol_val.GriTitoloColonne(2).Descrizione = "Sforzo orizzontale (asse Y)"
        c_agg_sol_val.GriTitoloColonne(3).Larghezza = 80
        c_agg_sol_val.GriTitoloColonne(3).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        ' Columns 3 and 4 hold moments, so they use the Coppia quantity instead of Forza.
        c_agg_sol_val.GriTitoloColonne(3).TipoDatoGrandezza = MideVan.UMisGrandezza.Coppia
        c_agg_sol_val.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_agg_sol_val.GriTitoloColonne(3).Titolo = "Mx"
        c_agg_sol_val.GriTitoloColonne(3).Descrizione = "Momento (asse X)"
        c_agg_sol_val.GriTitoloColonne(4).Larghezza = 80
        c_agg_sol_val.GriTitoloColonne(4).TipoDato = MideVan.CtrGriStringhe.TabTipoDato.Numero
        c_agg_sol_val.GriTitoloColonne(4).TipoDatoGrandezza = MideVan.UMisGrandezza.Coppia
        c_agg_sol_val.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        c_agg_sol_val.GriTitoloColonne(4).Titolo = "My"
        c_agg_sol_val.GriTitoloColonne(4).Descrizione = "Momento (asse Y)"
        ' Titolo righe.
        c_agg_sol_val.GriTitoloRighe(0).Titolo = "G1"
        ' Row order fixes the mapping used by the action properties: row 0 is G1, row 1 is G2 and
        ' row 2 is Q.
        c_agg_sol_val.GriTitoloRighe(0).Descrizione = "Permanenti Strutturali"
        c_agg_sol_val.GriTitoloRighe(1).Titolo = "G2"
        c_agg_sol_val.GriTitoloRighe(1).Descrizione = "Permanenti Non Strutturali"
        c_agg_sol_val.GriTitoloRighe(2).Titolo = "Q"
        c_agg_sol_val.GriTitoloRighe(2).Descrizione = "Variabili"
        ' Valori zero.
        c_agg_sol_val.GriValoreNumero(0, 0) = 0.0
        ' All fifteen cells start at zero, so an untouched grid makes the action getters return
        ' sextets with zero forces and moments.
        c_agg_sol_val.GriValoreNumero(0, 1) = 0.0
        c_agg_sol_val.GriValoreNumero(0, 2) = 0.0
        c_agg_sol_val.GriValoreNumero(0, 3) = 0.0
        c_agg_sol_val.GriValoreNumero(0, 4) = 0.0
        c_agg_sol_val.GriValoreNumero(1, 0) = 0.0
        c_agg_sol_val.GriValoreNumero(1, 1) = 0.0
        c_agg_sol_val.GriValoreNumero(1, 2) = 0.0
        c_agg_sol_val.GriValoreNumero(1, 3) = 0.0
        c_agg_sol_val.GriValoreNumero(1, 4) = 0.0
        c_agg_sol_val.GriValoreNumero(2, 0) = 0.0
        c_agg_sol_val.GriValoreNumero(2, 1) = 0.0
        c_agg_sol_val.GriValoreNumero(2, 2) = 0.0
        c_agg_sol_val.GriValoreNumero(2, 3) = 0.0
        c_agg_sol_val.GriValoreNumero(2, 4) = 0.0
        ' Abilita controlli.
        c_agg_sol_val.Enabled = c_agg_sol.Checked
    End Sub
    ''' <summary>
    ''' Each Boolean Cas* property is a plain pass-through to one checkbox; setting it ticks or
    ''' clears that checkbox, and reading it reports the checkbox's current state.
    ''' </summary>
    Friend Property CasGeneraDM88 As Boolean
        Get
            Return c_gen_dm88.Checked
        End Get
        Set(value As Boolean)
            c_gen_dm88.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC08Approccio1 As Boolean
        Get
            Return c_gen_ntc08app1.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc08app1.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC08Approccio2 As Boolean
        Get
            Return c_gen_ntc08app2.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc08app2.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC08Equ As Boolean
        Get
            Return c_gen_ntc08equ.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc08equ.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC08Upl As Boolean
        Get
            Return c_gen_ntc08upl.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc08upl.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC18Approccio2 As Boolean
        Get
            Return c_gen_ntc18app2.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc18app2.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC18Equ As Boolean
        Get
            Return c_gen_ntc18equ.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc18equ.Checked = value
        End Set
    End Property
    Friend Property CasGeneraNTC18Upl As Boolean
        Get
            Return c_gen_ntc18upl.Checked
        End Get
        Set(value As Boolean)
            c_gen_ntc18upl.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' c_tver_0 is tested first. If it is checked the result is Drenato alone; if only c_tver_1 is
    ''' checked it is Drenato Or NonDrenato; if neither is checked it is Nessuno.
    ''' </summary>
    Friend Property CasTipoVerifica As Geo.Comportamento
        Get
            If c_tver_0.Checked Then
                Return Geo.Comportamento.Drenato
            ElseIf c_tver_1.Checked Then
                Return Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
            Else
                Return Geo.Comportamento.Nessuno
            End If
        End Get
        Set(value As Geo.Comportamento)
            ' Both flags present checks c_tver_1, and Drenato alone checks c_tver_0. Any other
            ' value clears both, so setting NonDrenato by itself reads back as Nessuno.
            If (value And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato AndAlso ((value And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato) Then
                c_tver_1.Checked = True
            ElseIf (value And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                c_tver_0.Checked = True
            Else
                c_tver_0.Checked = False
                c_tver_1.Checked = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the generation flags, this and the next two properties map one-to-one onto a checkbox.
    ''' </summary>
    Friend Property CasOpereDiSostegno As Boolean
        Get
            Return c_fond_opsos.Checked
        End Get
        Set(value As Boolean)
            c_fond_opsos.Checked = value
        End Set
    End Property
    Friend Property CasEliminaEsistenti As Boolean
        Get
            Return c_eli_esi.Checked
        End Get
        Set(value As Boolean)
            c_eli_esi.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Only controls whether the grid is enabled; the action getters still return the grid values
    ''' when this is false, so callers must check it themselves.
    ''' </summary>
    Friend Property CasGeneraAzioni As Boolean
        Get
            Return c_agg_sol.Checked
        End Get
        Set(value As Boolean)
            c_agg_sol.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a fresh sextet from grid row 0 on every read, so changing the returned object does
    ''' not change the grid. Only five members are filled; anything else keeps what New gives it.
    ''' </summary>
    Friend Property CasAzioniG1 As MideVan.SdcSestettoSol
        Get
            Dim sol As New MideVan.SdcSestettoSol
            ' Column-to-member mapping: 0 V to NorZ, 1 Hx to NorX, 2 Hy to NorY, 3 Mx to MomX, 4
            ' My to MomY.
            sol.NorZ = c_agg_sol_val.GriValoreNumero(0, 0)
            sol.NorX = c_agg_sol_val.GriValoreNumero(0, 1)
            sol.NorY = c_agg_sol_val.GriValoreNumero(0, 2)
            sol.MomX = c_agg_sol_val.GriValoreNumero(0, 3)
            sol.MomY = c_agg_sol_val.GriValoreNumero(0, 4)
            Return sol
        End Get
        Set(value As MideVan.SdcSestettoSol)
            ' Writes the same five members back using the getter's mapping; keep the two in step
            ' with each other and with the column titles.
            c_agg_sol_val.GriValoreNumero(0, 0) = value.NorZ
            c_agg_sol_val.GriValoreNumero(0, 1) = value.NorX
            c_agg_sol_val.GriValoreNumero(0, 2) = value.NorY
            c_agg_sol_val.GriValoreNumero(0, 3) = value.MomX
            c_agg_sol_val.GriValoreNumero(0, 4) = value.MomY
        End Set
    End Property
    ''' <summary>
    ''' Same mapping as CasAzioniG1, applied to row 1 (G2).
    ''' </summary>
    Friend Property CasAzioniG2 As MideVan.SdcSestettoSol
        Get
            Dim sol As New MideVan.SdcSestettoSol
            sol.NorZ = c_agg_sol_val.GriValoreNumero(1, 0)
            sol.NorX = c_agg_sol_val.GriValoreNumero(1, 1)
            sol.NorY = c_agg_sol_val.GriValoreNumero(1, 2)
            sol.MomX = c_agg_sol_val.GriValoreNumero(1, 3)
            sol.MomY = c_agg_sol_val.GriValoreNumero(1, 4)
            Return sol
        End Get
        Set(value As MideVan.SdcSestettoSol)
            ' Writes the G2 sextet into row 1 with the same column order.
            c_agg_sol_val.GriValoreNumero(1, 0) = value.NorZ
            c_agg_sol_val.GriValoreNumero(1, 1) = value.NorX
            c_agg_sol_val.GriValoreNumero(1, 2) = value.NorY
            c_agg_sol_val.GriValoreNumero(1, 3) = value.MomX
            c_agg_sol_val.GriValoreNumero(1, 4) = value.MomY
        End Set
    End Property
    ''' <summary>
    ''' Same mapping as CasAzioniG1, applied to row 2 (Q).
    ''' </summary>
    Friend Property CasAzioniQ As MideVan.SdcSestettoSol
        Get
            Dim sol As New MideVan.SdcSestettoSol
            sol.NorZ = c_agg_sol_val.GriValoreNumero(2, 0)
            sol.NorX = c_agg_sol_val.GriValoreNumero(2, 1)
            sol.NorY = c_agg_sol_val.GriValoreNumero(2, 2)
            sol.MomX = c_agg_sol_val.GriValoreNumero(2, 3)
            sol.MomY = c_agg_sol_val.GriValoreNumero(2, 4)
            Return sol
        End Get
        Set(value As MideVan.SdcSestettoSol)
            ' Writes the Q sextet into row 2 with the same column order.
            c_agg_sol_val.GriValoreNumero(2, 0) = value.NorZ
            c_agg_sol_val.GriValoreNumero(2, 1) = value.NorX
            c_agg_sol_val.GriValoreNumero(2, 2) = value.NorY
            c_agg_sol_val.GriValoreNumero(2, 3) = value.MomX
            c_agg_sol_val.GriValoreNumero(2, 4) = value.MomY
        End Set
    End Property
    ''' <summary>
    ''' Keeps the grid's enabled state matching the checkbox after construction, repeating the rule
    ''' the constructor applies at startup.
    ''' </summary>
    Private Sub c_agg_sol_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_agg_sol.CheckedChanged
        c_agg_sol_val.Enabled = c_agg_sol.Checked
    End Sub
    ''' <summary>
    ''' Accepts every proposed text change in the grid without any check in this handler.
    ''' </summary>
    Private Sub c_agg_sol_val_ISGriTextChanging(sender As System.Object, e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_agg_sol_val.ISGriTextChanging
        e.ConsentiModifica = True
    End Sub
    ''' <summary>
    ''' Sets DialogResult to OK before closing so the caller can tell confirmation from cancellation
    ''' and decide whether to read the properties.
    ''' </summary>
    Private Sub c_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_ok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Cancel leaves the controls as they are; the result value is what signals that the caller
    ''' should ignore them.
    ''' </summary>
    Private Sub c_annulla_Click(sender As System.Object, e As System.EventArgs) Handles c_annulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
