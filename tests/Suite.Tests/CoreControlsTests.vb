Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports MideVan

''' <summary>Controls and dialogs of the core used by the programs (008 Ctr*, Frm*, App*).</summary>
Public Class CoreControlsTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each one: with the invariant
    ''' culture on the test thread, numbers show and parse with "." for decimals and "," for
    ''' thousands, which the expected texts such as "2.50" and "4,000.00" rely on.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    ''' <summary>
    ''' Searches depth first through the child controls and returns the first control of type T
    ''' whose Name equals nome, or the first of that type when nome is Nothing. A child is tested
    ''' before its own children are searched, so an outer match wins over one nested inside it.
    ''' Returns Nothing when no control matches.
    ''' </summary>
    Private Shared Function Trova(Of T As Control)(c As Control, Optional nome As String = Nothing) As T
        For Each f As Control In c.Controls
            If TypeOf f Is T AndAlso (nome Is Nothing OrElse f.Name = nome) Then Return DirectCast(f, T)
            Dim r As T = Trova(Of T)(f, nome)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Puts the control on a 500 x 300 form, shows it and pumps the message queue once, so handles,
    ''' layout and load handlers exist before a test reads or types text. The caller owns the form
    ''' and disposes it in a Using.
    ''' </summary>
    Private Shared Function Ospita(c As Control) As Form
        Dim frm As New Form With {.Width = 500, .Height = 300}
        frm.Controls.Add(c)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub NumberBoxShowsAndTakesValuesInItsUnit()
        Dim num As New CtrNumero
        Using frm As Form = Ospita(num)
            num.NumGrandezza = UMisGrandezza.Lunghezza
            num.NumIndiceUnita = UMis.UnitaLunghezza.Metro
            ' With two decimals, the stored value is held in a unit a hundred times smaller than
            ' the metre: 250 shows as "2.50" m, and typing "3.2" stores 320.
            num.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, 0)
            num.NumValore = 250
            Dim txt As TextBox = Trova(Of TextBox)(num)
            Assert.Equal("2.50", txt.Text)
            Dim cambi As Integer
            AddHandler num.ISNumTextChanged, Sub(s, e) cambi += 1
            ' Setting Text runs the box's handlers at once, so the value and the event count can
            ' be checked on the next line.
            txt.Text = "3.2"
            Assert.Equal(320.0, num.NumValore, 9)
            Assert.Equal(1, cambi)
            ' Bad text, or a change a handler refuses, leaves the value and turns the text red.
            txt.Text = "3..2"
            Assert.Equal(Color.Red, txt.ForeColor)
            ' ValoreNuovo is in the stored unit, so "6" m arrives as 600, which is over 500 and
            ' refused, while "4" arrives as 400 and is taken. Neither the bad text nor the refused
            ' edit raised ISNumTextChanged, because the count only reaches 2 with "4".
            AddHandler num.ISNumTextChanging, Sub(s, e) e.ConsentiModifica = e.ValoreNuovo <= 500
            txt.Text = "6"
            Assert.Equal(320.0, num.NumValore, 9)
            Assert.Equal(Color.Red, txt.ForeColor)
            txt.Text = "4"
            Assert.Equal(400.0, num.NumValore, 9)
            Assert.Equal(2, cambi)
            ' Another unit shows the same value; an empty box shows nothing until a value is typed.
            num.NumIndiceUnita = UMis.UnitaLunghezza.Millimetro
            ' The stored 400 is 4000 mm, written with the invariant thousands separator and the
            ' two decimals set above.
            Assert.Equal("4,000.00", txt.Text)
            num.NumVuoto = True
            Assert.Equal("", txt.Text)
            Assert.Equal(400.0, num.NumValore, 9)
            ' A box at zero marks bad text as well.
            num.NumVuoto = False
            ' A stored zero must not be mistaken for an empty box: bad text here still turns red
            ' and leaves 0.
            num.NumValore = 0
            txt.Text = "3..2"
            Assert.Equal(Color.Red, txt.ForeColor)
            Assert.Equal(0.0, num.NumValore, 9)
        End Using
    End Sub

    ''' <summary>
    ''' The string list of the unit popups measures its rows with a copy of the default format: under
    ''' Mono StringFormat.GenericDefault is one shared format (the file dialogs draw their folder and
    ''' file names with it), which the list had set to centred rows with tab stops.
    ''' </summary>
    <Fact>
    Public Sub StringListLeavesTheSharedDefaultFormatAlone()
        Dim lst As New CtrEleStringhe
        Using frm As Form = Ospita(lst)
            lst.StrNumero = 2
            lst.StrStringa(0) = "m" & vbTab & "1.5"
            lst.StrStringa(1) = "cm" & vbTab & "150"
            lst.StrTabStop = 40
            ' Asking for the ideal size makes the list measure its rows, the step that uses the
            ' string format with the tab stop set just above.
            Assert.True(lst.StrDimensioniIdeali.Width > 0)
        End Using
        ' These checks run after the list is disposed, so any alignment, flag or tab stop that the
        ' list left on the shared default format would show here.
        Dim gd As StringFormat = StringFormat.GenericDefault
        Assert.Equal(StringAlignment.Near, gd.LineAlignment)
        Assert.Equal(0, CInt(gd.FormatFlags))
        Dim primo As Single
        Assert.Empty(gd.GetTabStops(primo))
    End Sub

    <Fact>
    Public Sub GridEditsNumbersInTheColumnUnit()
        Dim gri As New CtrGriStringhe With {.Size = New Size(400, 200)}
        Using frm As Form = Ospita(gri)
            ' As IS_Mensola sets its load grid: forces in kN and a description.
            gri.GriImposta(2, 2, False)
            gri.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            gri.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Forza
            gri.GriTitoloColonne(0).TipoDatoIndiceUnita = UMis.UnitaForza.KiloNewton
            gri.GriTitoloColonne(0).TipoDatoOpzioniNumero = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 1, 6, 0)
            gri.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
            Assert.Equal(2, gri.GriNumRig)
            Assert.Equal(2, gri.GriNumCol)
            gri.GriValoreNumero(0, 0) = 1500
            gri.GriValoreStringa(0, 1) = "Sestetto 1"
            ' Column 0 shows kN with one decimal, so the stored 1500 reads as "15.0": the stored
            ' force unit is a hundred times smaller than the kN.
            Assert.Equal("15.0", gri.GriValoreStringa(0, 0))
            Assert.Equal("Sestetto 1", gri.GriValoreStringa(0, 1))

            Dim cambiate As New List(Of String)
            ' Each accepted edit is recorded as "row,col". A refused edit adds nothing, which is
            ' why the list holds only "1,0" and "1,1" at the end.
            AddHandler gri.ISGriTextChanged, Sub(s, e) cambiate.Add(e.IRig & "," & e.ICol)
            AddHandler gri.ISGriTextChanging, Sub(s, e) e.ConsentiModifica = Not e.ValoreStringaNuovo.StartsWith("-")
            gri.GriAttivaCella(1, 0)
            ' The grid edits through one CtrTextBoxEx that moves with GriAttivaCella, so the same
            ' ed serves every cell below.
            Dim ed As TextBox = Trova(Of CtrTextBoxEx)(gri)
            ed.Text = "2.5"
            Assert.Equal(250.0, gri.GriValoreNumero(1, 0), 9)
            Assert.Equal({"1,0"}, cambiate)
            ' A refused edit keeps the stored number.
            ed.Text = "-1"
            Assert.Equal(250.0, gri.GriValoreNumero(1, 0), 9)
            Assert.Equal(Color.Red, ed.ForeColor)
            gri.GriAttivaCella(1, 1)
            ed.Text = "Sestetto 2"
            Assert.Equal("Sestetto 2", gri.GriValoreStringa(1, 1))
            Assert.Equal({"1,0", "1,1"}, cambiate)
            ' Text that is no number is refused and marked in the same way.
            gri.GriAttivaCella(1, 0)
            ' Text that cannot be read as a number is refused without reaching ISGriTextChanging,
            ' and it is marked red like a refused edit.
            ed.Text = "2..5"
            Assert.Equal(250.0, gri.GriValoreNumero(1, 0), 9)
            Assert.Equal(Color.Red, ed.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub GridRowKeepsItsCellColoursInDesignerCode()
        ' The designer writes a row as a call to its constructor; the row built from it is the same.
        Dim riga As New CtrGriStringhe.TabRiga("Carichi", "", Color.Black, Color.White, 20, False, True, Color.Blue, Color.Yellow)
        ' Converting to an InstanceDescriptor gives the constructor call that designer code would
        ' hold. Invoking it builds a new row from the stored arguments, so the check shows that
        ' the last three arguments come through that call.
        Dim d = DirectCast(ComponentModel.TypeDescriptor.GetConverter(riga).ConvertTo(riga, GetType(ComponentModel.Design.Serialization.InstanceDescriptor)), ComponentModel.Design.Serialization.InstanceDescriptor)
        Dim copia As CtrGriStringhe.TabRiga = DirectCast(d.Invoke(), CtrGriStringhe.TabRiga)
        Assert.True(copia.UsaColoriCelle)
        Assert.Equal(Color.Blue, copia.ColTestoCelle)
        Assert.Equal(Color.Yellow, copia.ColSfondoCelle)
    End Sub

    <Fact>
    Public Sub GridPastesSpreadsheetRowsIntoItsColumns()
        Dim gri As New CtrGriStringhe With {.Size = New Size(400, 200)}
        Using frm As Form = Ospita(gri)
            ' As CalveDex's bar table: a length in metres and the list "Attivo" of No and Si.
            gri.GriImposta(2, 2, False)
            gri.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
            gri.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
            gri.GriTitoloColonne(0).TipoDatoIndiceUnita = UMis.UnitaLunghezza.Metro
            gri.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.ElencoStringhe
            gri.GriTitoloColonne(1).TipoDatoElenco = New String() {"No", "Si"}
            ' Both rows start at "Si" (index 1), so the pasted "No" in row 0 must overwrite it.
            gri.GriValoreIndice(0, 1) = 1
            gri.GriValoreIndice(1, 1) = 1
            Dim cambiate As New List(Of String)
            AddHandler gri.ISGriTextChanged, Sub(s, e) cambiate.Add(e.IRig & "," & e.ICol)
            ' Ctrl+V in the cell editor pastes the copied rows from the active cell on.
            Clipboard.SetText("0.3" & vbTab & "No" & vbCrLf & "0.45" & vbTab & "Si" & vbCrLf)
            gri.GriAttivaCella(0, 0)
            Dim ed As CtrTextBoxEx = Trova(Of CtrTextBoxEx)(gri)
            ' ProcessCmdKey is protected and is reached through reflection with an empty Message
            ' and Ctrl+V, which stands in for the key press that the form would route to the
            ' editor.
            GetType(CtrTextBoxEx).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ed, {New Message(), Keys.Control Or Keys.V})
            ' Pasting starts at the active cell (0,0): 0.3 m is stored as 30 and 0.45 m as 45, in
            ' the same centimetre-sized unit as the number box.
            Assert.Equal(30.0, gri.GriValoreNumero(0, 0), 9)
            Assert.Equal(45.0, gri.GriValoreNumero(1, 0), 9)
            ' The first entry of a list is pasted like any other.
            Assert.Equal({0, 1}, {gri.GriValoreIndice(0, 1), gri.GriValoreIndice(1, 1)})
            Assert.Equal("No", gri.GriValoreStringa(0, 1))
            ' Each pasted cell raises one change, row by row and column by column. This includes
            ' "1,1", whose index was already 1 before "Si" was pasted over it.
            Assert.Equal({"0,0", "0,1", "1,0", "1,1"}, cambiate)
        End Using
    End Sub

    <Fact>
    Public Sub MessagesQuestionsAndErrorsGoToMessageBoxes()
        ' One AppMsgMessageBox serves three interfaces (messages, questions and errors), and each
        ' call shows one box. dlg.Seen collects the text of every box shown while dlg lives.
        Dim amb As New AppMsgMessageBox
        Using dlg As New Dialogs
            DirectCast(amb, IMsgAscoltatore).Messaggio("Calcolo terminato.", "IS Mensola", Msg.TipoMessaggio.Informazione)
            ' A question closed without an answer counts as no.
            Assert.Equal(Msg.TipoRisposta.Negativa, DirectCast(amb, IMsgDialogo).Domanda("Salvare?", Msg.TipoDomanda.SiNo))
            Dim ea As IErrAscoltatoreEsteso = amb
            ' Clearing first makes the error count below start from zero, so it counts only the
            ' two calls that follow.
            ea.AzzeraErrori()
            ea.ErroreTestoInadatto("abc", Err.LivelloErrore.Normale)
            ea.Errore("Dati mancanti.", "Verifica", Err.LivelloErrore.Critico)
            Assert.Equal(2, ea.NumeroErrori)
            Assert.Equal(4, dlg.Seen.Count)
            ' Message boxes read "title: text". The error about bad text starts with "Errore: "
            ' and quotes the text it refused.
            Assert.Equal("IS Mensola: Calcolo terminato.", dlg.Seen(0))
            Assert.EndsWith(": Salvare?", dlg.Seen(1))
            Assert.StartsWith("Errore: ", dlg.Seen(2))
            Assert.Contains("abc", dlg.Seen(2))
            Assert.Equal("Verifica: Dati mancanti.", dlg.Seen(3))
            ea.AzzeraErrori()
            Assert.Equal(0, ea.NumeroErrori)
        End Using
    End Sub

    <Fact>
    Public Sub ImageMapReportsTheAreaClicked()
        ' As IS_Mensola's sketch: named areas on a picture stretched over the panel.
        Dim map As New CtrPanMappaImmagine With {.Size = New Size(400, 300), .BackgroundImageLayout = ImageLayout.Stretch}
        ' The 200 x 100 image is stretched over a 400 x 300 panel, so panel points divide by 2 in
        ' x and by 3 in y to reach image pixels.
        Using img As New Bitmap(200, 100), frm As Form = Ospita(map)
            map.BackgroundImage = img
            map.ClientSize = New Size(400, 300)
            map.PanAreeCircolari.Aggiungi(New Point(50, 50), 10, Color.Black, Color.Yellow, 2, "Hs", CtrPanMappaImmagine.StatoArea.Normale)
            map.PanAreeRettangolari.Aggiungi(New Rectangle(100, 20, 40, 20), Color.Black, Color.Yellow, 2, "F", CtrPanMappaImmagine.StatoArea.Normale)
            map.PanAreeRettangolari.Aggiungi(New Rectangle(40, 40, 20, 20), Color.Black, Color.Yellow, 2, "Sotto", CtrPanMappaImmagine.StatoArea.Normale)
            Dim nomi As New List(Of String)
            AddHandler map.ISPanMouseClick, Sub(s, e) nomi.Add(e.Nome)
            ' Each point is sent as a move and then a click, the order real mouse input gives. The
            ' protected handlers are reached through reflection.
            Dim mouse = Sub(x As Integer, y As Integer)
                            Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
                            For Each n As String In {"OnMouseMove", "OnMouseClick"}
                                GetType(Control).GetMethod(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(map, {e})
                            Next
                        End Sub
            ' Panel points go back to picture pixels; a circle wins over a rectangle under it.
            mouse(100, 150)
            mouse(240, 90)
            mouse(380, 280)
            Assert.Equal({"Hs", "F"}, nomi)
            ' Areas taken by panel pixels.
            map.PanRiferimento = CtrPanMappaImmagine.RiferimentoAree.Pannello
            mouse(50, 50)
            mouse(120, 30)
            Assert.Equal({"Hs", "F", "Hs", "F"}, nomi)
            ' Setting a state by name changes only the area called F, which is rectangle 0; the
            ' circle keeps Normale.
            map.PanAssegnaStato("F", CtrPanMappaImmagine.StatoArea.Attiva)
            Assert.Equal(CtrPanMappaImmagine.StatoArea.Attiva, map.PanAreeRettangolari(0).Stato)
            Assert.Equal(CtrPanMappaImmagine.StatoArea.Normale, map.PanAreeCircolari(0).Stato)
        End Using
    End Sub

    <Fact>
    Public Sub BarChartFindsBarsAndCellsUnderTheMouse()
        ' As CalveDex's step chart: one column a step, one row a condition, bars over steps.
        Dim bar As New CtrGriBarre
        Using frm As Form = Ospita(bar)
            bar.ClientSize = New Size(400, 200)
            ' Drawing is held off while columns, rows and bars are added, and set free again once
            ' the data is complete.
            bar.GriSospendiDisegno = True
            For s As Integer = 0 To 2
                bar.GriColonne.Aggiungi("S" & s, "Step " & s, Color.Black, Color.White, 120)
            Next
            bar.GriRighe.Aggiungi("1", "Condizione 1", Color.Black, Color.White, 25)
            bar.GriRighe.Aggiungi("2", "Condizione 2", Color.Black, Color.White, 25)
            bar.GriBarre.Aggiungi(0, 0, 0, 2, "Getto")
            ' The arguments are rows 1 to 1 and columns 1 to 9. Only three steps exist (0 to 2),
            ' so GriIndiciBarra reports the end as column 2.
            bar.GriBarre.Aggiungi(1, 1, 1, 9, "Precompressione", Color.Black, Color.Gold)
            bar.GriSospendiDisegno = False
            ' Bar 0 spans row 0 over steps 0 to 2, and bar 1 spans row 1 over steps 1 to 2. Cell
            ' (1,0) lies before bar 1, and column 3 lies past the last step, so both searches come
            ' back empty.
            Assert.Equal({0}, bar.GriCercaBarre(0, 1))
            Assert.Equal({1}, bar.GriCercaBarre(1, 2))
            Assert.Empty(bar.GriCercaBarre(1, 0))
            Assert.Empty(bar.GriCercaBarre(1, 3))
            ' A bar past the last step ends on it.
            Dim i0, i1, j0, j1 As Integer
            bar.GriIndiciBarra(1, i0, i1, j0, j1)
            Assert.Equal({1, 1, 1, 2}, {i0, i1, j0, j1})

            Dim zone As New List(Of String)
            AddHandler bar.IsGriMouseDown, Sub(s, e) zone.Add(e.Zona.ToString() & " " & e.IRig & "," & e.ICol)
            Dim giu = Sub(x As Integer, y As Integer)
                          GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
                      End Sub
            ' Header column 40 wide, header row 20 high.
            giu(220, 55)
            giu(10, 30)
            giu(100, 10)
            giu(5, 5)
            Assert.Equal({"Griglia 1,1", "TitoloRighe 0,-1", "TitoloColonne -1,0", "TastoRigheColonne -1,-1"}, zone)
            ' Fitted to a 200 x 140 area, the cells shrink or grow with it.
            zone.Clear()
            bar.GriAdattamento = CtrGriBarre.GriTipoAdattamento.Ottimizzato
            bar.ClientSize = New Size(200, 140)
            ' The resize is applied only once the queued messages run. If the headers keep 40 and
            ' 20, the 160 x 120 left gives columns of about 53.3 and rows of 60, which puts
            ' (108,113) in cell 1,1 and (180,60) in cell 0,2.
            Application.DoEvents()
            giu(108, 113)
            giu(180, 60)
            Assert.Equal({"Griglia 1,1", "Griglia 0,2"}, zone)
        End Using
    End Sub

    <Fact>
    Public Sub ColourPickerKeepsItsViewsTogether()
        Dim col As New CtrColore
        Using frm As Form = Ospita(col)
            col.ColColore = Color.FromArgb(255, 0, 0)
            Dim html As TextBox = Trova(Of TextBox)(col, "c_txt_html")
            ' The hex text is compared in upper case so the casing the box uses does not matter.
            Assert.Equal("#FF0000", html.Text.ToUpper())
            Dim cambi As Integer
            AddHandler col.ISColoreCambiato, Sub(s, e) cambi += 1
            ' One edit of the hex code updates the colour and the other fields: pure green has red
            ' 0 and hue 120, and the change is reported once.
            html.Text = "#00FF00"
            Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), col.ColColore.ToArgb())
            Assert.Equal(1, cambi)
            Assert.Equal(0D, Trova(Of NumericUpDown)(col, "c_txt_r").Value)
            Assert.Equal(120D, Math.Round(Trova(Of NumericUpDown)(col, "c_txt_h").Value))
            ' Hue 240 at full saturation and half light is blue; half-typed codes change nothing.
            Trova(Of NumericUpDown)(col, "c_txt_h").Value = 240
            Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), col.ColColore.ToArgb())
            ' "#1G" is not a full code, so the colour stays blue and no event is raised; the count
            ' stays 2.
            html.Text = "#1G"
            Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), col.ColColore.ToArgb())
            Assert.Equal(2, cambi)
        End Using
        Using dlg As New Dialogs, frm As New FrmColore
            frm.ColColore = Color.Gold
            ' With dlg in place the dialog comes back with Cancel, and a cancelled dialog keeps
            ' the colour it was given.
            Assert.Equal(DialogResult.Cancel, frm.ShowDialog())
            Assert.Equal(Color.Gold.ToArgb(), frm.ColColore.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PanelsOpenCloseAndProgressFills()
        Dim ten As New CtrPanTendina With {.Size = New Size(200, 150), .PanTitolo = "Carichi"}
        Using frm As Form = Ospita(ten)
            Assert.True(ten.PanAperto)
            ' A second close leaves the height as it was, and reopening restores the full 150 that
            ' the panel was given.
            ten.PanChiudi()
            Assert.False(ten.PanAperto)
            Dim chiuso As Integer = ten.Height
            Assert.True(chiuso < 150)
            ten.PanChiudi()
            Assert.Equal(chiuso, ten.Height)
            ten.PanAperto = True
            Assert.Equal(150, ten.Height)
        End Using

        ' Progressive ring: the steps done are drawn in the active colour, the others not.
        Dim pro As New CtrProgressoTondo With {.Size = New Size(80, 80), .ProStile = CtrProgressoTondo.DisStile.Progressivo, .ProNumeroPassi = 4}
        ' Each colour has the same start and end, so painted pixels are exactly red or blue and
        ' can be counted by equality.
        pro.ProColoreAttivo0 = Color.Red : pro.ProColoreAttivo1 = Color.Red
        pro.ProColoreInattivo0 = Color.Blue : pro.ProColoreInattivo1 = Color.Blue
        ' Sets the step, paints the control into a bitmap and returns the counts of pure red and
        ' pure blue pixels.
        Dim conta = Function(passo As Integer) As Integer()
                        pro.ProPasso = passo
                        Using bmp As New Bitmap(80, 80)
                            pro.DrawToBitmap(bmp, New Rectangle(0, 0, 80, 80))
                            Dim r As Integer = 0, b As Integer = 0
                            For x As Integer = 0 To 79
                                For y As Integer = 0 To 79
                                    Dim c As Color = bmp.GetPixel(x, y)
                                    If c.ToArgb() = Color.Red.ToArgb() Then r += 1
                                    If c.ToArgb() = Color.Blue.ToArgb() Then b += 1
                                Next
                            Next
                            Return {r, b}
                        End Using
                    End Function
        Using frm As Form = Ospita(pro)
            Dim zero As Integer() = conta(0), meta As Integer() = conta(2), tutto As Integer() = conta(4)
            Assert.Equal(0, zero(0))
            Assert.True(zero(1) > 0)
            ' Half the steps must paint about half the ring: with 1000 blue pixels at step 0, the
            ' red count at step 2 must fall between 400 and 600.
            Assert.InRange(meta(0), zero(1) \ 2 - zero(1) \ 10, zero(1) \ 2 + zero(1) \ 10)
            Assert.Equal(0, tutto(1))
            ' Past the last step the count starts again.
            Assert.Equal(zero, conta(5))
        End Using
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsReportedToAFile()
        ' Using TestRoot keeps the report file under this test run's own folder.
        Dim f As String = Path.Combine(TestRoot.Make(), "temp", "errori.txt")
        Dim ge As New AppGestoreEccezioni(True, False, False) With {.FilePercorso = f}
        ' The handler is switched off in Finally, so it does not outlive this test even when an
        ' assert fails.
        ge.AttivaGestione()
        Try
            Application.OnThreadException(New InvalidOperationException("Indice fuori dai limiti"))
            Dim frm As FrmSegnalazioneErrori = Nothing
            ' The report window is polled for up to 200 × 25 ms = 5 s, because it does not appear
            ' in the same call that raised the error.
            For i As Integer = 1 To 200
                frm = Application.OpenForms.OfType(Of FrmSegnalazioneErrori)().FirstOrDefault()
                If frm IsNot Nothing Then Exit For
                Thread.Sleep(25)
            Next
            Assert.NotNull(frm)
            ' Calls on the form go through Invoke so that they run on the thread that owns its
            ' handle.
            Dim spunte As Boolean() = DirectCast(frm.Invoke(Function() {Trova(Of CheckBox)(frm, "c_chk_file").Checked, Trova(Of CheckBox)(frm, "c_chk_email").Checked}), Boolean())
            Assert.Equal({True, False}, spunte)
            frm.Invoke(Sub() Trova(Of Button)(frm, "c_but_esegui").PerformClick())
            ' Saving ends after the click returns, so the file is polled until it holds the
            ' message.
            For i As Integer = 1 To 200
                If File.Exists(f) AndAlso File.ReadAllText(f).Contains("Indice fuori dai limiti") Then Exit For
                Thread.Sleep(25)
            Next
            Dim testo As String = File.ReadAllText(f)
            Assert.Contains("Exception class:   System.InvalidOperationException", testo)
            Assert.Contains("Indice fuori dai limiti", testo)

            ' An error on another thread: the process ends when the handler returns, so the handler
            ' waits for the report and returns only once it is saved.
            Dim gestore As Reflection.MethodInfo = GetType(AppGestoreEccezioni).GetMethod("OnUnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The handler runs on its own thread with IsTerminating set to True. It must still be
            ' alive while the second window is open, and it must end within 5 s of the click.
            Dim filo As New Thread(Sub() gestore.Invoke(ge, {Nothing, New UnhandledExceptionEventArgs(New InvalidOperationException("Calcolo interrotto"), True)}))
            filo.Start()
            Dim primo As FrmSegnalazioneErrori = frm
            frm = Nothing
            For i As Integer = 1 To 200
                ' The first window is skipped in case it is still listed among the open forms.
                frm = Application.OpenForms.OfType(Of FrmSegnalazioneErrori)().FirstOrDefault(Function(x) x IsNot primo)
                If frm IsNot Nothing Then Exit For
                Thread.Sleep(25)
            Next
            Assert.NotNull(frm)
            Assert.True(filo.IsAlive)
            frm.Invoke(Sub() Trova(Of Button)(frm, "c_but_esegui").PerformClick())
            Assert.True(filo.Join(5000))
            Assert.Contains("Calcolo interrotto", File.ReadAllText(f))
        Finally
            ge.DisattivaGestione()
        End Try
    End Sub

    <Fact>
    Public Sub PrintWindowOpensWithNoPrinterAndShowsIt()
        ' The print window as EstDatiProgramma.ApriAnteprimaStampa uses it (settings in, window
        ' shown, settings out); with no printer installed (as here) it opens and shows printing
        ' switched off instead of throwing InvalidPrinterException.
        Dim errore As Exception = Nothing
        ' Any exception raised while the window is shown reaches Application.ThreadException
        ' rather than the test, so it is caught here and checked after DoEvents.
        Dim gestore As Threading.ThreadExceptionEventHandler = Sub(s, e) errore = e.Exception
        AddHandler Application.ThreadException, gestore
        Try
            Using frm As New FrmMiniCadStampa()
                ' No drawing is linked; the settings passed in must come back unchanged through
                ' CadImpostazioni.
                frm.CadCollega(Nothing, New AppStampa.Impostazioni With {.StampaMargini = True}, "prova")
                frm.Show()
                Application.DoEvents()
                Assert.Null(errore)
                ' With no printer, the print button stays disabled instead of the window failing
                ' to open.
                Assert.False(Trova(Of Button)(frm, "c_stampa").Enabled)
                Assert.True(frm.CadImpostazioni.StampaMargini)
            End Using
        Finally
            ' The handler is removed in Finally so that it does not catch the exceptions of later
            ' tests.
            RemoveHandler Application.ThreadException, gestore
        End Try
    End Sub

End Class
