Imports System.IO
Imports Xunit
Imports p_leggi3D

''' <summary>
''' A small 3-D frame job written in the layout the readers expect: a column and a beam on three
''' nodes, one shell, one combination, load case 1 with its binary results.
''' </summary>
Friend Module Lavoro3D

    ''' <summary>
    ''' Writes a whole job into root/lavori/lav001 and returns that folder. Tests then replace or
    ''' delete single files to reach each refusal.
    ''' </summary>
    Public Function Scrivi() As String
        Dim dir As String = Path.Combine(TestRoot.Make(), "lavori", "lav001")
        ' Each table opens with its count and a bracketed tag. The fourth coordinate, at x = 9500,
        ' is read but kept out of the extents. Member 0 joins (0,0,0) to (0,0,300), and member 1
        ' joins (0,0,300) to (500,0,300), which is why they read as vertical and as 500 long.
        File.WriteAllLines(Path.Combine(dir, "struttur.str"), {
            "4.01 release",
            "4 [coordinate]", "0 0 0", "0 0 300", "500 0 300", "9500 0 0",
            "3 [nodi]", "0 1 7", "1 0", "1 0 7", "2 0", "2 0 7", "3 0",
            "2 [aste]", "0 1 1 3", "11 1 0 1 0 0", "1 2 1 3", "12 2 0 2 0 0",
            "1 [gusci]", "0 1 2 3", "0 21 1 0 5",
            "0", "0",
            "1 [combinazioni]", "SLU fondamentale", "1.3 0 SLU",
            "0", "0", "0", "0", "0",
            "a", "b", "c", "d", "e", "f", "0",
            "0",
            "1 [casi]", "1", "peso proprio", "-",
            "0", "0",
            "1 [cso]", "1 0 0",
            "1 [travi]", "1 trave 0", "1", "12", "-", "-", "-", "-", "-",
            "1 [pilastri]", "2 pilastro 0", "1", "11", "-", "-",
            "1 [macrogusci]", "5 platea", "1 0 0", "0 1 0", "0 0 1", "1", "21",
            "B 1.2 [NTC2008_dati_sismica]", "Milano", "45.46 9.19", "50 1 0.1 5 0.63", "475 475 1.0",
            "1 0 1 1 1", "1.5 3.9 1.3 1", "1 1", "1", "0.05 2.6 0.3", "0.85", "1 0", "0.12 0.5", "0.075 1200",
            "1 [condizioni]", "1", "PP_ peso proprio"})
        ' There are two boxes, each written as a lower and an upper corner line. A file holding
        ' only one box leaves every box at 0.
        File.WriteAllLines(Path.Combine(dir, "Ingombri"), {"-15 -15 0", "15 15 300", "0 -15 285", "500 15 315"})
        ' Each value is read from the start of its line, before the bar-delimited label.
        File.WriteAllLines(Path.Combine(dir, "c3_datisismici.tmp"), {"0.062 |ag esercizio|", "2.5 |fo esercizio|"})
        File.WriteAllLines(Path.Combine(dir, "vincoli_"), {"1", "0 0 0 I incastro", "1 1 1 1 1"})
        ' The count is followed by the two orientations, 0 and 90.
        File.WriteAllLines(Path.Combine(dir, "orientam"), {"2", "0", "90"})
        ' The section is a 30 by 50 rectangle, with inertias 312500 = 30*50^3/12 and 112500 =
        ' 50*30^3/12.
        File.WriteAllLines(Path.Combine(dir, "sezioni_"), {"1", "1", "R", "0", "30 50 0", "0 0 0", "312500 112500 0", "0 0 0"})
        File.WriteAllLines(Path.Combine(dir, "spessori"), {"1", "-", "0", "20 20 2"})
        File.WriteAllLines(Path.Combine(dir, "combinaz.tot"), {"1",
            "1", "SLU sisma", "-", "|TIPOVER=SLU|tiposomma=doppia|",
            "1", "1", "1.0", "1",
            "1", "a", "b",
            "1 [Approccio]"})
        ' Member results: 2 members x 2 stations x 1 slot.
        Risultati(Path.Combine(dir, "astec001.bin"), 2, 2, 1, {11, 11, 12, 12})
        ' Reactions and displacements: groups of 2 slots; a name of 0 marks an empty group.
        Risultati(Path.Combine(dir, "reavc001.bin"), 3, 0, 2, {1, 1, 0, 0, 2, 2})
        ' Displacements are written as two groups of two slots. The shell results follow as one
        ' group named 21.
        Risultati(Path.Combine(dir, "defoc001.bin"), 2, 0, 2, {1, 1, 3, 3})
        Risultati(Path.Combine(dir, "parec001.bin"), 1, 0, 2, {21, 21})
        Return dir
    End Function

    ''' <summary>56-byte header, then 56-byte records: name, 4 spare bytes, six doubles (record k holds 10k+1 .. 10k+6).</summary>
    Public Sub Risultati(nome As String, gruppi As Integer, progressive As Integer, sestetti As Integer, nomi As Integer())
        Using w As New BinaryWriter(File.Create(nome))
            ' The header starts with four Int32 values: groups, stations, slots and a zero.
            w.Write(gruppi) : w.Write(progressive) : w.Write(sestetti) : w.Write(0)
            ' A Char() is written without a length prefix, one byte per ASCII char. The 20 chars
            ' and 20 zero bytes complete the 56-byte header.
            w.Write("caso 1".PadRight(20).ToCharArray()) : w.Write(New Byte(19) {})
            ' Each record holds its name, a zero Int32 and six doubles, 56 bytes in all.
            For k = 0 To nomi.Length - 1
                w.Write(nomi(k)) : w.Write(0)
                For c = 1 To 6
                    ' Record k field c holds 10k+c. Record 3 thus holds 31 to 36, which is where
                    ' forx(3) = 31 and fory(3) = 32 come from.
                    w.Write(10.0 * k + c)
                Next
            Next
        End Using
    End Sub

End Module

''' <summary>
''' These tests read the job from Lavoro3D with every reader and check values traced back to the
''' written lines and records. No message may appear.
''' </summary>
Public Class PLeggi3DTests

    <Fact>
    Public Sub FrameJobIsReadAndMemberResultsWrittenBack()
        Using d As New Dialogs()
            Dim dir As String = Lavoro3D.Scrivi()
            Dim ritorno As Integer

            Dim st As New LegStr
            st.legstr(dir, "struttur.str", ritorno, 1, 0)
            Assert.Equal(1, ritorno)
            Assert.Equal("4.01", st.m3d_release)
            Assert.Equal(4, st.m3d_nco)
            Assert.Equal(500, st.m3d_xmax)                     ' the far point is out of the extents
            Assert.Equal(1, st.coordnataLineaCostruzione_(3))
            Assert.Equal(3, st.m3d_nomnod(2))
            Assert.Equal(2, st.nomeNodoDaPunCor_(1))
            Assert.Equal(12, st.m3d_nomast(1))
            Assert.Equal(1, st.punAstaDaNome_(12))
            Assert.Equal(1, st.m3d_posast(1))
            ' Member 0 joins (0,0,0) to (0,0,300), so it is vertical.
            Assert.Equal(1, st.AstaVerticale_(0))
            Assert.Equal(500, st.AstaLunghezza_(1))
            Dim v(2) As Double
            st.VersoreSistemaLocaleAsta(0, 2, v)
            Assert.Equal({0.0, -1.0, 0.0}, v)
            st.versoreguscioZ(0, v)
            Assert.Equal({0.0, 1.0, 0.0}, v)
            Assert.Equal(21, st.m3d_nomgus(0))
            Assert.Equal(0, st.pungusDaLatoSuAsta_(1))
            Assert.Equal("SLU fondamentale", st.m3d_descon(0))
            Assert.Equal(1.3, st.m3d_coecon(0))
            Assert.Equal("SLU", st.m3d_tipcon(0))
            Assert.Equal("peso proprio", st.m3d_dessol(0))
            Assert.Equal(1, st.m3d_nrocso)
            Assert.Equal("trave", st.m3d_trvdes(0))
            Assert.Equal(1, st.m3d_pilppa(0))
            Assert.Equal(0, st.pilastrataasta_(11))
            Assert.Equal(-1, st.pilastrataasta_(12))
            Assert.Equal("platea", st.m3d_mgudes(0))
            Assert.Equal(21, st.m3d_gumnom(st.m3d_mguppg(0)))
            Assert.Equal(1, st.m3d_mguSUt(0, 1, 1))
            Assert.Equal("B"c, st.m3d_s8_suolo)
            Assert.Equal("Milano", st.m3d_s8_localita)
            Assert.Equal(0.05, st.m3d_s8_ag_progetto)
            Assert.Equal(0.12, st.m3d_s8_statica_Sd)
            Assert.Equal(1200, st.m3d_s8_H_statica)
            ' This comes from the fourth Ingombri line, the upper corner of the second box.
            Assert.Equal(315, st.m3d_z2_ing(1))
            ' These two values come from c3_datisismici.tmp, not from struttur.str.
            Assert.Equal(0.062, st.m3d_s8_ag_esercizio)
            Assert.Equal(2.5, st.m3d_s8_F0_esercizio)

            Dim vi As New LegVin
            vi.LeggiVincoli(dir, ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal("I"c, vi.tipvin(0))
            Assert.Equal("incastro", vi.desvin(0))
            Assert.Equal(1, vi.datvin(0, 7))

            Dim cs As New LegCas
            cs.legcas(dir, "", ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(1, cs.nomcas_cas(0))
            Assert.Equal("SLU sisma", cs.descas_cas(0))
            Assert.Equal(1, cs.nroses_cas(0))
            Assert.Equal(1.0, cs.mol_pp_cas(0))
            Assert.Equal(1, cs.approccio_cas)
            ' The multiplier 1.0 keeps the case seismic. FileRules shows 1.3 does not.
            Assert.Equal(1, cs.casoSluSismico_(0))

            Dim ori As New LegOri
            ori.legori(dir, ritorno)
            Assert.Equal(90, ori.angolo_ori(1))
            Dim sz As New LegSez
            sz.legsez(dir, ritorno)
            Assert.Equal("R", sz.tipo_sez(0))
            Assert.Equal(50, sz.dimens_sez(0, 1))
            Assert.Equal(112500, sz.inerzi_sez(0, 1))
            Dim sp As New legSpe
            sp.legspe(dir, ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(2, sp.winkler(0))

            Dim rea As New LegRea
            ' The group named 0 is skipped, so 2 nodes and 4 records remain. Record 2 in memory is
            ' file record 4, with forx 41. momz(3) is the sixth value of file record 5, 56.
            rea.e(dir, 1, cs.nomcas_cas(0), ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(2, rea.nronod)
            Assert.Equal(4, rea.nroele)
            Assert.Equal(2, rea.nomnod(2))
            Assert.Equal(41, rea.forx(2))
            Assert.Equal(56, rea.momz(3))
            Dim spo As New LegSpo
            ' spox(3) is the first value of record 3, 31. punses(3) = 1 marks the second slot of
            ' its group.
            spo.f(dir, 1, 1, ritorno)
            Assert.Equal(4, spo.nroele)
            Assert.Equal(31, spo.spox(3))
            Assert.Equal(1, spo.punses(3))
            Dim sol As New LegSol
            sol.d(dir, 1, 1, ritorno)
            Assert.Equal(2, sol.nronod)
            Assert.Equal(0, sol.nomele(1))
            Assert.Equal(1, sol.punses(1))
            ' mxy(1) is the sixth value of record 1, 16.
            Assert.Equal(16, sol.mxy(1))

            Dim ast As New LegAst
            ast.g(dir, 1, 1, ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(4, ast.nroele)
            Assert.Equal({11, 12}, ast.nomas1.Take(2))
            ' For member 12 with these arguments the lookup lands on record 3, whose first value
            ' is 31.
            Dim k As Integer = ast.punPosSol_(12, 0, 1)
            Assert.Equal(3, k)
            Assert.Equal(31, ast.forx(k))
            ast.forx(k) = -5
            ast.momz(0) = 99
            ' AggAst writes the edited arrays back to the same file. Rereading shows both edits,
            ' while fory(3) and the name stay as first written.
            ast.AggAst(ritorno)
            Assert.Equal(1, ritorno)
            Dim riletta As New LegAst
            riletta.g(dir, 1, 1, ritorno)
            Assert.Equal(-5, riletta.forx(3))
            Assert.Equal(99, riletta.momz(0))
            Assert.Equal(32, riletta.fory(3))
            Assert.Equal(12, riletta.nomast(3))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub MemberResultLookupTellsAHitFromAMiss()
        Using d As New Dialogs()
            Dim dir As String = Lavoro3D.Scrivi()
            Dim ritorno As Integer
            Dim ast As New LegAst
            ast.g(dir, 1, 1, ritorno)
            Assert.Equal(1, ritorno)
            Dim trovato As Integer = 0
            ' 0 is also a valid record index, so only trovato tells a hit (1) from a miss (0).
            Assert.Equal(3, ast.punPosSol_(12, 0, 1, trovato))
            Assert.Equal(1, trovato)
            Assert.Equal(0, ast.punPosSol_(99, 0, 1, trovato))
            Assert.Equal(0, trovato)
            Assert.Empty(d.Seen)
        End Using
    End Sub

End Class

''' <summary>
''' These tests cover the readers' refusals: a missing or old file, a count beyond capacity, or
''' results without slots. Each case shows the matching message.
''' </summary>
Public Class PLeggi3DFileRules

    <Fact>
    Public Sub StructureFileHeaderCapacityAndSideFiles()
        Dim dir As String = Lavoro3D.Scrivi()
        Dim nome As String = Path.Combine(dir, "struttur.str")
        Dim ritorno As Integer
        Using d As New Dialogs()
            ' A file without the release line is read only as a preview, up to the members.
            File.WriteAllLines(nome, {"2", "0 0 0", "0 0 300", "0", "1", "0 1 1 3", "11 1 0 1 0 0", "1 [gusci]"})
            ' The file has no release line, two coordinates and one member. With fifth argument 0
            ' it is refused. With 1 it is read up to the members, with release "0.0" and no
            ' shells.
            Dim st As New LegStr
            st.legstr(dir, "struttur.str", ritorno, 1, 0)
            Assert.Equal(0, ritorno)
            st.legstr(dir, "struttur.str", ritorno, 1, 1)
            Assert.Equal(1, ritorno)
            Assert.Equal("0.0", st.m3d_release)
            Assert.Equal(11, st.m3d_nomast(0))
            Assert.Equal(0, st.m3d_nrogus)

            ' 20002 coordinates exceed capacity.
            File.WriteAllLines(nome, {"4.01 release", "20002 [coordinate]"})
            st.legstr(dir, "struttur.str", ritorno, 0, 0)
            Assert.Equal(0, ritorno)
            Dim visti As Integer = d.Seen.Count
            ' Only the call with fourth argument 1 adds a message, exactly one.
            st.legstr(dir, "struttur.str", ritorno, 1, 0)
            Assert.Equal(0, ritorno)
            Assert.Equal(visti + 1, d.Seen.Count)

            File.Delete(nome)
            st.legstr(dir, "struttur.str", ritorno, 1, 0)
            Assert.Equal(0, ritorno)
            For Each t As String In {"Rilevata release precedente alla 4.01", "Valore raggiunto : 20002", "Errore in lettura del file STRUTTUR.STR"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using

        ' A short Ingombri clears every box; a missing seismic file gives -1.
        dir = Lavoro3D.Scrivi()
        ' This Ingombri holds one box only, so every box is cleared. The missing seismic file
        ' leaves -1.
        File.WriteAllLines(Path.Combine(dir, "Ingombri"), {"-15 -15 0", "15 15 300"})
        File.Delete(Path.Combine(dir, "c3_datisismici.tmp"))
        Dim st2 As New LegStr
        st2.legstr(dir, "struttur.str", ritorno, 1, 0)
        Assert.Equal(1, ritorno)
        Assert.Equal(0, st2.m3d_x1_ing(0))
        Assert.Equal(0, st2.m3d_z2_ing(0))
        Assert.Equal(-1, st2.m3d_s8_ag_esercizio)
    End Sub

    <Fact>
    Public Sub LoadCasesNeedTheirResultsAndTheCurrentFormat()
        Dim dir As String = Lavoro3D.Scrivi()
        Dim comb As String = Path.Combine(dir, "combinaz.tot")
        Dim ritorno As Integer
        Dim cs As New LegCas
        Using d As New Dialogs()
            ' Shells' results stand in for members' ones, counted in pairs.
            File.Delete(Path.Combine(dir, "astec001.bin"))
            ' With member results gone, the 6-slot shell file counts as 6/2 = 3 slots.
            Lavoro3D.Risultati(Path.Combine(dir, "gus4c001.bin"), 1, 0, 6, {21, 21, 21, 21, 21, 21})
            cs.legcas(dir, "", ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(3, cs.nroses_cas(0))
            File.Delete(Path.Combine(dir, "gus4c001.bin"))
            ' (NONUMEROSESTETTI) accepts a case that has no result file, giving 0 slots.
            cs.legcas(dir, "(NONUMEROSESTETTI)", ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(0, cs.nroses_cas(0))
            ' (NOMESSAGGI) refuses without a message. The plain call then refuses with one and
            ' leaves no cases.
            cs.legcas(dir, "(NOMESSAGGI)", ritorno)
            Assert.Equal(0, ritorno)
            Assert.Empty(d.Seen)
            cs.legcas(dir, "", ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(0, cs.nrocas_cas)

            ' Without TIPOVER the file is of an older format.
            File.WriteAllText(comb, File.ReadAllText(comb).Replace("TIPOVER", "TIPO"))
            ' Renaming TIPOVER to TIPO makes the file read as the obsolete format.
            cs.legcas(dir, "(NONUMEROSESTETTI)", ritorno)
            Assert.Equal(0, ritorno)
            ' A count of 101 cases exceeds the maximum of 100.
            File.WriteAllLines(comb, {"101"})
            cs.legcas(dir, "", ritorno)
            Assert.Equal(0, ritorno)
            File.Delete(comb)
            cs.legcas(dir, "", ritorno)
            Assert.Equal(0, ritorno)
            For Each t As String In {"numero di sestetti=0", "formato file obsoleto", "il numero massimo ammesso e' :  100", "Errore in lettura del file COMBINAZ.TOT"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using

        ' A permanent-load multiplier above 1.02 is no seismic case.
        dir = Lavoro3D.Scrivi()
        comb = Path.Combine(dir, "combinaz.tot")
        File.WriteAllText(comb, File.ReadAllText(comb).Replace(vbLf & "1.0" & vbLf, vbLf & "1.3" & vbLf))
        cs.legcas(dir, "", ritorno)
        Assert.Equal(1.3, cs.mol_pp_cas(0))
        Assert.Equal(0, cs.casoSluSismico_(0))
    End Sub

    <Fact>
    Public Sub ResultFilesWithoutSlotsOrMissingAreRefused()
        Dim dir As String = Lavoro3D.Scrivi()
        Dim ritorno As Integer
        Using d As New Dialogs()
            ' A header with 0 slots is refused by the reaction reader.
            Lavoro3D.Risultati(Path.Combine(dir, "reavc001.bin"), 1, 0, 0, {})
            Dim rea As New LegRea
            rea.e(dir, 1, 1, ritorno)
            Assert.Equal(0, ritorno)
            ' A header with 0 stations is refused by the member reader.
            Lavoro3D.Risultati(Path.Combine(dir, "astec001.bin"), 1, 0, 1, {11})
            Dim ast As New LegAst
            ast.g(dir, 1, 1, ritorno)
            Assert.Equal(0, ritorno)
            Dim spo As New LegSpo
            ' With first argument 0 the reader looks for defo_001.bin instead of defoc001.bin. It
            ' is missing, but nombin still holds the name.
            spo.f(dir, 0, 1, ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(dir & "\defo_001.bin", spo.nombin)
            ' AggAst refuses to write to a file that does not exist.
            ast.nombin = Path.Combine(dir, "manca.bin")
            ast.AggAst(ritorno)
            Assert.Equal(0, ritorno)
            For Each t As String In {"Numero di sestetti = 0", "Numero di sestetti o numero progressive= 0", "Errore in lettura del file", "FILE INESISTENTE"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TableFilesRefuseOverflowAndMissingFiles()
        Dim dir As String = Lavoro3D.Scrivi()
        Dim ritorno As Integer
        Using d As New Dialogs()
            ' A count of 501 constraints exceeds capacity.
            File.WriteAllLines(Path.Combine(dir, "vincoli_"), {"501"})
            Dim vi As New LegVin
            vi.LeggiVincoli(dir, ritorno)
            Assert.Equal(0, ritorno)
            ' A missing file is refused and empties the table.
            File.Delete(Path.Combine(dir, "vincoli_"))
            vi.LeggiVincoli(dir, ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(0, vi.nrovin)

            File.WriteAllLines(Path.Combine(dir, "orientam"), {"101"})
            Dim ori As New LegOri
            ori.legori(dir, ritorno)
            Assert.Equal(0, ritorno)
            ' "trave" stands where a number is expected, so reading fails and no section is kept.
            File.WriteAllLines(Path.Combine(dir, "sezioni_"), {"1", "trave", "R"})
            Dim sz As New LegSez
            sz.legsez(dir, ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(0, sz.numero_sez)
            File.WriteAllLines(Path.Combine(dir, "spessori"), {"101"})
            Dim sp As New legSpe
            sp.legspe(dir, ritorno)
            Assert.Equal(0, ritorno)
            For Each t As String In {"superato il dimensionamento massimo.", "Errore in lettura del file VINCOLI_",
                                     "massimo per le ORIENTAMENTI", "Errore in lettura del file SEZIONI_", "massimo per le SPESSORI"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using
    End Sub

End Class

