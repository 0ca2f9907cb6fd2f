' Sets up the product-specific controls of the main form in a single pass. It disables three
' file-menu entries in demo or free mode, hides an unused toolbar input, and makes a toolbar combo
' owner-drawn. It creates a CAD layer named "Modello" that cannot be snapped, selected or read,
' and arms the cell-edit trap. It then ties numeric boxes and grid columns to the current units
' from g_dp.UnitaMisura, fills the option lists, and lays out four grids: strata, water tables,
' cases and loads. The strata and water-table grids take their row counts from m_db.Modello.Dati,
' so that model must already exist.
Imports MideVan

''' <summary>
''' Classe form principale.
''' </summary>
Partial Public Class IperFondForm
   Inherits System.Windows.Forms.Form


#Region "CTRL parte specifica"

   '''<summary>
   ''' Impostazioni dei controlli specifici del prodotto.
   '''</summary>
   Private Sub CtrlImposta()

      'demo
      If g_dp.DemoAttiva OrElse g_dp.LiberaAttiva Then
         ' Only demo or free mode changes these three entries, and only to disabled. In any other
         ' mode they keep whatever state the designer gave them, because nothing here re-enables
         ' them.
         c_menu_file_impdol.Enabled = False
         c_menu_file_aggdol.Enabled = False
         c_menu_file_saltut.Enabled = False
      End If

      'nasconde controlli non utilizzati
      c_tool_inp_lab.Visible = False
      ' The box is hidden, yet it still gets a minimum width next, so the designed width survives
      ' if it is shown again later.
      c_tool_inp_txt.Visible = False
      ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
      ' width is kept as the box's minimum.
      c_tool_inp_txt.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
      ' With OwnerDrawFixed, the combo paints no item text by itself and raises DrawItem for every
      ' item at a fixed height. The handler attached next is therefore what makes the entries
      ' visible.
      c_tool_cd_cmb.ComboBox.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
      ' AddHandler adds the handler again on every call. If this method ran twice, each item would
      ' be drawn twice per paint.
      AddHandler c_tool_cd_cmb.ComboBox.DrawItem, AddressOf c_tool_cd_cmb_DrawItem

      'disattiva aggiornamento cad e layer
      c_cad.CadSospendiDisegno = True
      ' The layer is created and configured while CadSospendiDisegno is True, so the CAD does not
      ' redraw between these steps.
      c_cad.CadLivelli.Crea("Modello", False)
      ' With the three state flags set to False, "Modello" cannot be snapped to, cannot be
      ' selected, and cannot be read.
      c_cad.CadLivelli.StatoIntrappolabile("Modello") = False
      c_cad.CadLivelli.StatoSelezionabile("Modello") = False
      c_cad.CadLivelli.StatoLeggibile("Modello") = False
      ' Drawing resumes only after all three flags have been set on the layer.
      c_cad.CadSospendiDisegno = False

      'init trappola per modifica cella
      CtrlAttivaTrappola(False, 50.0, 50.0, 0.0, 0.0)

      'imposta i TextBoxUM
      c_fon_z0.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      ' Each box gets the index of the current unit for its quantity, read from g_dp.UnitaMisura
      ' at this moment. Lengths and volume weights use separate indexes. A later change of unit
      ' settings is not picked up by this method.
      c_fon_alt.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fon_gvol.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume)
      c_fon_ret_lx.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fon_ret_ly.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      ' Clear comes before the adds, so running the method again does not duplicate entries. The
      ' positions are fixed: 0 is none, 1 is the X axis and 2 is the Y axis. Inserting an entry
      ' would shift the index reported for every entry after it.
      c_fon_ret_ass.BeginUpdate()
      c_fon_ret_ass.Items.Clear()
      c_fon_ret_ass.Items.Add("Nessuno")
      c_fon_ret_ass.Items.Add("Asse X")
      c_fon_ret_ass.Items.Add("Asse Y")
      c_fon_ret_ass.EndUpdate()
      c_fon_cir_d.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fon_sot_alt.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fon_sot_fuo.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fon_sot_gvol.NumIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume)

      'imposta strati
      c_stra.GriTitoloRigAlt = 12
      ' The header row height and header column width are set before GriImposta builds the grid.
      c_stra.GriTitoloColLar = 12
      ' GriImposta sizes the strata grid to StrNumero rows and 11 columns, so GriTitoloColonne
      ' indexes 0 to 10 are valid. Adding a column means raising the 11 here, or the new index is
      ' out of range.
      c_stra.GriImposta(m_db.Modello.Dati.StrNumero, 11, False)
      c_stra.GriTitoloColonne(0).Titolo = "Nome"
      c_stra.GriTitoloColonne(0).Descrizione = "Nome dello strato"
      ' The column widths add up to 50+100+60+60+70+70+70+50+70+70+70 = 740, plus the 12-wide
      ' header column.
      c_stra.GriTitoloColonne(0).Larghezza = 50
      c_stra.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
      c_stra.GriTitoloColonne(1).Titolo = "Tipo"
      c_stra.GriTitoloColonne(1).Descrizione = "Classificazione dello strato"
      c_stra.GriTitoloColonne(1).Larghezza = 100
      ' The Tipo column holds a DatoUtente value. It is the only strata column with single-click
      ' and double-click enabled.
      c_stra.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.DatoUtente
      c_stra.GriTitoloColonne(1).SingoloClickAttivo = True
      c_stra.GriTitoloColonne(1).DoppioClickAttivo = True
      c_stra.GriTitoloColonne(2).Titolo = "Z ini."
      c_stra.GriTitoloColonne(2).Descrizione = "Quota iniziale"
      c_stra.GriTitoloColonne(2).Larghezza = 60
      c_stra.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
      ' Each numeric column binds a quantity (TipoDatoGrandezza) to the current unit index of its
      ' type. It is rounded to significant figures, with OrdineBase -2 for elevations.
      c_stra.GriTitoloColonne(2).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_stra.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(2).TipoDatoOpzioniNumero.OrdineBase = -2
      c_stra.GriTitoloColonne(3).Titolo = "Z fin."
      c_stra.GriTitoloColonne(3).Descrizione = "Quota finale"
      c_stra.GriTitoloColonne(3).Larghezza = 60
      c_stra.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
      c_stra.GriTitoloColonne(3).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_stra.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(3).TipoDatoOpzioniNumero.OrdineBase = -2
      c_stra.GriTitoloColonne(4).Titolo = "gd"
      c_stra.GriTitoloColonne(4).Descrizione = "Peso di volume secco"
      c_stra.GriTitoloColonne(4).Larghezza = 70
      c_stra.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
      c_stra.GriTitoloColonne(4).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume)
      c_stra.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      ' The two volume-weight columns use OrdineBase -5, whereas the elevation columns use -2.
      c_stra.GriTitoloColonne(4).TipoDatoOpzioniNumero.OrdineBase = -5
      c_stra.GriTitoloColonne(5).Titolo = "gt"
      c_stra.GriTitoloColonne(5).Descrizione = "Peso di volume saturo"
      c_stra.GriTitoloColonne(5).Larghezza = 70
      c_stra.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
      c_stra.GriTitoloColonne(5).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume)
      c_stra.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(5).TipoDatoOpzioniNumero.OrdineBase = -5
      c_stra.GriTitoloColonne(6).Titolo = "c'"
      c_stra.GriTitoloColonne(6).Descrizione = "Coesione efficace (terreno non coesivo)"
      c_stra.GriTitoloColonne(6).Larghezza = 70
      c_stra.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Pressione
      ' The column's quantity is Pressione, but its unit index is taken from the Tensioni group.
      ' The same pairing appears in columns 8 and 9.
      c_stra.GriTitoloColonne(6).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
      c_stra.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(6).TipoDatoOpzioniNumero.OrdineBase = -2
      ' Background colours group the parameters by material. Columns 6 to 8 use the non-cohesive
      ' colour, column 9 the cohesive colour, and column 10 the rock colour.
      c_stra.GriTitoloColonne(6).ColSfondo = AppColoriStandard.ColoreTerrenoNonCoesivo
      c_stra.GriTitoloColonne(7).Titolo = "fi"
      c_stra.GriTitoloColonne(7).Descrizione = "Angolo di res. al taglio (terreno non coesivo)"
      c_stra.GriTitoloColonne(7).Larghezza = 50
      c_stra.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.AngoloPiano
      ' The angle column sets a quantity but no TipoDatoIndiceUnita, unlike the other numeric
      ' strata columns.
      c_stra.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(7).TipoDatoOpzioniNumero.OrdineBase = -1
      c_stra.GriTitoloColonne(7).ColSfondo = AppColoriStandard.ColoreTerrenoNonCoesivo
      c_stra.GriTitoloColonne(8).Titolo = "G'"
      c_stra.GriTitoloColonne(8).Descrizione = "Modulo di taglio in condizioni drenate"
      c_stra.GriTitoloColonne(8).Larghezza = 70
      c_stra.GriTitoloColonne(8).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(8).TipoDatoGrandezza = UMisGrandezza.Pressione
      c_stra.GriTitoloColonne(8).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
      c_stra.GriTitoloColonne(8).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(8).TipoDatoOpzioniNumero.OrdineBase = -2
      c_stra.GriTitoloColonne(8).ColSfondo = AppColoriStandard.ColoreTerrenoNonCoesivo
      c_stra.GriTitoloColonne(9).Titolo = "su"
      c_stra.GriTitoloColonne(9).Descrizione = "Res. al taglio non drenata (terreno coesivo)"
      c_stra.GriTitoloColonne(9).Larghezza = 70
      c_stra.GriTitoloColonne(9).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_stra.GriTitoloColonne(9).TipoDatoGrandezza = UMisGrandezza.Pressione
      c_stra.GriTitoloColonne(9).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni)
      c_stra.GriTitoloColonne(9).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_stra.GriTitoloColonne(9).TipoDatoOpzioniNumero.OrdineBase = -2
      c_stra.GriTitoloColonne(9).ColSfondo = AppColoriStandard.ColoreTerrenoCoesivo
      c_stra.GriTitoloColonne(10).Titolo = "RQD"
      c_stra.GriTitoloColonne(10).Descrizione = "Indice RQD tra 0.0 e 1.0 (Rock Quality Designation - roccia)"
      c_stra.GriTitoloColonne(10).Larghezza = 70
      c_stra.GriTitoloColonne(10).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      ' RQD has no quantity and no rounding. The 0.0 to 1.0 range appears only in the description,
      ' and nothing in this method enforces it.
      c_stra.GriTitoloColonne(10).TipoDatoGrandezza = UMisGrandezza.Nessuna
      c_stra.GriTitoloColonne(10).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
      c_stra.GriTitoloColonne(10).ColSfondo = AppColoriStandard.ColoreRoccia

      'imposta falde
      c_fald.GriTitoloRigAlt = 12
      c_fald.GriTitoloColLar = 12
      ' The water-table grid gets FalNumero rows and 6 columns, so only indexes 0 to 5 are
      ' configured below.
      c_fald.GriImposta(m_db.Modello.Dati.FalNumero, 6, False)
      c_fald.GriTitoloColonne(0).Titolo = "Z ini."
      c_fald.GriTitoloColonne(0).Descrizione = "Quota iniziale"
      c_fald.GriTitoloColonne(0).Larghezza = 70
      c_fald.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_fald.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
      c_fald.GriTitoloColonne(0).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fald.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_fald.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2
      c_fald.GriTitoloColonne(1).Titolo = "Z fin."
      c_fald.GriTitoloColonne(1).Descrizione = "Quota finale"
      c_fald.GriTitoloColonne(1).Larghezza = 70
      c_fald.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_fald.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
      c_fald.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fald.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_fald.GriTitoloColonne(1).TipoDatoOpzioniNumero.OrdineBase = -2
      c_fald.GriTitoloColonne(2).Titolo = "gw"
      c_fald.GriTitoloColonne(2).Descrizione = "Peso di volume"
      c_fald.GriTitoloColonne(2).Larghezza = 50
      c_fald.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_fald.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
      c_fald.GriTitoloColonne(2).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume)
      c_fald.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_fald.GriTitoloColonne(2).TipoDatoOpzioniNumero.OrdineBase = -5
      c_fald.GriTitoloColonne(3).Titolo = "Attiva"
      c_fald.GriTitoloColonne(3).Descrizione = "Falda attiva"
      c_fald.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.ElencoStringhe
      ' Columns 3 and 4 are No/Si pick lists with "No" at position 0 and "Si" at position 1. They
      ' set no Larghezza, so their width comes from the grid's own default.
      c_fald.GriTitoloColonne(3).TipoDatoElenco = New String() {"No", "Si"}
      c_fald.GriTitoloColonne(4).Titolo = "Usa Zp"
      c_fald.GriTitoloColonne(4).Descrizione = "Usa quota piezometrica"
      c_fald.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.ElencoStringhe
      c_fald.GriTitoloColonne(4).TipoDatoElenco = New String() {"No", "Si"}
      c_fald.GriTitoloColonne(5).Titolo = "Z piez."
      c_fald.GriTitoloColonne(5).Descrizione = "Quota piezometrica"
      c_fald.GriTitoloColonne(5).Larghezza = 70
      c_fald.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_fald.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Lunghezza
      c_fald.GriTitoloColonne(5).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze)
      c_fald.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      c_fald.GriTitoloColonne(5).TipoDatoOpzioniNumero.OrdineBase = -2

      'imposta casi
      c_cas.GriTitoloRigAlt = 12
      ' The case grid's header column is 50 wide, whereas the other grids use 12.
      c_cas.GriTitoloColLar = 50
      c_cas.GriImposta(m_db.Modello.Dati.StrNumero, 1, False)
      c_cas.GriTitoloColonne(0).Titolo = "Descrizione"
      c_cas.GriTitoloColonne(0).Descrizione = "Descrizione del caso di carico"
      c_cas.GriTitoloColonne(0).Larghezza = 200
      ' This is the only column that also sets LarghezzaPredefinita, and it uses the same 200 as
      ' Larghezza.
      c_cas.GriTitoloColonne(0).LarghezzaPredefinita = 200
      c_cas.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
      c_cas_tepp.BeginUpdate()
      c_cas_tepp.Items.Clear()
      ' The effect list keeps the neutral entry, with coefficient 1.0, at index 0, followed by
      ' favourable at 1 and unfavourable at 2.
      c_cas_tepp.Items.Add("Neutro (coef.=1.0)")
      c_cas_tepp.Items.Add("Favorevole")
      c_cas_tepp.Items.Add("Sfavorevole")
      c_cas_tepp.EndUpdate()

      'imposta sollecitazioni
      c_cas_sol.GriTitoloRigAlt = 18
      c_cas_sol.GriTitoloColLar = 20
      ' CSV is turned off for the load grid in free mode and on in every other mode. GriAttivaCSV
      ' is set for no other grid here.
      If g_dp.LiberaAttiva Then
         c_cas_sol.GriAttivaCSV = False
      Else
         c_cas_sol.GriAttivaCSV = True
      End If
      ' Unlike the other grids, the load grid starts with zero rows and 6 columns, since the row
      ' count is not taken from m_db. Its header row height is 18 rather than 12.
      c_cas_sol.GriImposta(0, 6, False)
      c_cas_sol.GriTitoloColonne(0).Titolo = "Nome"
      c_cas_sol.GriTitoloColonne(0).Descrizione = "Nome della sollecitazione"
      c_cas_sol.GriTitoloColonne(0).Larghezza = 60
      c_cas_sol.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
      c_cas_sol.GriTitoloColonne(1).Titolo = "V"
      c_cas_sol.GriTitoloColonne(1).Descrizione = "Sforzo verticale (asse Z)"
      c_cas_sol.GriTitoloColonne(1).Larghezza = 50
      c_cas_sol.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_cas_sol.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Forza
      c_cas_sol.GriTitoloColonne(1).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
      ' Forces and moments are shown without rounding (Nessuno), while geometry and soil columns
      ' round to significant figures.
      c_cas_sol.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
      c_cas_sol.GriTitoloColonne(2).Titolo = "Hx"
      c_cas_sol.GriTitoloColonne(2).Descrizione = "Sforzo orizzontale (asse X)"
      c_cas_sol.GriTitoloColonne(2).Larghezza = 50
      c_cas_sol.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_cas_sol.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Forza
      c_cas_sol.GriTitoloColonne(2).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
      c_cas_sol.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
      c_cas_sol.GriTitoloColonne(3).Titolo = "Hy"
      c_cas_sol.GriTitoloColonne(3).Descrizione = "Sforzo orizzontale (asse Y)"
      c_cas_sol.GriTitoloColonne(3).Larghezza = 50
      c_cas_sol.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_cas_sol.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Forza
      c_cas_sol.GriTitoloColonne(3).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.Forze)
      c_cas_sol.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
      c_cas_sol.GriTitoloColonne(4).Titolo = "Mx"
      c_cas_sol.GriTitoloColonne(4).Descrizione = "Momento (asse X)"
      c_cas_sol.GriTitoloColonne(4).Larghezza = 70
      c_cas_sol.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_cas_sol.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Coppia
      ' The two moment columns use the CoppieEMomenti unit group, while the three force columns
      ' use Forze.
      c_cas_sol.GriTitoloColonne(4).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti)
      c_cas_sol.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
      c_cas_sol.GriTitoloColonne(5).Titolo = "My"
      c_cas_sol.GriTitoloColonne(5).Descrizione = "Momento (asse Y)"
      c_cas_sol.GriTitoloColonne(5).Larghezza = 70
      c_cas_sol.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
      c_cas_sol.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Coppia
      c_cas_sol.GriTitoloColonne(5).TipoDatoIndiceUnita = g_dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti)
      c_cas_sol.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

      'imposta calcoli
      c_cal_cpd_mcnq.BeginUpdate()
      ' Each of the nine method lists is cleared and refilled inside BeginUpdate/EndUpdate. In
      ' every list, index 0 is the entry that neglects the term, as null or as unit factors. The
      ' lists hold 5, 5, 6, 4, 3, 3, 3, 3 and 3 entries, in that order.
      c_cal_cpd_mcnq.Items.Clear()
      c_cal_cpd_mcnq.Items.Add("Trascurato (nullo)")
      c_cal_cpd_mcnq.Items.Add("Prandtl (1921)")
      c_cal_cpd_mcnq.Items.Add("Terzaghi (1943)")
      c_cal_cpd_mcnq.Items.Add("Meyerhof (1951, 1963)")
      c_cal_cpd_mcnq.Items.Add("Stagg e Zienkiewicz (1968)")
      c_cal_cpd_mcnq.EndUpdate()
      c_cal_cpd_mcnc.BeginUpdate()
      c_cal_cpd_mcnc.Items.Clear()
      c_cal_cpd_mcnc.Items.Add("Trascurato (nullo)")
      c_cal_cpd_mcnc.Items.Add("Reissner (1924)")
      c_cal_cpd_mcnc.Items.Add("Terzaghi (1943)")
      c_cal_cpd_mcnc.Items.Add("Meyerhof (1951, 1963)")
      c_cal_cpd_mcnc.Items.Add("Stagg e Zienkiewicz (1968)")
      c_cal_cpd_mcnc.EndUpdate()
      c_cal_cpd_mcng.BeginUpdate()
      c_cal_cpd_mcng.Items.Clear()
      c_cal_cpd_mcng.Items.Add("Trascurato (nullo)")
      c_cal_cpd_mcng.Items.Add("Terzaghi (1943)")
      c_cal_cpd_mcng.Items.Add("Meyerhof (1951, 1963)")
      ' The entries are not in chronological order, and the same method sits at different indexes
      ' in different lists. For example, the last entry is index 4 in the first two lists but
      ' index 5 in this one. Any mapping from index to method must therefore be kept per list.
      c_cal_cpd_mcng.Items.Add("Vesic (1973)")
      c_cal_cpd_mcng.Items.Add("Brinch Hansen (1970)")
      c_cal_cpd_mcng.Items.Add("Stagg e Zienkiewicz (1968)")
      c_cal_cpd_mcng.EndUpdate()
      c_cal_cpd_mcforma.BeginUpdate()
      c_cal_cpd_mcforma.Items.Clear()
      c_cal_cpd_mcforma.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mcforma.Items.Add("Terzaghi (1943)")
      c_cal_cpd_mcforma.Items.Add("Meyerhof (1951, 1963)")
      c_cal_cpd_mcforma.Items.Add("De Beer (1967)")
      c_cal_cpd_mcforma.EndUpdate()
      c_cal_cpd_mcapprof.BeginUpdate()
      c_cal_cpd_mcapprof.Items.Clear()
      c_cal_cpd_mcapprof.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mcapprof.Items.Add("Meyerhof (1951, 1963)")
      c_cal_cpd_mcapprof.Items.Add("Brinch Hansen (1970)")
      c_cal_cpd_mcapprof.EndUpdate()
      c_cal_cpd_mcicar.BeginUpdate()
      c_cal_cpd_mcicar.Items.Clear()
      c_cal_cpd_mcicar.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mcicar.Items.Add("Meyerhof (1951, 1963)")
      c_cal_cpd_mcicar.Items.Add("Vesic (1973)")
      c_cal_cpd_mcicar.EndUpdate()
      c_cal_cpd_mcifon.BeginUpdate()
      c_cal_cpd_mcifon.Items.Clear()
      c_cal_cpd_mcifon.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mcifon.Items.Add("Brinch Hansen (1970)")
      c_cal_cpd_mcifon.Items.Add("Vesic (1973)")
      c_cal_cpd_mcifon.EndUpdate()
      c_cal_cpd_mciter.BeginUpdate()
      c_cal_cpd_mciter.Items.Clear()
      c_cal_cpd_mciter.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mciter.Items.Add("Brinch Hansen (1970)")
      c_cal_cpd_mciter.Items.Add("Vesic (1973)")
      c_cal_cpd_mciter.EndUpdate()
      c_cal_cpd_mcsis.BeginUpdate()
      c_cal_cpd_mcsis.Items.Clear()
      c_cal_cpd_mcsis.Items.Add("Trascurati (unitari)")
      c_cal_cpd_mcsis.Items.Add("Paolucci e Pecker (1997)")
      ' The seismic list offers two methods after the neglect entry, at indexes 1 and 2.
      c_cal_cpd_mcsis.Items.Add("Maugeri e Novità (2004)")
      c_cal_cpd_mcsis.EndUpdate()

   End Sub

#End Region

End Class
