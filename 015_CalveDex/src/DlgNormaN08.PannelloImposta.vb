' Fills the dialog's combo boxes and the losses grid with their fixed choices, titles and
' descriptions. m_DisattivaEvento is raised for the whole fill and lowered at the end. The grid
' gets one row per entry counted by g_db.sp2_numero, and each row is labelled by that entry's
' type.
Imports MideVan

Partial Public Class DlgNormaN08
    Inherits System.Windows.Forms.Form

    Private Sub PannelloImposta()
        ' Set before the first Items.Clear and reset only after the last list is filled, so it
        ' stays True through every list change below.
        m_DisattivaEvento = True

        c_ambiente.Items.Clear()
        c_ambiente.Items.Add("Ordinarie")
        c_ambiente.Items.Add("Aggressive")
        c_ambiente.Items.Add("Molto aggressive")

        'griglia perdite
        c_perditeCome.Items.Clear()
        c_perditeCome.Items.Add("manuali indistinte")
        c_perditeCome.Items.Add("manuali distinte")
        c_perditeCome.Items.Add("automatiche")

        ' The grid is sized to sp2_numero rows and 5 columns, which sets the index ranges used by
        ' the loops below.
        c_CtrGriPerdite.GriImposta(g_db.sp2_numero, 5, False)
        c_CtrGriPerdite.GriTitoloColonne.Item(0).Titolo = "Rit."
        c_CtrGriPerdite.GriTitoloColonne.Item(1).Titolo = "Flu."
        c_CtrGriPerdite.GriTitoloColonne.Item(2).Titolo = "Ril."
        c_CtrGriPerdite.GriTitoloColonne.Item(3).Titolo = "Tot."
        c_CtrGriPerdite.GriTitoloColonne.Item(4).Titolo = "Aut."

        c_CtrGriPerdite.GriTitoloColonne.Item(0).Descrizione = "Solo ritiro."
        c_CtrGriPerdite.GriTitoloColonne.Item(1).Descrizione = "Solo fluage."
        c_CtrGriPerdite.GriTitoloColonne.Item(2).Descrizione = "Solo rilassamento."
        c_CtrGriPerdite.GriTitoloColonne.Item(3).Descrizione = "Totali indistinte."
        c_CtrGriPerdite.GriTitoloColonne.Item(4).Descrizione = "Automatiche indistinte."

        c_CtrGriPerdite.GriTitoloColLar = 63

        For i As Int32 = 0 To 4
            c_CtrGriPerdite.GriTitoloColonne.Item(i).TipoDatoGrandezza = UMisGrandezza.Nessuna
            c_CtrGriPerdite.GriTitoloColonne.Item(i).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            c_CtrGriPerdite.GriTitoloColonne.Item(i).Larghezza = 25
        Next
        For i As Int32 = 0 To g_db.sp2_numero - 1
            ' Rows are numbered from 1, so i = 0 gives "1) " followed by the short text for the
            ' type of entry 0.
            c_CtrGriPerdite.GriTitoloRighe.Item(i).Titolo = String.Format("{0}) " + g_db.sp3_testo_ristretto_tipo_(g_db.sp2_tipo(i)), i + 1)
            c_CtrGriPerdite.GriTitoloRighe.Item(i).Descrizione = String.Format("{0})" + g_db.sp3_testo_esteso_tipo_(g_db.sp2_tipo(i)), i + 1)
        Next

        c_clstra_classe.Items.Clear()
        ' The loop adds indices 0 to 17, so 18 class names are added, and the same names are added
        ' again at the later class list.
        For i As Int32 = 0 To 17
            c_clstra_classe.Items.Add(p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(i))
        Next

        c_fer_tip.Items.Clear()
        For i As Int32 = 0 To 2
            c_fer_tip.Items.Add(p_calsez.materialiCA08_funzioniedati.module1.m85_NomAcc_(i))
        Next

        c_cav_tip.Items.Clear()
        ' ToString gives the enum member name, so the item text keeps the underscore, as in
        ' "Filo_Trafilato".
        c_cav_tip.Items.Add(TipoCavi_N08.Filo_Trafilato.ToString)
        c_cav_tip.Items.Add(TipoCavi_N08.Treccia.ToString)
        c_cav_tip.Items.Add(TipoCavi_N08.Trefolo.ToString)

        c_clsget_classe.Items.Clear()
        For i As Int32 = 0 To 17
            c_clsget_classe.Items.Add(p_calsez.materialiCA08_funzioniedati.module1.m85_NomCla_(i))
        Next

        m_DisattivaEvento = False


    End Sub


End Class
