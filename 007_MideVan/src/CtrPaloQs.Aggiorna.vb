' Refreshes this user control's editors from the data held in m_mqs, with one panel per
' calculation-method type from GeoPaloMetQsAssegnato through GeoPaloMetQsBustamanteGianeselli,
' then the list that picks how the methods are combined and a five-level wizard list. CtrAggiorna
' runs strictly top to bottom. For each method panel it shows the type's shared description, the
' active flag and the coefficient, then that method's own options. Enum values choose radio
' options or list indexes, and the mode choice enables only the input that mode uses. Lists and
' grids are built on the first call, or whenever their entry count or size is not the expected
' one, so later calls only rewrite values. Several fractions and ratios are clamped inside m_mqs
' before they are shown, so a refresh also changes the model, and the enablement of c_cutr is read
' from m_oc rather than from m_mqs.
Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Pushes values one way, from m_mqs into the controls. The only control state it reads is list
    ''' entry counts and grid sizes, which decide whether to rebuild. m_mqs, every nested ...Dati
    ''' object it reaches and m_oc are dereferenced without checks, so all must be set before the
    ''' call. Otherwise it stops with a NullReferenceException partway through, leaving some panels
    ''' refreshed and others stale.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' Every method panel starts with the same three steps. The description comes from the
        ' type's shared Descrizione, the ...Attivo flag goes into the title check, and the ...Coef
        ' value goes into the coefficient editor through CDec because that editor's Value takes a
        ' Decimal.
        c_asseg_des.Text = GeoPaloMetQsAssegnato.Descrizione
        c_asseg_tit.Checked = m_mqs.MetAssegnatoAttivo
        c_asseg_coe.Value = CDec(m_mqs.MetAssegnatoCoef)
        ' NumValore editors take the stored number directly, without CDec and without clamping.
        ' Here the CompLim pair is loaded first, then the TrazLim pair, each as a friction value
        ' followed by its ratio.
        c_asseg_fsc.NumValore = m_mqs.MetAssegnatoDati.AttritoCompLim
        c_asseg_sdc.Value = CDec(m_mqs.MetAssegnatoDati.RapportoSDCompLim)
        c_asseg_fst.NumValore = m_mqs.MetAssegnatoDati.AttritoTrazLim
        c_asseg_sdt.Value = CDec(m_mqs.MetAssegnatoDati.RapportoSDTrazLim)
        c_gener_des.Text = GeoPaloMetQsGenerale.Descrizione
        c_gener_tit.Checked = m_mqs.MetGeneraleAttivo
        c_gener_coe.Value = CDec(m_mqs.MetGeneraleCoef)
        ' l'angolo di attrito è specificato direttamente dall'utente
        '    oppure si ricava l'angolo di attrito da un coefficiente per fi variabile da 0=Nessuno a 1=Tutto
        If c_gener_md.Items.Count <> 2 Then
            ' BeginUpdate and EndUpdate suppress redrawing while the entries are replaced, so the
            ' list repaints once instead of once per entry.
            c_gener_md.BeginUpdate()
            c_gener_md.Items.Clear()
            c_gener_md.Items.Add("Usa l'angolo di attrito delta specificato")
            c_gener_md.Items.Add("Ricava delta da coefficiente per fi")
            c_gener_md.EndUpdate()
        End If
        ' The list is filled before SelectedIndex is set because setting an index beyond the
        ' current entries throws. Any TipoDelta other than Assegnato lands on index 1. The two
        ' inputs are toggled as a pair, so exactly one is editable: d takes a single direct value,
        ' and the d1 grid holds the per-material coefficients.
        If m_mqs.MetGeneraleDati.MetAttritoPaloTerreno = GeoPaloMetQsGenerale.TipoDelta.Assegnato Then
            c_gener_md.SelectedIndex = 0
            c_gener_d.Enabled = True
            c_gener_d1.Enabled = False
        Else
            c_gener_md.SelectedIndex = 1
            c_gener_d.Enabled = False
            c_gener_d1.Enabled = True
        End If
        ' The direct value is written even when its editor is disabled, so switching the mode
        ' afterwards shows the stored number rather than a stale one.
        c_gener_d.NumValore = m_mqs.MetGeneraleDati.AttritoPaloTerreno
        ' The grid is set up only when its size differs from 2 rows by 6 columns. Once built,
        ' later calls skip the titles and formats and only write cell values. Row 0 is Inf and row
        ' 1 is Tri. Columns run Cls Pre, Cls Op, Acc, Leg, Spi, Alt, and the cell writes below
        ' depend on exactly that order.
        If c_gener_d1.GriNumRig <> 2 OrElse c_gener_d1.GriNumCol <> 6 Then
            ' The row and column counts are set first. The title entries that follow are then
            ' addressed only by indexes 0 to 1 and 0 to 5, inside those counts.
            c_gener_d1.GriNumRig = 2
            c_gener_d1.GriNumCol = 6
            c_gener_d1.GriTitoloRighe(0).Titolo = "Inf"
            c_gener_d1.GriTitoloRighe(0).Descrizione = "Palo Infisso"
            c_gener_d1.GriTitoloRighe(1).Titolo = "Tri"
            c_gener_d1.GriTitoloRighe(1).Descrizione = "Palo Trivellato"

            c_gener_d1.GriTitoloColonne(0).Titolo = "Cls Pre"
            c_gener_d1.GriTitoloColonne(0).Descrizione = "Cls prefabbricato"
            ' Every column is configured identically: a plain number, no unit quantity
            ' (UMisGrandezza.Nessuna) and rounding by decimals. Only the title and description
            ' change from column to column.
            c_gener_d1.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_d1.GriTitoloColonne(1).Titolo = "Cls Op"
            c_gener_d1.GriTitoloColonne(1).Descrizione = "Cls in opera"
            c_gener_d1.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_d1.GriTitoloColonne(2).Titolo = "Acc"
            c_gener_d1.GriTitoloColonne(2).Descrizione = "Acciaio"
            c_gener_d1.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_d1.GriTitoloColonne(3).Titolo = "Leg"
            c_gener_d1.GriTitoloColonne(3).Descrizione = "Legno"
            c_gener_d1.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_d1.GriTitoloColonne(4).Titolo = "Spi"
            c_gener_d1.GriTitoloColonne(4).Descrizione = "Spira vite acciaio"
            c_gener_d1.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_d1.GriTitoloColonne(5).Titolo = "Alt"
            c_gener_d1.GriTitoloColonne(5).Descrizione = "Altro materiale"
            c_gener_d1.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_d1.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_d1.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        End If
        ' Cells map to properties by suffix. The trailing Inf or Tri picks the row, and the
        ' material code (ClsPre, ClsOp, Acc, Leg, SpiAcc) picks the column. The Alt column, column
        ' 5, takes the property with no material code, so cell (1, 5) receives
        ' AttritoPaloTerrenoDaFiTri.
        c_gener_d1.GriValoreNumero(0, 0) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsPreInf
        c_gener_d1.GriValoreNumero(0, 1) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsOpInf
        c_gener_d1.GriValoreNumero(0, 2) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiAccInf
        c_gener_d1.GriValoreNumero(0, 3) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiLegInf
        c_gener_d1.GriValoreNumero(0, 4) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiSpiAccInf
        c_gener_d1.GriValoreNumero(0, 5) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiInf
        c_gener_d1.GriValoreNumero(1, 0) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsPreTri
        c_gener_d1.GriValoreNumero(1, 1) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiClsOpTri
        c_gener_d1.GriValoreNumero(1, 2) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiAccTri
        c_gener_d1.GriValoreNumero(1, 3) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiLegTri
        c_gener_d1.GriValoreNumero(1, 4) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiSpiAccTri
        c_gener_d1.GriValoreNumero(1, 5) = m_mqs.MetGeneraleDati.AttritoPaloTerrenoDaFiTri
        ' il coefficiente K è specificato direttamente dall'utente
        '    oppure si ricava K da un coefficiente per k0 variabile da 0=Nessuno a 1=Tutto
        If c_gener_mk.Items.Count <> 2 Then
            c_gener_mk.BeginUpdate()
            c_gener_mk.Items.Clear()
            c_gener_mk.Items.Add("Usa il coefficiente K specificato")
            c_gener_mk.Items.Add("Ricava K da coefficiente per k0")
            c_gener_mk.EndUpdate()
        End If
        ' Mirrors the delta block. Assegnato selects index 0 and enables the single K editor, and
        ' any other TipoK selects index 1 and enables the k1 grid instead.
        If m_mqs.MetGeneraleDati.MetCoefficienteSpinta = GeoPaloMetQsGenerale.TipoK.Assegnato Then
            c_gener_mk.SelectedIndex = 0
            c_gener_k.Enabled = True
            c_gener_k1.Enabled = False
        Else
            c_gener_mk.SelectedIndex = 1
            c_gener_k.Enabled = False
            c_gener_k1.Enabled = True
        End If
        ' Loaded whatever the mode, so the single K value is ready if the user switches back to
        ' Assegnato.
        c_gener_k.Value = CDec(m_mqs.MetGeneraleDati.CoefficienteSpinta)
        ' Same 2 by 6 layout and column order as the d1 grid. The two grids are configured
        ' separately, so a new material column has to be added to both setups and to both sets of
        ' cell writes.
        If c_gener_k1.GriNumRig <> 2 OrElse c_gener_k1.GriNumCol <> 6 Then
            c_gener_k1.GriNumRig = 2
            c_gener_k1.GriNumCol = 6
            c_gener_k1.GriTitoloRighe(0).Titolo = "Inf"
            c_gener_k1.GriTitoloRighe(0).Descrizione = "Palo Infisso"
            c_gener_k1.GriTitoloRighe(1).Titolo = "Tri"
            c_gener_k1.GriTitoloRighe(1).Descrizione = "Palo Trivellato"

            c_gener_k1.GriTitoloColonne(0).Titolo = "Cls Pre"
            c_gener_k1.GriTitoloColonne(0).Descrizione = "Cls prefabbricato"
            c_gener_k1.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_k1.GriTitoloColonne(1).Titolo = "Cls Op"
            c_gener_k1.GriTitoloColonne(1).Descrizione = "Cls in opera"
            c_gener_k1.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_k1.GriTitoloColonne(2).Titolo = "Acc"
            c_gener_k1.GriTitoloColonne(2).Descrizione = "Acciaio"
            c_gener_k1.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_k1.GriTitoloColonne(3).Titolo = "Leg"
            c_gener_k1.GriTitoloColonne(3).Descrizione = "Legno"
            c_gener_k1.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_k1.GriTitoloColonne(4).Titolo = "Spi"
            c_gener_k1.GriTitoloColonne(4).Descrizione = "Spira vite acciaio"
            c_gener_k1.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_gener_k1.GriTitoloColonne(5).Titolo = "Alt"
            c_gener_k1.GriTitoloColonne(5).Descrizione = "Altro materiale"
            c_gener_k1.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_gener_k1.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_gener_k1.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        End If
        ' Filled with the same row and column suffix mapping as d1, here from the
        ' CoefficienteSpintaSuK0 properties. Column 5 again takes the property without a material
        ' code.
        c_gener_k1.GriValoreNumero(0, 0) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsPreInf
        c_gener_k1.GriValoreNumero(0, 1) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsOpInf
        c_gener_k1.GriValoreNumero(0, 2) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0AccInf
        c_gener_k1.GriValoreNumero(0, 3) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0LegInf
        c_gener_k1.GriValoreNumero(0, 4) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0SpiAccInf
        c_gener_k1.GriValoreNumero(0, 5) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0Inf
        c_gener_k1.GriValoreNumero(1, 0) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsPreTri
        c_gener_k1.GriValoreNumero(1, 1) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0ClsOpTri
        c_gener_k1.GriValoreNumero(1, 2) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0AccTri
        c_gener_k1.GriValoreNumero(1, 3) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0LegTri
        c_gener_k1.GriValoreNumero(1, 4) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0SpiAccTri
        c_gener_k1.GriValoreNumero(1, 5) = m_mqs.MetGeneraleDati.CoefficienteSpintaSuK0Tri

        ' This RapportoZcDiametro belongs to MetGeneraleDati and is independent of the ratio of
        ' the same name shown in the Kulhavy panel.
        c_gener_dp.Value = CDec(m_mqs.MetGeneraleDati.RapportoZcDiametro)

        c_kulha_des.Text = GeoPaloMetQsKulhavy.Descrizione
        c_kulha_tit.Checked = m_mqs.MetKulhavyAttivo
        c_kulha_coe.Value = CDec(m_mqs.MetKulhavyCoef)
        c_kulha_dp.Value = CDec(m_mqs.MetKulhavyDati.RapportoZcDiametro)
        ' DeltaSuFi is forced into 0..1 in the model itself, then shown multiplied by 100. A
        ' stored 0.75 appears as 75, and a stored 1.2 is first cut to 1 in m_mqs and appears as
        ' 100.
        If m_mqs.MetKulhavyDati.DeltaSuFi < 0 Then m_mqs.MetKulhavyDati.DeltaSuFi = 0
        If m_mqs.MetKulhavyDati.DeltaSuFi > 1 Then m_mqs.MetKulhavyDati.DeltaSuFi = 1
        c_kulha_df.Value = CDec(m_mqs.MetKulhavyDati.DeltaSuFi * 100)
        ' KSuK0 gets the same clamp and ×100 scaling, so after a refresh both Kulhavy fractions
        ' lie in 0..1 in the model and in 0..100 on screen.
        If m_mqs.MetKulhavyDati.KSuK0 < 0 Then m_mqs.MetKulhavyDati.KSuK0 = 0
        If m_mqs.MetKulhavyDati.KSuK0 > 1 Then m_mqs.MetKulhavyDati.KSuK0 = 1
        c_kulha_fp.Value = CDec(m_mqs.MetKulhavyDati.KSuK0 * 100)
        ' Only Significativa checks pk_1, and every other Compattazione value falls to pk_0. Only
        ' the matching option is set to Checked; this code never unchecks the other one.
        Select Case m_mqs.MetKulhavyDati.Compattazione
            Case GeoPaloMetQsKulhavy.TipoCompattazione.Significativa : c_kulha_pk_1.Checked = True
            Case Else : c_kulha_pk_0.Checked = True
        End Select

        ' Meyerhof, De Beer, Reese and Reese-O'Neill get only the common description, active flag
        ' and coefficient; no method-specific data is read for them here.
        c_meyer_des.Text = GeoPaloMetQsMeyerhof.Descrizione
        c_meyer_tit.Checked = m_mqs.MetMeyerhofAttivo
        c_meyer_coe.Value = CDec(m_mqs.MetMeyerhofCoef)

        c_debee_des.Text = GeoPaloMetQsDeBeer.Descrizione
        c_debee_tit.Checked = m_mqs.MetDeBeerAttivo
        c_debee_coe.Value = CDec(m_mqs.MetDeBeerCoef)

        c_reese_des.Text = GeoPaloMetQsReese.Descrizione
        c_reese_tit.Checked = m_mqs.MetReeseAttivo
        c_reese_coe.Value = CDec(m_mqs.MetReeseCoef)

        c_reone_des.Text = GeoPaloMetQsReeseONeill.Descrizione
        c_reone_tit.Checked = m_mqs.MetReeseONeillAttivo
        c_reone_coe.Value = CDec(m_mqs.MetReeseONeillCoef)

        c_meard_des.Text = GeoPaloMetQsMeardi.Descrizione
        c_meard_tit.Checked = m_mqs.MetMeardiAttivo
        c_meard_coe.Value = CDec(m_mqs.MetMeardiCoef)
        ' The two Meardi values, GammaCls and ApprofondimentoMax, go to NumValore as stored, with
        ' no range check.
        c_meard_gc.NumValore = m_mqs.MetMeardiDati.GammaCls
        c_meard_zm.NumValore = m_mqs.MetMeardiDati.ApprofondimentoMax

        c_malfa_des.Text = GeoPaloMetQsAlfa.Descrizione
        c_malfa_tit.Checked = m_mqs.MetAlfaAttivo
        c_malfa_coe.Value = CDec(m_mqs.MetAlfaCoef)
        ' OlsonEDennis and DaMateriale pick options 1 and 2. Every other MetodoInfisso value,
        ' including any added later, falls to option 0.
        Select Case m_mqs.MetAlfaDati.MetInfisso
            Case GeoPaloMetQsAlfa.MetodoInfisso.OlsonEDennis : c_malfa_mi_1.Checked = True
            Case GeoPaloMetQsAlfa.MetodoInfisso.DaMateriale : c_malfa_mi_2.Checked = True
            Case Else : c_malfa_mi_0.Checked = True
        End Select
        ' The option-0 alpha is loaded whatever option is selected, so the editor already holds
        ' the stored value if the user picks option 0.
        c_malfa_mi_0_a.Value = CDec(m_mqs.MetAlfaDati.MetInf0Alfa)
        ' Single-row version of the material grid: one Inf row, the same six columns and
        ' GriTitoloColLar set to 0, a property the two-row grids never set. It is rebuilt only
        ' when its size differs from 1 by 6.
        If c_malfa_mi_2_a.GriNumRig <> 1 OrElse c_malfa_mi_2_a.GriNumCol <> 6 Then
            c_malfa_mi_2_a.GriNumRig = 1
            c_malfa_mi_2_a.GriNumCol = 6
            c_malfa_mi_2_a.GriTitoloColLar = 0
            c_malfa_mi_2_a.GriTitoloRighe(0).Titolo = "Inf"
            c_malfa_mi_2_a.GriTitoloRighe(0).Descrizione = "Palo Infisso"

            c_malfa_mi_2_a.GriTitoloColonne(0).Titolo = "Cls Pre"
            c_malfa_mi_2_a.GriTitoloColonne(0).Descrizione = "Cls prefabbricato"
            c_malfa_mi_2_a.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mi_2_a.GriTitoloColonne(1).Titolo = "Cls Op"
            c_malfa_mi_2_a.GriTitoloColonne(1).Descrizione = "Cls in opera"
            c_malfa_mi_2_a.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mi_2_a.GriTitoloColonne(2).Titolo = "Acc"
            c_malfa_mi_2_a.GriTitoloColonne(2).Descrizione = "Acciaio"
            c_malfa_mi_2_a.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mi_2_a.GriTitoloColonne(3).Titolo = "Leg"
            c_malfa_mi_2_a.GriTitoloColonne(3).Descrizione = "Legno"
            c_malfa_mi_2_a.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mi_2_a.GriTitoloColonne(4).Titolo = "Spi"
            c_malfa_mi_2_a.GriTitoloColonne(4).Descrizione = "Spira vite acciaio"
            c_malfa_mi_2_a.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mi_2_a.GriTitoloColonne(5).Titolo = "Alt"
            c_malfa_mi_2_a.GriTitoloColonne(5).Descrizione = "Altro materiale"
            c_malfa_mi_2_a.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mi_2_a.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mi_2_a.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        End If
        ' Row 0 receives the six MetInf2Alfa values in column order, and column 5 takes
        ' MetInf2Alfa with no material code.
        c_malfa_mi_2_a.GriValoreNumero(0, 0) = m_mqs.MetAlfaDati.MetInf2AlfaClsPre
        c_malfa_mi_2_a.GriValoreNumero(0, 1) = m_mqs.MetAlfaDati.MetInf2AlfaClsOp
        c_malfa_mi_2_a.GriValoreNumero(0, 2) = m_mqs.MetAlfaDati.MetInf2AlfaAcc
        c_malfa_mi_2_a.GriValoreNumero(0, 3) = m_mqs.MetAlfaDati.MetInf2AlfaLeg
        c_malfa_mi_2_a.GriValoreNumero(0, 4) = m_mqs.MetAlfaDati.MetInf2AlfaSpiAcc
        c_malfa_mi_2_a.GriValoreNumero(0, 5) = m_mqs.MetAlfaDati.MetInf2Alfa
        ' Skempton, StasEKulhavy and DaMateriale map to options 1 to 3, and any other
        ' MetodoTrivellato value maps to option 0.
        Select Case m_mqs.MetAlfaDati.MetTrivellato
            Case GeoPaloMetQsAlfa.MetodoTrivellato.Skempton : c_malfa_mt_1.Checked = True
            Case GeoPaloMetQsAlfa.MetodoTrivellato.StasEKulhavy : c_malfa_mt_2.Checked = True
            Case GeoPaloMetQsAlfa.MetodoTrivellato.DaMateriale : c_malfa_mt_3.Checked = True
            Case Else : c_malfa_mt_0.Checked = True
        End Select
        c_malfa_mt_0_a.Value = CDec(m_mqs.MetAlfaDati.MetTri0Alfa)
        ' MetTri1Coef is clamped to 0..1 in the model. It is then shown as 0.3 + 0.3 × coef, a
        ' value between 0.3 and 0.6, not as a percentage. A coef of 0.5 shows 0.45, and a stored
        ' -0.2 is first cut to 0 and shows 0.3.
        If m_mqs.MetAlfaDati.MetTri1Coef < 0 Then m_mqs.MetAlfaDati.MetTri1Coef = 0
        If m_mqs.MetAlfaDati.MetTri1Coef > 1 Then m_mqs.MetAlfaDati.MetTri1Coef = 1
        c_malfa_mt_1_a.Value = CDec(0.3 + 0.3 * m_mqs.MetAlfaDati.MetTri1Coef)
        ' The option-2 pressure is shown as stored, with no clamp.
        c_malfa_mt_2_p.NumValore = m_mqs.MetAlfaDati.MetTri2PressAtm
        ' Same single-row layout as mi_2_a but with a Tri row title. The two single-row grids are
        ' built independently, so their column setups must be kept in step by hand.
        If c_malfa_mt_3_a.GriNumRig <> 1 OrElse c_malfa_mt_3_a.GriNumCol <> 6 Then
            c_malfa_mt_3_a.GriNumRig = 1
            c_malfa_mt_3_a.GriNumCol = 6
            c_malfa_mt_3_a.GriTitoloColLar = 0
            c_malfa_mt_3_a.GriTitoloRighe(0).Titolo = "Tri"
            c_malfa_mt_3_a.GriTitoloRighe(0).Descrizione = "Palo Trivellato"

            c_malfa_mt_3_a.GriTitoloColonne(0).Titolo = "Cls Pre"
            c_malfa_mt_3_a.GriTitoloColonne(0).Descrizione = "Cls prefabbricato"
            c_malfa_mt_3_a.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mt_3_a.GriTitoloColonne(1).Titolo = "Cls Op"
            c_malfa_mt_3_a.GriTitoloColonne(1).Descrizione = "Cls in opera"
            c_malfa_mt_3_a.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mt_3_a.GriTitoloColonne(2).Titolo = "Acc"
            c_malfa_mt_3_a.GriTitoloColonne(2).Descrizione = "Acciaio"
            c_malfa_mt_3_a.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mt_3_a.GriTitoloColonne(3).Titolo = "Leg"
            c_malfa_mt_3_a.GriTitoloColonne(3).Descrizione = "Legno"
            c_malfa_mt_3_a.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mt_3_a.GriTitoloColonne(4).Titolo = "Spi"
            c_malfa_mt_3_a.GriTitoloColonne(4).Descrizione = "Spira vite acciaio"
            c_malfa_mt_3_a.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            c_malfa_mt_3_a.GriTitoloColonne(5).Titolo = "Alt"
            c_malfa_mt_3_a.GriTitoloColonne(5).Descrizione = "Altro materiale"
            c_malfa_mt_3_a.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_malfa_mt_3_a.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_malfa_mt_3_a.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        End If
        ' Column 5 takes MetTri3Alfa, the property without a material code, matching the Alt
        ' column.
        c_malfa_mt_3_a.GriValoreNumero(0, 0) = m_mqs.MetAlfaDati.MetTri3AlfaClsPre
        c_malfa_mt_3_a.GriValoreNumero(0, 1) = m_mqs.MetAlfaDati.MetTri3AlfaClsOp
        c_malfa_mt_3_a.GriValoreNumero(0, 2) = m_mqs.MetAlfaDati.MetTri3AlfaAcc
        c_malfa_mt_3_a.GriValoreNumero(0, 3) = m_mqs.MetAlfaDati.MetTri3AlfaLeg
        c_malfa_mt_3_a.GriValoreNumero(0, 4) = m_mqs.MetAlfaDati.MetTri3AlfaSpiAcc
        c_malfa_mt_3_a.GriValoreNumero(0, 5) = m_mqs.MetAlfaDati.MetTri3Alfa

        c_mbeta_des.Text = GeoPaloMetQsBeta.Descrizione
        c_mbeta_tit.Checked = m_mqs.MetBetaAttivo
        c_mbeta_coe.Value = CDec(m_mqs.MetBetaCoef)
        ' Burland checks mb_1 and any other MetodoBeta checks mb_0. The option-0 delta and K
        ' values are loaded whichever is chosen.
        Select Case m_mqs.MetBetaDati.MetBeta
            Case GeoPaloMetQsBeta.MetodoBeta.Burland : c_mbeta_mb_1.Checked = True
            Case Else : c_mbeta_mb_0.Checked = True
        End Select
        c_mbeta_mb_0_d.NumValore = m_mqs.MetBetaDati.MetBeta0Delta
        c_mbeta_mb_0_k.Value = CDec(m_mqs.MetBetaDati.MetBeta0K)

        c_busdo_des.Text = GeoPaloMetQsBustamanteDoix.Descrizione
        c_busdo_tit.Checked = m_mqs.MetBustamanteDoixAttivo
        c_busdo_coe.Value = CDec(m_mqs.MetBustamanteDoixCoef)
        ' Thirteen fixed entries whose order is the index order used by the Select Case below.
        ' Inserting an entry means renumbering every case after it, and the count in this test
        ' must change with it, or the list would be rebuilt on every refresh.
        If c_busdo_mqs.Items.Count <> 13 Then
            c_busdo_mqs.BeginUpdate()
            c_busdo_mqs.Items.Clear()
            c_busdo_mqs.Items.Add("Da Nspt o su, secondo la classificazione del terreno")
            c_busdo_mqs.Items.Add("Da Nspt, per ghiaia")
            c_busdo_mqs.Items.Add("Da Nspt, per ghiaia sabbiosa")
            c_busdo_mqs.Items.Add("Da Nspt, per sabbia ghiaiosa")
            c_busdo_mqs.Items.Add("Da Nspt, per sabbia grossolana")
            c_busdo_mqs.Items.Add("Da Nspt, per sabbia media")
            c_busdo_mqs.Items.Add("Da Nspt, per sabbia fina")
            c_busdo_mqs.Items.Add("Da Nspt, per sabbia limosa")
            c_busdo_mqs.Items.Add("Da Nspt, per limo")
            c_busdo_mqs.Items.Add("Da Nspt, per argilla")
            c_busdo_mqs.Items.Add("Da Nspt, per marna")
            c_busdo_mqs.Items.Add("Da Nspt, per calcari marnosi")
            c_busdo_mqs.Items.Add("Da Nspt, per gesso alterato e fratturato")
            c_busdo_mqs.EndUpdate()
        End If
        ' There is no Case Else, so a MetodoQs value outside these thirteen leaves the list's
        ' previous selection as it was, or no selection on the very first refresh.
        Select Case m_mqs.MetBustamanteDoixDati.MetQs
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.DaClassificazione : c_busdo_mqs.SelectedIndex = 0
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.Ghiaia : c_busdo_mqs.SelectedIndex = 1
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.GhiaiaSabbiosa : c_busdo_mqs.SelectedIndex = 2
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaGhiaiosa : c_busdo_mqs.SelectedIndex = 3
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaGrossolana : c_busdo_mqs.SelectedIndex = 4
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaMedia : c_busdo_mqs.SelectedIndex = 5
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaFina : c_busdo_mqs.SelectedIndex = 6
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.SabbiaLimosa : c_busdo_mqs.SelectedIndex = 7
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.Limo : c_busdo_mqs.SelectedIndex = 8
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.Argilla : c_busdo_mqs.SelectedIndex = 9
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.Marna : c_busdo_mqs.SelectedIndex = 10
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.CalcariMarnosi : c_busdo_mqs.SelectedIndex = 11
            Case GeoPaloMetQsBustamanteDoix.MetodoQs.GessoAlteratoEFratturato : c_busdo_mqs.SelectedIndex = 12
        End Select
        ' IniezioneIRS maps to ti_4 and IniezioneIGU to ti_3, and every other injection type falls
        ' to ti_0.
        Select Case m_mqs.MetBustamanteDoixDati.Iniezione
            Case GeoPaloMetQsBustamanteDoix.TipoIniezione.IniezioneIRS : c_busdo_ti_4.Checked = True
            Case GeoPaloMetQsBustamanteDoix.TipoIniezione.IniezioneIGU : c_busdo_ti_3.Checked = True
            Case Else : c_busdo_ti_0.Checked = True
        End Select
        ' CoeffCD is clamped to 0..1 in the model and shown ×100, so 0.4 appears as 40 and a
        ' stored -0.1 becomes 0.
        If m_mqs.MetBustamanteDoixDati.CoeffCD < 0 Then m_mqs.MetBustamanteDoixDati.CoeffCD = 0
        If m_mqs.MetBustamanteDoixDati.CoeffCD > 1 Then m_mqs.MetBustamanteDoixDati.CoeffCD = 1
        c_busdo_cd.Value = CDec(m_mqs.MetBustamanteDoixDati.CoeffCD * 100)
        ' Both BassaPressione coefficients are passed to NumValore as stored, with no clamp.
        c_busdo_bp_cn.NumValore = m_mqs.MetBustamanteDoixDati.BassaPressioneCoeffNspt
        c_busdo_bp_cs.NumValore = m_mqs.MetBustamanteDoixDati.BassaPressioneCoeffSu

        c_asgit_des.Text = GeoPaloMetQsAgi.Descrizione
        c_asgit_tit.Checked = m_mqs.MetAgiAttivo
        c_asgit_coe.Value = CDec(m_mqs.MetAgiCoef)
        ' Three entries at indexes 0 to 2 for DaClassificazione, TerrenoNonCoesivo and
        ' TerrenoCoesivo. The matching Select Case has no fallback, so any other MetodoQs value
        ' leaves the selection unchanged.
        If c_asgit_mqs.Items.Count <> 3 Then
            c_asgit_mqs.BeginUpdate()
            c_asgit_mqs.Items.Clear()
            c_asgit_mqs.Items.Add("Ricavato dalla classificazione del terreno")
            c_asgit_mqs.Items.Add("Metodo per terreni incoerenti (ghiaie, sabbie)")
            c_asgit_mqs.Items.Add("Metodo per terreni coesivi (limi, argille)")
            c_asgit_mqs.EndUpdate()
        End If
        Select Case m_mqs.MetAgiDati.MetQs
            Case GeoPaloMetQsAgi.MetodoQs.DaClassificazione : c_asgit_mqs.SelectedIndex = 0
            Case GeoPaloMetQsAgi.MetodoQs.TerrenoNonCoesivo : c_asgit_mqs.SelectedIndex = 1
            Case GeoPaloMetQsAgi.MetodoQs.TerrenoCoesivo : c_asgit_mqs.SelectedIndex = 2
        End Select
        ' CoeffKNonCoesivo is treated as a 0..1 fraction, clamped and shown ×100, like DeltaSuFi.
        If m_mqs.MetAgiDati.CoeffKNonCoesivo < 0 Then m_mqs.MetAgiDati.CoeffKNonCoesivo = 0
        If m_mqs.MetAgiDati.CoeffKNonCoesivo > 1 Then m_mqs.MetAgiDati.CoeffKNonCoesivo = 1
        c_asgit_ckn.Value = CDec(m_mqs.MetAgiDati.CoeffKNonCoesivo * 100)
        ' Neither option is touched when MetQsCoesivo is neither TensioniTotali nor
        ' TensioniEfficaci, so the checked state from the previous refresh stays.
        Select Case m_mqs.MetAgiDati.MetQsCoesivo
            Case GeoPaloMetQsAgi.MetodoQsCoe.TensioniTotali : c_asgit_qsc_0.Checked = True
            Case GeoPaloMetQsAgi.MetodoQsCoe.TensioniEfficaci : c_asgit_qsc_1.Checked = True
        End Select
        ' Utente checks zc_1, and any other MetZcSuD value checks zc_0.
        Select Case m_mqs.MetAgiDati.MetZcSuD
            Case GeoPaloMetQsAgi.MetodoZcSuD.Utente : c_asgit_zc_1.Checked = True
            Case Else : c_asgit_zc_0.Checked = True
        End Select
        ' Unlike the fractions above, MetZcSuD0Rapporto is kept in 0..100 and shown unscaled. A
        ' stored 150 becomes 100 in both the model and the editor.
        If m_mqs.MetAgiDati.MetZcSuD0Rapporto < 0 Then m_mqs.MetAgiDati.MetZcSuD0Rapporto = 0
        If m_mqs.MetAgiDati.MetZcSuD0Rapporto > 100 Then m_mqs.MetAgiDati.MetZcSuD0Rapporto = 100
        c_asgit_zc_1_zc.Value = CDec(m_mqs.MetAgiDati.MetZcSuD0Rapporto)
        ' LimitaQsNonDrenato is copied straight to its check box.
        c_asgit_lqn.Checked = m_mqs.MetAgiDati.LimitaQsNonDrenato

        c_rocci_des.Text = GeoPaloMetQsRoccia.Descrizione
        c_rocci_tit.Checked = m_mqs.MetRocciaAttivo
        c_rocci_coe.Value = CDec(m_mqs.MetRocciaCoef)
        ' RapportoFsQu is shown as stored, with no clamp.
        c_rocci_rfq.Value = CDec(m_mqs.MetRocciaDati.RapportoFsQu)
        ' ClsFcd checks mfm_1 and anything else checks mfm_0. Both the ratio and the fcd editors
        ' for option 1 are loaded regardless of the choice.
        Select Case m_mqs.MetRocciaDati.MetFsMalta
            Case GeoPaloMetQsRoccia.MetodoFsMalta.ClsFcd : c_rocci_mfm_1.Checked = True
            Case Else : c_rocci_mfm_0.Checked = True
        End Select
        c_rocci_mfm_1_coe.Value = CDec(m_mqs.MetRocciaDati.MetFsMalta1Rapporto)
        c_rocci_mfm_1_fcd.NumValore = m_mqs.MetRocciaDati.MetFsMalta1ClsFcd
        ' Utente checks mrf_1, Suggerito checks mrf_2, and any other MetFsRocFra value checks
        ' mrf_0.
        Select Case m_mqs.MetRocciaDati.MetFsRocFra
            Case GeoPaloMetQsRoccia.MetodoFsRocFra.Utente : c_rocci_mrf_1.Checked = True
            Case GeoPaloMetQsRoccia.MetodoFsRocFra.Suggerito : c_rocci_mrf_2.Checked = True
            Case Else : c_rocci_mrf_0.Checked = True
        End Select
        c_rocci_mrf_1_fs.NumValore = m_mqs.MetRocciaDati.MetFsRocFra1Fs
        ' Scaled by 100 like the 0..1 fractions but not clamped first, so a stored 0.25 shows 25
        ' and the shown value follows whatever m_mqs holds.
        c_rocci_mrf_2_coe.Value = CDec(m_mqs.MetRocciaDati.MetFsRocFra2Coef * 100)

        c_avvit_des.Text = GeoPaloMetQsAvvitato.Descrizione
        c_avvit_tit.Checked = m_mqs.MetAvvitatoAttivo
        c_avvit_coe.Value = CDec(m_mqs.MetAvvitatoCoef)
        ' Same three entries and index order as the asgit list, but kept as a separate list that
        ' is filled on its own.
        If c_avvit_mqs.Items.Count <> 3 Then
            c_avvit_mqs.BeginUpdate()
            c_avvit_mqs.Items.Clear()
            c_avvit_mqs.Items.Add("Ricavato dalla classificazione del terreno")
            c_avvit_mqs.Items.Add("Metodo per terreni incoerenti (ghiaie, sabbie)")
            c_avvit_mqs.Items.Add("Metodo per terreni coesivi (limi, argille)")
            c_avvit_mqs.EndUpdate()
        End If
        Select Case m_mqs.MetAvvitatoDati.MetQs
            Case GeoPaloMetQsAvvitato.MetodoQs.DaClassificazione : c_avvit_mqs.SelectedIndex = 0
            Case GeoPaloMetQsAvvitato.MetodoQs.TerrenoNonCoesivo : c_avvit_mqs.SelectedIndex = 1
            Case GeoPaloMetQsAvvitato.MetodoQs.TerrenoCoesivo : c_avvit_mqs.SelectedIndex = 2
        End Select
        ' Each of the four K and delta choices, for Asta and for Spirale, follows one pattern:
        ' Assegnato checks option 1, and anything else checks option 0. The assigned value is
        ' clamped to 0..100 in the model and shown unscaled, so 120 becomes 100 and -5 becomes 0.
        Select Case m_mqs.MetAvvitatoDati.MetKappaAsta
            Case GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Assegnato : c_avvit_cka_1.Checked = True
            Case Else : c_avvit_cka_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta < 0 Then m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta = 0
        If m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta > 100 Then m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta = 100
        c_avvit_cka_1_ck.Value = CDec(m_mqs.MetAvvitatoDati.CoefKappaAssegnatoAsta)
        Select Case m_mqs.MetAvvitatoDati.MetDeltaAsta
            Case GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Assegnato : c_avvit_cda_1.Checked = True
            Case Else : c_avvit_cda_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta < 0 Then m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta = 0
        If m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta > 100 Then m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta = 100
        c_avvit_cda_1_cd.Value = CDec(m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoAsta)
        Select Case m_mqs.MetAvvitatoDati.MetKappaSpirale
            Case GeoPaloMetQsAvvitato.MetodoKappaNonCoe.Assegnato : c_avvit_cks_1.Checked = True
            Case Else : c_avvit_cks_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale < 0 Then m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale = 0
        If m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale > 100 Then m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale = 100
        c_avvit_cks_1_ck.Value = CDec(m_mqs.MetAvvitatoDati.CoefKappaAssegnatoSpirale)
        Select Case m_mqs.MetAvvitatoDati.MetDeltaSpirale
            Case GeoPaloMetQsAvvitato.MetodoDeltaNonCoe.Assegnato : c_avvit_cds_1.Checked = True
            Case Else : c_avvit_cds_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale < 0 Then m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale = 0
        If m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale > 100 Then m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale = 100
        c_avvit_cds_1_cd.Value = CDec(m_mqs.MetAvvitatoDati.CoefDeltaAssegnatoSpirale)
        ' The alfa choices add a third option: Assegnato is option 1, DaSu is option 2, and
        ' anything else is option 0. The assigned alfa gets the same 0..100 clamp without scaling.
        Select Case m_mqs.MetAvvitatoDati.MetAlfaAsta
            Case GeoPaloMetQsAvvitato.MetodoAlfaCoe.Assegnato : c_avvit_ala_1.Checked = True
            Case GeoPaloMetQsAvvitato.MetodoAlfaCoe.DaSu : c_avvit_ala_2.Checked = True
            Case Else : c_avvit_ala_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta < 0 Then m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta = 0
        If m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta > 100 Then m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta = 100
        c_avvit_ala_1_alfa.Value = CDec(m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoAsta)
        Select Case m_mqs.MetAvvitatoDati.MetAlfaSpirale
            Case GeoPaloMetQsAvvitato.MetodoAlfaCoe.Assegnato : c_avvit_als_1.Checked = True
            Case GeoPaloMetQsAvvitato.MetodoAlfaCoe.DaSu : c_avvit_als_2.Checked = True
            Case Else : c_avvit_als_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale < 0 Then m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale = 0
        If m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale > 100 Then m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale = 100
        c_avvit_als_1_alfa.Value = CDec(m_mqs.MetAvvitatoDati.CoefAlfaAssegnatoSpirale)
        ' Same ZcSuD handling as in the Agi panel: Utente selects option 1, and the ratio is
        ' clamped to 0..100 and shown unscaled.
        Select Case m_mqs.MetAvvitatoDati.MetZcSuD
            Case GeoPaloMetQsAvvitato.MetodoZcSuD.Utente : c_avvit_zc_1.Checked = True
            Case Else : c_avvit_zc_0.Checked = True
        End Select
        If m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto < 0 Then m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto = 0
        If m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto > 100 Then m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto = 100
        c_avvit_zc_1_zc.Value = CDec(m_mqs.MetAvvitatoDati.MetZcSuD0Rapporto)

        c_busgi_des.Text = GeoPaloMetQsBustamanteGianeselli.Descrizione
        c_busgi_tit.Checked = m_mqs.MetBustamanteGianeselliAttivo
        c_busgi_coe.Value = CDec(m_mqs.MetBustamanteGianeselliCoef)
        ' Seven entries in TipoPalo order: DaClassificazione, then IA, IB, IIA, IIB, IIIA and IIIB
        ' at indexes 0 to 6. A CategoriaPalo outside these leaves the selection as it was.
        If c_busgi_tp.Items.Count <> 7 Then
            c_busgi_tp.BeginUpdate()
            c_busgi_tp.Items.Clear()
            c_busgi_tp.Items.Add("Secondo la classificazione del palo")
            c_busgi_tp.Items.Add("Categoria I A (trivellati a secco, trivellati con sostegno mediante fanghi, elica continua, micropali a bassa pressione)")
            c_busgi_tp.Items.Add("Categoria I B (trivellati con sostegno mediante tubazione, infissi gettati in opera)")
            c_busgi_tp.Items.Add("Categoria II A (infissi prefabbricati in c.a. o c.a.p.)")
            c_busgi_tp.Items.Add("Categoria II B (infissi in profilati o tubi in acciaio)")
            c_busgi_tp.Items.Add("Categoria III A (infissi iniettati)")
            c_busgi_tp.Items.Add("Categoria III B (pali o micropali iniettati ad alta pressione)")
            c_busgi_tp.EndUpdate()
        End If
        Select Case m_mqs.MetBustamanteGianeselliDati.CategoriaPalo
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.DaClassificazione : c_busgi_tp.SelectedIndex = 0
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIA : c_busgi_tp.SelectedIndex = 1
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIB : c_busgi_tp.SelectedIndex = 2
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIA : c_busgi_tp.SelectedIndex = 3
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIB : c_busgi_tp.SelectedIndex = 4
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIIA : c_busgi_tp.SelectedIndex = 5
            Case GeoPaloMetQsBustamanteGianeselli.TipoPalo.CategoriaIIIB : c_busgi_tp.SelectedIndex = 6
        End Select
        ' Three soil entries at indexes 0 to 2 for DaClassificazione, Sabbia and Argilla. As in
        ' the other lists there is no fallback case.
        If c_busgi_tt.Items.Count <> 3 Then
            c_busgi_tt.BeginUpdate()
            c_busgi_tt.Items.Clear()
            c_busgi_tt.Items.Add("Secondo la classificazione del terreno")
            c_busgi_tt.Items.Add("Sabbie e Ghiaie")
            c_busgi_tt.Items.Add("Argille e Limi")
            c_busgi_tt.EndUpdate()
        End If
        Select Case m_mqs.MetBustamanteGianeselliDati.CategoriaTerreno
            Case GeoPaloMetQsBustamanteGianeselli.TipoTerreno.DaClassificazione : c_busgi_tt.SelectedIndex = 0
            Case GeoPaloMetQsBustamanteGianeselli.TipoTerreno.Sabbia : c_busgi_tt.SelectedIndex = 1
            Case GeoPaloMetQsBustamanteGianeselli.TipoTerreno.Argilla : c_busgi_tt.SelectedIndex = 2
        End Select
        ' CoeffPortata is clamped to 0..1 in the model and shown ×100, so 0.85 appears as 85.
        If m_mqs.MetBustamanteGianeselliDati.CoeffPortata < 0 Then m_mqs.MetBustamanteGianeselliDati.CoeffPortata = 0
        If m_mqs.MetBustamanteGianeselliDati.CoeffPortata > 1 Then m_mqs.MetBustamanteGianeselliDati.CoeffPortata = 1
        c_busgi_cp.Value = CDec(m_mqs.MetBustamanteGianeselliDati.CoeffPortata * 100)

        ' c_cutr's enablement comes from the CurMobUsaCTr flag on m_oc, not from m_mqs. That
        ' object must therefore be valid at this point too.
        c_cutr.Enabled = m_oc.CurMobUsaCTr
        ' Four modes at indexes 0 to 3: Media, MediaPesata, Minima and Massima, matched by the
        ' Select Case below on m_mqs.Metodo. There is no fallback for other values.
        If c_mcp.Items.Count <> 4 Then
            c_mcp.BeginUpdate()
            c_mcp.Items.Clear()
            c_mcp.Items.Add("Media")
            c_mcp.Items.Add("Media Pesata")
            c_mcp.Items.Add("Minima")
            c_mcp.Items.Add("Massima")
            c_mcp.EndUpdate()
        End If
        Select Case m_mqs.Metodo
            Case GeoPaloInsMetQs.MetCalPortata.Media : c_mcp.SelectedIndex = 0
            Case GeoPaloInsMetQs.MetCalPortata.MediaPesata : c_mcp.SelectedIndex = 1
            Case GeoPaloInsMetQs.MetCalPortata.Minima : c_mcp.SelectedIndex = 2
            Case GeoPaloInsMetQs.MetCalPortata.Massima : c_mcp.SelectedIndex = 3
        End Select

        ' This list reads nothing from m_mqs. Its default of index 2, the middle level, is set
        ' only inside the building branch. Once the list holds five entries, later refreshes skip
        ' this block and keep the level the user picked.
        If c_wiz_liv.Items.Count <> 5 Then
            c_wiz_liv.BeginUpdate()
            c_wiz_liv.Items.Add("Livello 1: massima cautela.")
            c_wiz_liv.Items.Add("Livello 2.")
            c_wiz_liv.Items.Add("Livello 3: valori medi.")
            c_wiz_liv.Items.Add("Livello 4.")
            c_wiz_liv.Items.Add("Livello 5: minima cautela.")
            c_wiz_liv.SelectedIndex = 2
            c_wiz_liv.EndUpdate()
        End If
    End Sub

End Class
