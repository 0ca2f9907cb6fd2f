' Writes the stratigraphy held in m_str as a fixed-width text table with RTF control words, and
' sets up and refreshes the editing controls of this user control. SalvaRelazioneRtf walks the
' layers of m_str in order. It converts each stored value to the unit named in the header, then
' pads or cuts it to its column width. CtrImposta gives the numeric boxes their quantities and
' rounding, defines the columns of the layer grid c_str and the water-table grid c_fal, and
' colours the soil-type panels. It then calls CtrAggiorna and CtrAggiornaStrato. CtrAggiorna reads
' the shared fields m_mut and m_str to show or hide the editing panes and to fill or clear every
' field, grid and button.
Imports System.IO
Imports MideVan.Extra

Partial Public Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

#Region " Codice generato da Progettazione Windows Form "

#End Region

#Region " Gestione relazione "

    '<summary>
    '<para>Salva la relazione in formato Rtf.</para>
    '</summary>
    '<param name="nf">Nome del file Rtf</param>
    Overloads Sub SalvaRelazioneRtf(ByVal nf As String)

        ' Tabella della stratigrafia
        Using f As New StreamWriter(nf, False, System.Text.Encoding.ASCII)
            ' Each row is built cell by cell in s. The text is formatted with a leading space, cut
            ' if longer than the column, padded with spaces to exactly that width and closed with
            ' a bar, so every row lines up with the header whatever the value. The widths are 3,
            ' 15, 11, 8, 10, 10 and 11 characters.
            Dim i As Integer
            Dim s As String
            ' QuoteStrato fills these for each layer, and z0 is the value written to the table.
            Dim z0, z1 As Double

            ' With no layers, or no stratigraphy shown (several selected in the catalogue), the
            ' file still ends up with only this warning, because it was opened for overwriting.
            ' Exit Sub inside Using still closes the writer.
            If m_str Is Nothing OrElse m_str.StrNumero <= 0 Then
                f.WriteLine("ATTENZIONE: stratigrafia non definita.")
                Exit Sub
            End If
            ' Header row. Symbols and units are written as RTF escapes and \sub or \super groups
            ' because the writer encodes ASCII only, and \par ends each table line as a paragraph.
            f.WriteLine("Num| Descrizione   | \u0947?{\sub d} [kN/m{\super 3}] | \u0966?' [\'B0] | c' [kPa] | C{\sub u} [kPa] | quota [m] |\par")
            For i = 0 To m_str.StrNumero - 1
                ' The number column keeps at most two digits after the leading space. Layer 7
                ' prints as " 7 ", and layer 100 is cut to " 10".
                s = String.Format(" {0}", i + 1)
                If s.Length > 3 Then s = s.Substring(0, 3)
                s = s.PadRight(3, " "c)
                f.Write(s)
                f.Write("|")
                s = String.Format(" {0}", m_str(i).Nome)
                ' Names longer than 14 characters are shortened to their first 13 (space included)
                ' and marked with two dots, still 15 wide. For example, "Argilla limosa grigia"
                ' becomes " Argilla limo..".
                If s.Length > 15 Then
                    s = s.Substring(0, 13)
                    s &= ".."
                End If
                s = s.PadRight(15, " "c)
                f.Write(s)
                f.Write("|")
                ' A property whose Def flag is False prints " - " instead of a number, so an
                ' undefined value is never shown as zero. The same pattern repeats for the
                ' friction angle, cohesion and undrained strength cells.
                If m_str(i).GdDef Then
                    ' Gd is stored in daN/cm3 and shown in kN/m3 as the header states. G9 allows
                    ' up to nine significant digits before the width cut.
                    s = String.Format(" {0:G9}", UMis.ConvertiPesoDiVolume(m_str(i).Gd, UMis.UnitaPesoDiVolume.DecaNewtonAlCentimetro3, UMis.UnitaPesoDiVolume.KiloNewtonAlMetro3))
                Else
                    s = " - "
                End If
                ' The cut drops characters without rounding. A value formatted as " 0.00123456789"
                ' keeps its first 11 characters, " 0.00123456".
                If s.Length > 11 Then s = s.Substring(0, 11)
                s = s.PadRight(11, " "c)
                f.Write(s)
                f.Write("|")
                If m_str(i).FiDef Then
                    ' Fi is written as stored, with no unit conversion, up to six significant
                    ' digits in an 8-character cell.
                    s = String.Format(" {0:G6}", m_str(i).Fi)
                Else
                    s = " - "
                End If
                If s.Length > 8 Then s = s.Substring(0, 8)
                s = s.PadRight(8, " "c)
                f.Write(s)
                f.Write("|")
                If m_str(i).CoeDef Then
                    ' Cohesion, like Su below, is converted from daN/cm2 to kPa to match the
                    ' header.
                    s = String.Format(" {0:G8}", UMis.ConvertiPressione(m_str(i).Coe, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.KiloPascal))
                Else
                    s = " - "
                End If
                If s.Length > 10 Then s = s.Substring(0, 10)
                s = s.PadRight(10, " "c)
                f.Write(s)
                f.Write("|")
                If m_str(i).SuDef Then
                    s = String.Format(" {0:G8}", UMis.ConvertiPressione(m_str(i).Su, UMis.UnitaPressione.DecaNewtonAlCentimetro2, UMis.UnitaPressione.KiloPascal))
                Else
                    s = " - "
                End If
                If s.Length > 10 Then s = s.Substring(0, 10)
                s = s.PadRight(10, " "c)
                f.Write(s)
                f.Write("|")
                ' QuoteStrato returns the layer's quotes through z0 and z1, and the column shows
                ' z0 converted from centimetres to metres.
                m_str.QuoteStrato(i, z0, z1)
                s = String.Format(" {0:G9}", UMis.ConvertiLunghezza(z0, UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Metro))
                If s.Length > 11 Then s = s.Substring(0, 11)
                s = s.PadRight(11, " "c)
                f.Write(s)
                ' The bar closes the last cell and \par ends the row. WriteLine also puts each
                ' table row on its own text line in the file.
                f.WriteLine("|\par")
            Next i

            ' An empty paragraph separates the table from the legend, which explains the four
            ' symbols used in the header.
            f.WriteLine("\par")
            f.WriteLine("LEGENDA\par")
            f.WriteLine(" \u0947?{\sub d} : peso di volume secco\par")
            f.WriteLine(" \u0966?' : angolo di resistenza a taglio\par")
            f.WriteLine(" c' : coesione efficace\par")
            f.WriteLine(" C{\sub u} : resistenza a taglio non drenata\par")

        End Using ' StreamWriter

    End Sub

