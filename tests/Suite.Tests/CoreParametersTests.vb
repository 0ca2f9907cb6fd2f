Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit
Imports MideVan

''' <summary>Parameter trees (008 Prm*, AppCtrPar*, App.*Parametri) and data files (AppSalvaFile, AppApriFile).</summary>
Public Class CoreParametersTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test here runs with the invariant
    ''' culture on its thread; the texts typed and read, such as "0.5" and "0.001", rely on the
    ''' point as decimal separator.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    ''' <summary>A category of program options as 010 generates its defaults.</summary>
    Private Shared Function Opzioni() As PrmParametri
        ' A fresh tree at its defaults is built on each call, so a tree that was edited and saved
        ' can be compared with one that was not (see the Copia and Reimposta steps).
        Dim par As New PrmParametri("Opzioni")
        Dim dis As PrmParRamo = par.AggiungiRamo("Disegno")
        Dim car As PrmParCartella = dis.AggiungiCartella("Tavola")
        ' The default 2.0 is in the base length unit. With millimetres chosen, the control shows
        ' "20", so 2.0 is 2 cm and 20 mm. Typing 0.5 mm then stores 0.05.
        car.AggiungiParDouble(0, "Spessore linee", UMisConvenzioni.Tipologia.Lunghezze, 2.0)
        car.AggiungiParString(0, "Titolo", "Tavola 1")
        car.AggiungiParBoolean(0, "Griglia", True)
        car.AggiungiParColor(0, "Sfondo", Color.White)
        ' The default index 1 selects "1:100". That index is what comes back from the file as
        ' ParIndiceStringa(0).
        car.AggiungiParIndiceStringa(0, "Scala", {"1:50", "1:100"}, 1)
        Dim cal As PrmParCartella = par.AggiungiCartella("Calcolo")
        ' With no dimension the value is shown as stored, so "0.001" appears whatever the
        ' conventions are.
        cal.AggiungiParDouble(1, "Tolleranza", UMis.Dimensione.Nessuna, 0.001)
        Return par
    End Function

    ''' <summary>
    ''' Searches the tree of child controls depth-first, checking each child before its own
    ''' children. It returns the first control of type T whose Name matches, or any control of type
    ''' T when nome is Nothing, and Nothing if none is found. The callers chain two searches: first
    ''' the parameter control, then the text box inside it.
    ''' </summary>
    Private Shared Function Trova(Of T As Control)(c As Control, nome As String) As T
        For Each f As Control In c.Controls
            If TypeOf f Is T AndAlso (nome Is Nothing OrElse f.Name = nome) Then Return DirectCast(f, T)
            Dim r As T = Trova(Of T)(f, nome)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OptionsAreEditedInTheControlThenSavedAndRead()
        Dim par As PrmParametri = Opzioni()
        Dim cnv As New UMisConvenzioni
        cnv(UMisConvenzioni.Tipologia.Lunghezze) = UMis.UnitaLunghezza.Millimetro
        Using frm As New Form With {.Width = 600, .Height = 400}
            Dim ctr As New AppCtrParametri With {.Dock = DockStyle.Fill}
            frm.Controls.Add(ctr)
            frm.Show()
            ctr.Convenzioni = cnv
            ctr.Parametri = par
            Dim albero As TreeView = Trova(Of TreeView)(ctr, Nothing)
            Assert.Equal({"Disegno", "Calcolo"}, albero.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Choosing the sheet folder shows its five parameters; the length in the user's unit.
            albero.SelectedNode = albero.Nodes(0).Nodes(0)
            ' Lets the selection handlers run, so the folder's parameter controls exist before
            ' they are searched.
            Application.DoEvents()
            Dim txt As TextBox = Trova(Of TextBox)(Trova(Of AppCtrParDouble)(ctr, "c_pardouble_0"), "c_txt")
            Assert.Equal("20", txt.Text)
            ' The test expects each control's name to end in its position in the folder: the scale
            ' list is the fifth parameter, so its suffix is _4.
            Assert.NotNull(Trova(Of AppCtrParIndiceStringa)(ctr, "c_parindst_4"))
            txt.Text = "0.5"
            ' An edit is written straight into the tree with no apply step: 0.5 mm becomes 0.05 in
            ' the base unit.
            Assert.Equal(0.05, par.ParDouble(0), 12)
            ' A text that is no number is shown in red and changes nothing.
            txt.Text = "mezzo"
            Assert.Equal(Color.Red, txt.ForeColor)
            Assert.Equal(0.05, par.ParDouble(0), 12)
            ' A branch shows no parameters; the other folder shows its own.
            albero.SelectedNode = albero.Nodes(0)
            Application.DoEvents()
            ' Finding nothing means the folder's parameter controls were taken away when the
            ' branch was chosen.
            Assert.Null(Trova(Of AppCtrParametro)(ctr, Nothing))
            albero.SelectedNode = albero.Nodes(1)
            Application.DoEvents()
            Assert.Equal("0.001", Trova(Of TextBox)(Trova(Of AppCtrParDouble)(ctr, "c_pardouble_0"), "c_txt").Text)
            frm.Close()
        End Using

        ' Saved as 010 does, one category at a time, into a file that keeps the others.
        Dim f As String = Path.Combine(TestRoot.Make(), "impostazioni", "parametri.xml")
        Dim stampa As New PrmParametri("Stampa")
        stampa.AggiungiCartella("Pagina").AggiungiParString(0, "Carta", "A4")
        ' Before any save the file does not exist, so the category is not found.
        Assert.False(App.CercaParametri(f, "PROVA", "1.0", "opzioni"))
        App.SalvaParametri(f, "PROVA", "1.0", "stampa", stampa)
        ' Both categories sit in one file under the same program name and version. Saving
        ' "opzioni" leaves "stampa" in place, and saving it again replaces the earlier entry, so
        ' "Tavola 2" is read back.
        App.SalvaParametri(f, "PROVA", "1.0", "opzioni", par)
        par.ParString(0) = "Tavola 2"
        App.SalvaParametri(f, "PROVA", "1.0", "opzioni", par)
        Assert.True(App.CercaParametri(f, "PROVA", "1.0", "opzioni"))
        Assert.True(App.CercaParametri(f, "PROVA", "1.0", "stampa"))
        Dim letti As PrmParametri = App.CaricaParametri(f, "PROVA", "1.0", "opzioni")
        Assert.Equal(par, letti)
        Assert.Equal("Tavola 2", letti.ParString(0))
        Assert.Equal(0.05, letti.ParDouble(0), 12)
        Assert.Equal(1, letti.ParIndiceStringa(0))
        Assert.Equal("A4", App.CaricaParametri(f, "PROVA", "1.0", "stampa").ParString(0))

        ' Stored values go onto a fresh default tree; a file of a later version is refused.
        Dim nuovi As PrmParametri = Opzioni()
        ' Copia moves the stored values onto the default tree. Reimposta then brings back the
        ' defaults, so the length returns to 2.0.
        nuovi.Copia(letti)
        Assert.Equal("Tavola 2", nuovi.ParString(0))
        nuovi.Reimposta()
        Assert.Equal(2.0, nuovi.ParDouble(0))
        Dim e = Assert.Throws(Of ApplicationException)(Function() App.CaricaParametri(f, "PROVA", "0.9", "opzioni"))
        Assert.Equal("Versione del file non compatibile.", e.Message)
        ' A category absent from the file is refused with the same exception type.
        Assert.Throws(Of ApplicationException)(Function() App.CaricaParametri(f, "PROVA", "1.0", "grafica"))
    End Sub

    <Fact>
    Public Sub DataFilesKeepValuesTypesAndIndicesInBothFormats()
        Dim dir As String = Path.Combine(TestRoot.Make(), "lavori", "lav001")
        Dim quando As New DateTime(2020, 3, 4, 5, 6, 7, DateTimeKind.Utc)
        ' The same writes and reads run once per format: False for XML, True for binary.
        For Each bin As Boolean In {False, True}
            Dim f As String = Path.Combine(dir, If(bin, "dati.bin", "dati.xml"))
            If bin Then
                ' The program name and version written here come back in InfoProgramma when the
                ' file is opened.
                AppSalvaFile.IniziaSalvataggioBin(f, "IS_GeoStrati", "19")
            Else
                AppSalvaFile.IniziaSalvataggio(f, "IS_GeoStrati", "19")
            End If
            AppSalvaFile.SalvaValore("gs_nrostr", 2)
            ' The arguments after the value are its indices, from none up to five. The angle
            ' brackets check that the text survives the file format unchanged.
            AppSalvaFile.SalvaValore("gs_litolo", "Argilla <limosa>", 1)
            AppSalvaFile.SalvaValore("gs_quosup", -2.5, 1, 3)
            AppSalvaFile.SalvaValore("gs_falda", True, 0, 1, 2)
            ' The date is stored in UTC and compared after ToUniversalTime, so the kind of the
            ' value read back does not matter.
            AppSalvaFile.SalvaValore("gs_data", quando, 4, 3, 2, 1)
            AppSalvaFile.SalvaValore("gs_gamma", 18.5, 1, 2, 3, 4, 5)
            AppSalvaFile.TerminaSalvataggio()

            Dim info As New AppApriFile.InfoProgramma
            If bin Then
                Assert.True(AppApriFile.IniziaLetturaBin(f, info))
            Else
                Assert.True(AppApriFile.IniziaLettura(f, info))
            End If
            Assert.Equal("IS_GeoStrati", info.Nome)
            Assert.Equal("19", info.Versione)
            Dim letti As New List(Of String)
            Dim d As New AppApriFile.InfoDato
            ' LeggiValore fills d with the next stored value and returns False at the end of the
            ' data. Names not listed in the Select are skipped.
            While AppApriFile.LeggiValore(d)
                ' Joins the indices with commas; a value with no indices gives an empty text, as
                ' for gs_nrostr.
                Dim ind As String = String.Join(",", Enumerable.Range(0, d.NumeroIndici).Select(Function(i) d.Indice(i).ToString()))
                Select Case d.Nome
                    Case "gs_nrostr" : letti.Add(d.Nome & "=" & d.ValoreInteger)
                    Case "gs_litolo" : letti.Add(d.Nome & "(" & ind & ")=" & d.Valore)
                    Case "gs_quosup", "gs_gamma" : letti.Add(d.Nome & "(" & ind & ")=" & d.ValoreDouble.ToString(CultureInfo.InvariantCulture))
                    Case "gs_falda" : letti.Add(d.Nome & "(" & ind & ")=" & d.ValoreBoolean)
                    Case "gs_data" : letti.Add(d.Nome & "(" & ind & ")=" & (d.ValoreDate.ToUniversalTime() = quando))
                End Select
            End While
            ' Reading is done through calls on the AppApriFile type itself, so each opening is
            ' closed before the next format's pass.
            AppApriFile.TerminaLettura()
            Assert.Equal({"gs_nrostr=2", "gs_litolo(1)=Argilla <limosa>", "gs_quosup(1,3)=-2.5", "gs_falda(0,1,2)=True",
                          "gs_data(4,3,2,1)=True", "gs_gamma(1,2,3,4,5)=18.5"}, letti)
        Next

        ' A missing file or one that is not a data file is not opened.
        Assert.False(AppApriFile.IniziaLettura(Path.Combine(dir, "nessuno.xml"), New AppApriFile.InfoProgramma))
        ' A well-formed XML file with a different root element is refused as well.
        File.WriteAllText(Path.Combine(dir, "altro.xml"), "<?xml version=""1.0""?><Altro/>")
        Assert.False(AppApriFile.IniziaLettura(Path.Combine(dir, "altro.xml"), New AppApriFile.InfoProgramma))
        AppApriFile.TerminaLettura()
    End Sub

End Class