#End Region

#Region " Gestione interfaccia utente "

    ''' <summary>
    ''' Tags every numeric box with the quantity its value belongs to and sets rounding by decimals.
    ''' Boxes tagged Nessuna carry no unit, and c_stra_vester alone is also given unit index 2. The
    ''' grid columns are defined here before CtrAggiorna runs, because CtrAggiorna writes cells by
    ''' column index and needs those columns to exist with the matching data type.
    ''' </summary>
    Private Sub CtrImposta()
        c_z0.NumGrandezza               = UMisGrandezza.Lunghezza
        c_z0.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_pfd.NumGrandezza              = UMisGrandezza.Tempo
        c_pfd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ctu.NumGrandezza              = UMisGrandezza.Lunghezza
        c_ctu.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_cta.NumGrandezza              = UMisGrandezza.Lunghezza
        c_cta.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ctl.NumGrandezza              = UMisGrandezza.Lunghezza
        c_ctl.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_coeter.NumGrandezza              = UMisGrandezza.Pressione
        c_stra_coeter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_fiter.NumGrandezza               = UMisGrandezza.AngoloPiano
        c_stra_fiter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_suter.NumGrandezza               = UMisGrandezza.Pressione
        c_stra_suter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_quter.NumGrandezza               = UMisGrandezza.Pressione
        c_stra_quter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_rqdter.NumGrandezza               = UMisGrandezza.Nessuna
        c_stra_rqdter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_mode1ter.NumGrandezza              = UMisGrandezza.Pressione
        c_stra_mode1ter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_modg1ter.NumGrandezza               = UMisGrandezza.Pressione
        c_stra_modg1ter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_conu1ter.NumGrandezza             = UMisGrandezza.Nessuna
        c_stra_conu1ter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_modeuter.NumGrandezza              = UMisGrandezza.Pressione
        c_stra_modeuter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_modguter.NumGrandezza               = UMisGrandezza.Pressione
        c_stra_modguter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_gdter.NumGrandezza               = UMisGrandezza.PesoDiVolume
        c_stra_gdter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_gtter.NumGrandezza               = UMisGrandezza.PesoDiVolume
        c_stra_gtter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_ocrter.NumGrandezza               = UMisGrandezza.Nessuna
        c_stra_ocrter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_kidter.NumGrandezza               = UMisGrandezza.Velocita
        c_stra_kidter.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_vester.NumGrandezza               = UMisGrandezza.Velocita
        c_stra_vester.NumIndiceUnita             = 2
        c_stra_vester.NumOpzioni.Arrotondamento  = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_drter.NumGrandezza             = UMisGrandezza.Nessuna
        c_stra_drter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_d50ter.NumGrandezza             = UMisGrandezza.Lunghezza
        c_stra_d50ter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_wlter.NumGrandezza             = UMisGrandezza.Nessuna
        c_stra_wlter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_stra_wpter.NumGrandezza             = UMisGrandezza.Nessuna
        c_stra_wpter.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali

        '
        ' Griglia stringhe
        '
        c_str.GriImposta(0, 2, False)

        ' The second argument of GriImposta matches the number of columns defined next: two here
        ' and six for c_fal. Rows start at zero and are sized later by CtrAggiorna through
        ' GriNumRig.
        c_str.GriTitoloColonne(0).Titolo = "Nome"
        c_str.GriTitoloColonne(0).Descrizione = "Nome dello strato"
        c_str.GriTitoloColonne(0).Larghezza = 120
        c_str.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa

        ' The height column is numeric, with quantity Lunghezza, unit index 0 and
        ' significant-digit rounding. CtrAggiorna fills it from each layer's Altezza through
        ' GriValoreNumero.
        c_str.GriTitoloColonne(1).Titolo = "H"
        c_str.GriTitoloColonne(1).Descrizione = "Altezza dello strato"
        c_str.GriTitoloColonne(1).Larghezza = 70
        c_str.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_str.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_str.GriTitoloColonne(1).TipoDatoIndiceUnita = 0
        c_str.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_str.GriTitoloColonne(1).TipoDatoOpzioniNumero.OrdineBase = -2

        '
        ' Griglia falde
        '
        c_fal.GriImposta(0, 6, False)

        ' The column order here must match CtrAggiorna. Columns 0 and 1 take the falda's z0 and
        ' z1, 2 and 3 take GwDef and Gw, and 4 and 5 take UsaZp and zp.
        c_fal.GriTitoloColonne(0).Titolo = "Z. ini."
        c_fal.GriTitoloColonne(0).Descrizione = "Quota iniziale"
        c_fal.GriTitoloColonne(0).Larghezza = 70
        c_fal.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_fal.GriTitoloColonne(0).TipoDatoIndiceUnita = 0
        c_fal.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2

        c_fal.GriTitoloColonne(1).Titolo = "Z. fin."
        c_fal.GriTitoloColonne(1).Descrizione = "Quota finale"
        c_fal.GriTitoloColonne(1).Larghezza = 70
        c_fal.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_fal.GriTitoloColonne(1).TipoDatoIndiceUnita = 0
        c_fal.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal.GriTitoloColonne(1).TipoDatoOpzioniNumero.OrdineBase = -2

        ' Boolean columns 2 and 4 hold the flags for the numeric column to their right. The
        ' numbers are still loaded and shown when the flag is off.
        c_fal.GriTitoloColonne(2).Titolo = "gw nota"
        c_fal.GriTitoloColonne(2).Descrizione = "Stabilisce se il peso di volume è noto"
        c_fal.GriTitoloColonne(2).Larghezza = 70
        c_fal.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Booleano

        c_fal.GriTitoloColonne(3).Titolo = "gw"
        c_fal.GriTitoloColonne(3).Descrizione = "Peso di volume"
        c_fal.GriTitoloColonne(3).Larghezza = 70
        c_fal.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.PesoDiVolume
        c_fal.GriTitoloColonne(3).TipoDatoIndiceUnita = 0
        c_fal.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal.GriTitoloColonne(3).TipoDatoOpzioniNumero.OrdineBase = -5

        c_fal.GriTitoloColonne(4).Titolo = "Usa Zp"
        c_fal.GriTitoloColonne(4).Descrizione = "Usa quota piezometrica"
        c_fal.GriTitoloColonne(4).Larghezza = 70
        c_fal.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Booleano

        c_fal.GriTitoloColonne(5).Titolo = "Z. piez."
        c_fal.GriTitoloColonne(5).Descrizione = "Quota piezometrica"
        c_fal.GriTitoloColonne(5).Larghezza = 70
        c_fal.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_fal.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_fal.GriTitoloColonne(5).TipoDatoIndiceUnita = 0
        c_fal.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fal.GriTitoloColonne(5).TipoDatoOpzioniNumero.OrdineBase = -2

        '
        ' Pannelli per i tipi di terreno
        '
        c_pan_ter0.BackColor       = AppColoriStandard.ColoreTerrenoNonCoesivo
        ' Panels 0, 3 and 6 share the non-cohesive colour, and 1, 4 and 7 share the cohesive one.
        ' Panel 2 takes the rock colour and panel 5 takes App.ColoreSfondoCalraraChiaro.
        c_pan_ter1.BackColor       = AppColoriStandard.ColoreTerrenoCoesivo
        c_pan_ter2.BackColor       = AppColoriStandard.ColoreRoccia
        c_pan_ter3.BackColor       = AppColoriStandard.ColoreTerrenoNonCoesivo
        c_pan_ter4.BackColor       = AppColoriStandard.ColoreTerrenoCoesivo
        c_pan_ter5.BackColor       = App.ColoreSfondoCalraraChiaro
        c_pan_ter6.BackColor       = AppColoriStandard.ColoreTerrenoNonCoesivo
        c_pan_ter7.BackColor       = AppColoriStandard.ColoreTerrenoCoesivo

        ' Aggiorna l'interfaccia utente
        CtrAggiorna()
        ' Both refreshes run once here, so the control shows its current state as soon as it is
        ' configured.
        CtrAggiornaStrato()

    End Sub
    ''' <summary>
    ''' Brings the whole control in line with m_mut and m_str. It can be called repeatedly: the tab
    ''' is added or removed only when needed, and every field, grid size and button state is
    ''' reassigned on each call.
    ''' </summary>
    Private Sub CtrAggiorna()
        Dim i As Integer
        Dim j As Integer

        ' In Selezione mode, both split containers collapse their first panel and the tab c_tab0
        ' is removed. In any other mode, the panels are expanded and c_tab0 is put back as the
        ' first tab and selected, but only when it was missing, so later refreshes do not move the
        ' user to that tab.
        Select Case m_mut
            Case Modalita.Selezione
                c_spl0.Panel1Collapsed = True
                c_spl1.Panel1Collapsed = True
                If c_tab.TabPages.Contains(c_tab0) Then c_tab.TabPages.Remove(c_tab0)
            Case Else
                c_spl0.Panel1Collapsed = False
                c_spl1.Panel1Collapsed = False
                If Not c_tab.TabPages.Contains(c_tab0) Then
                    c_tab.TabPages.Insert(0, c_tab0)
                    c_tab.SelectedIndex = 0
                End If
        End Select

        ' Gestione del componente corrente
        If m_str Is Nothing Then

            ' With no stratigraphy, every field is cleared to empty or zero and disabled together
            ' with its label. Both grids drop to zero rows with all their buttons off, so nothing
            ' can be edited or added.
            c_nom.Text                   = String.Empty
            c_nom.Enabled                = False
            c_nom_lbl.Enabled            = False
            c_note.Text                   = String.Empty
            c_note.Enabled                = False
            c_note_lbl.Enabled            = False
            c_z0.NumValore               = 0.0R
            c_z0.Enabled                 = False
            c_z0_lbl.Enabled             = False
            c_pfd.NumValore              = 0.0R
            c_pfd.Enabled                = False
            c_pfd_lbl.Enabled            = False
            c_ctu.NumValore              = 0.0R
            c_ctu.Enabled                = False
            c_ctu_lbl.Enabled            = False
            c_cta.NumValore              = 0.0R
            c_cta.Enabled                = False
            c_cta_lbl.Enabled            = False
            c_ctl.NumValore              = 0.0R
            c_ctl.Enabled                = False
            c_ctl_lbl.Enabled            = False

            c_str.GriNumRig              = 0
            c_str.Enabled                = False
            c_str_agg.Enabled            = False
            c_str_eli.Enabled            = False
            c_str_ins.Enabled            = False
            c_str_su.Enabled             = False
            c_str_giu.Enabled            = False
            c_str_svu.Enabled            = False

            c_fal.GriNumRig              = 0
            c_fal.Enabled                = False
            c_fal_agg.Enabled            = False
            c_fal_eli.Enabled            = False
            c_fal_svu.Enabled            = False

        Else

            ' With a stratigraphy present, the fields and grids are enabled first. Their values
            ' are then loaded from m_str, and the five numeric boxes take their NumValore directly
            ' from it.
            c_nom.Enabled                = True
            c_nom_lbl.Enabled            = True
            c_note.Enabled               = True
            c_note_lbl.Enabled           = True
            c_z0.Enabled                 = True
            c_z0_lbl.Enabled             = True
            c_pfd.Enabled                = True
            c_pfd_lbl.Enabled            = True
            c_ctu.Enabled                = True
            c_ctu_lbl.Enabled            = True
            c_cta.Enabled                = True
            c_cta_lbl.Enabled            = True
            c_ctl.Enabled                = True
            c_ctl_lbl.Enabled            = True

            c_str.Enabled                = True
            c_fal.Enabled                = True

            c_nom.Text                   = m_str.Nome
            c_note.Text                  = m_str.Note
            c_z0.NumValore               = m_str.z0
            c_pfd.NumValore              = m_str.PeriodoFondamentale
            c_ctu.NumValore              = m_str.CedimTotSlu
            c_cta.NumValore              = m_str.CedimTotSleImm
            c_ctl.NumValore              = m_str.CedimTotSleLun

            ' Aggiorna griglia degli strati
            c_str.GriNumRig = m_str.StrNumero
            ' GriNumRig is set before the loop so that rows 0 to StrNumero - 1 exist when titles
            ' and cells are written. With zero layers the loop body does not run and the grid
            ' stays empty.
            For i = 0 To m_str.StrNumero - 1
                c_str.GriTitoloRighe(i).Titolo = (i + 1).ToString
                c_str.GriTitoloRighe(i).Descrizione = String.Format("Strato {0}", i + 1)
                c_str.GriValoreStringa(i, 0) = m_str(i).Nome
                c_str.GriValoreNumero(i, 1) = m_str(i).Altezza
                ' Even indices, shown as rows 1, 3, 5 and so on, get black text on lavender. Odd
                ' ones have the flag set off explicitly in the other branch, so the stripes follow
                ' the current row numbering each time the grid is refilled.
                If i Mod 2 = 0 Then
                    c_str.GriTitoloRighe(i).UsaColoriCelle = True
                    c_str.GriTitoloRighe(i).ColTestoCelle = Color.Black
                    c_str.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
                Else
                    c_str.GriTitoloRighe(i).UsaColoriCelle = False
                End If
            Next
            ' The first row is selected only when the grid has rows and nothing is selected yet. A
            ' selection the user already made survives the refresh, and the button states below
            ' have a row to act on.
            If m_str.StrNumero > 0 AndAlso c_str.GriSelRig < 0 Then c_str.GriAttivaRiga(0)

            ' Aggiorna griglia delle falde
            c_fal.GriNumRig = m_str.FalNumero
            ' The water-table grid is refilled the same way from m_str.Falda(j), with the same
            ' striping and the same first-row selection rule.
            For j = 0 To m_str.FalNumero - 1
                c_fal.GriTitoloRighe(j).Titolo = (j + 1).ToString
                c_fal.GriTitoloRighe(j).Descrizione = String.Format("Falda {0}", j + 1)
                c_fal.GriValoreNumero(j, 0) = m_str.Falda(j).z0
                c_fal.GriValoreNumero(j, 1) = m_str.Falda(j).z1
                ' Gw and zp are loaded even when GwDef or UsaZp is False, because the flags are
                ' kept in their own columns.
                c_fal.GriValoreBooleano(j, 2) = m_str.Falda(j).GwDef
                c_fal.GriValoreNumero(j, 3) = m_str.Falda(j).Gw
                c_fal.GriValoreBooleano(j, 4) = m_str.Falda(j).UsaZp
                c_fal.GriValoreNumero(j, 5) = m_str.Falda(j).zp
                If j Mod 2 = 0 Then
                    c_fal.GriTitoloRighe(j).UsaColoriCelle = True
                    c_fal.GriTitoloRighe(j).ColTestoCelle = Color.Black
                    c_fal.GriTitoloRighe(j).ColSfondoCelle = Color.Lavender
                Else
                    c_fal.GriTitoloRighe(j).UsaColoriCelle = False
                End If
            Next
            If m_str.FalNumero > 0 AndAlso c_fal.GriSelRig < 0 Then c_fal.GriAttivaRiga(0)

            ' Button states depend on the selection set just above. Moving up needs a row above
            ' the selected one and moving down needs one below it: with three layers and row 2
            ' selected, c_str_su is enabled and c_str_giu is not, since 2 is not less than 3 - 1.
            ' Adding is always allowed; removing and inserting need a selection, and emptying
            ' needs at least one row. The water-table grid has no move buttons.
            c_str_agg.Enabled = True
            c_str_eli.Enabled = c_str.GriSelRig >= 0
            c_str_ins.Enabled = c_str.GriSelRig >= 0
            c_str_su.Enabled = c_str.GriSelRig > 0
            c_str_giu.Enabled = (c_str.GriSelRig >= 0) AndAlso (c_str.GriSelRig < (c_str.GriNumRig - 1))
            c_str_svu.Enabled = c_str.GriNumRig > 0
            c_fal_agg.Enabled = True
            c_fal_eli.Enabled = c_fal.GriSelRig >= 0
            c_fal_svu.Enabled = c_fal.GriNumRig > 0

        End If

    End Sub

#End Region

End Class
