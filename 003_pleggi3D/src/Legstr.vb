''' <summary>
''' Reads a structure file, then the Ingombri and c3_datisismici.tmp files from the same folder,
''' into public arrays that New allocates once at fixed sizes. legstr fills points, nodes, members,
''' shells, conditions, solutions and a set of bracket-tagged sections in a fixed order. Blocks it
''' does not keep are still read line by line, so the reader stays aligned with the next block. The
''' other members query the loaded arrays. They turn names into indices and build member and shell
''' geometry from the coordinates reached through the point indices stored in nodes, members and
''' shells. They rely on the counts legstr sets, so they read only what the last successful legstr
''' call stored.
''' </summary>
Public Class LegStr

    '   LETTURA STRUTTUR.STR   VERSIONE 2.00
    'INPUT
    'dirlav      = directory di lavoro

    'OUTPUT
    'm3d_release As String
    'm3d_nco As Integer
    'm3d_x() As Double
    'm3d_y() As Double
    'm3d_z() As Double
    'm3d_xmax As Double
    'm3d_ymax As Double
    'm3d_zmax As Double
    'm3d_xmin As Double
    'm3d_ymin As Double
    'm3d_zmin As Double
    'm3d_nronod As Integer
    'm3d_nomnod() As Integer
    'm3d_colnod() As Integer
    'm3d_tipnod() As Integer
    'm3d_vinnod() As Integer
    'm3d_punnod() As Integer
    'm3d_nroast As Integer
    'm3d_nomast() As Integer
    'm3d_posast() As Integer
    'm3d_punsez() As Integer
    'm3d_punsvi() As Integer
    'm3d_punori() As Integer
    'm3d_colast() As Integer
    'm3d_linast() As Integer
    'm3d_punco1() As Integer
    'm3d_punco2() As Integer
    'm3d_punins() As Integer
    'm3d_punrig() As Integer
    'm3d_x1_ing() As Double
    'm3d_y1_ing() As Double
    'm3d_z1_ing() As Double
    'm3d_x2_ing() As Double
    'm3d_y2_ing() As Double
    'm3d_z2_ing() As Double
    'm3d_nrogus As Integer
    'm3d_nomgus() As Integer
    'm3d_punspe() As Integer
    'm3d_colgus() As Integer
    'm3d_tragus() As Integer
    'm3d_spostz() As Double
    'm3d_pcogus(,) As Integer
    'm3d_nrocon As Integer
    'm3d_descon() As String
    'm3d_coecon() As Double
    'm3d_tipcon() As String
    'm3d_nrosol As Integer
    'm3d_nomsol() As Integer
    'm3d_dessol() As String
    'm3d_nrocso As Integer
    'm3d_nsocso() As Integer
    'm3d_pcscso() As Integer
    'm3d_pcocso() As Integer
    'm3d_trvnro As Integer
    'm3d_trvid() As Integer
    'm3d_trvdes() As String
    'm3d_trvpri() As Integer
    'm3d_trvnra() As Integer
    'm3d_trvppa() As Integer
    'm3d_pilnro As Integer
    'm3d_pilid() As Integer
    'm3d_pildes() As String
    'm3d_pilpri() As Integer
    'm3d_pilnra() As Integer
    'm3d_pilppa() As Integer
    'm3d_connas As Integer
    'm3d_conast() As Integer
    'm3d_mgunro As Integer
    'm3d_mguid() As Integer
    'm3d_mgudes() As String
    'm3d_mguSUt(,,) As Double
    'm3d_mgunrg() As Integer
    'm3d_mguppg() As Integer
    'm3d_gumnro As Integer
    'm3d_gumnom() As Integer

    'm3d_s8_suolo As Char
    'm3d_s8_ST As Double
    'm3d_s8_localita As String
    'm3d_s8_latitudine As Double
    'm3d_s8_longitudine As Double
    'm3d_s8_VN As Double
    'm3d_s8_coeffUso As Double
    'm3d_s8_PVRprogetto As Double
    'm3d_s8_csi As Double
    'm3d_s8_PVResercizio As Double
    'm3d_s8_VR As Double
    'm3d_s8_TRslv As Double
    'm3d_s8_SSori As Double
    'm3d_s8_tipoQ As Integer
    'm3d_s8_tipQ0 As Integer
    'm3d_s8_tipoAlfa As Integer
    'm3d_s8_tipoKr As Integer
    'm3d_s8_duttilita As Integer
    'm3d_s8_qVer As Double
    'm3d_s8_qOri As Double
    'm3d_s8_alfU_alf1 As Double
    'm3d_s8_KR As Double
    'm3d_s8_Kw As Double
    'm3d_s8_regPianta As Integer
    'm3d_s8_datiSufficienti As Integer
    'm3d_s8_ag_progetto As Double
    'm3d_s8_F0_progetto As Double
    'm3d_s8_TcStella_progetto As Double
    'm3d_s8_statica_lambda As Double
    'm3d_s8_statica_flagSd As Integer
    'm3d_s8_statica_Sd As Double
    'm3d_s8_statica_flagT1 As Integer
    'm3d_s8_statica_T1 As Double
    'm3d_s8_C1_statica As Double
    'm3d_s8_H_statica As Double
    Private Const NULLOGEO As Double = 1.0E-07
    ''' <summary>
    ''' Ratio threshold used by AstaVerticale_: a member whose XY projection divided by its length
    ''' falls below this counts as vertical.
    ''' </summary>
    Private Const M3VERA As Double = 0.0001
    ''' <summary>
    ''' Title shown on every message box raised by legstr.
    ''' </summary>
    Private TITOLOMSG As String = "LEGGI STRUTTUR - PRINCIPALE"
    ''' <summary>
    ''' Upper indices for the fixed arrays allocated in New. ReDim x(n) makes n + 1 slots, 0 through
    ''' n, so the coordinate arrays sized by M3D002 accept indices 0 to 20000. legstr checks each
    ''' counted section against UBound of its arrays through controlloDimMax_.
    ''' </summary>
    Public Const M3D001 As Integer = 20000
    Public Const M3D002 As Integer = 20000
    Public Const M3D003 As Integer = 15000
    Public Const M3D004 As Integer = 16000
    Public Const M3D005 As Integer = 200
    Public Const M3D006 As Integer = 1000
    Public Const M3D007 As Integer = 500
    Public Const M3D008 As Integer = 500
    Public Const M3D009 As Integer = 15000
    Public Const M3D010 As Integer = 100
    Public Const M3D011 As Integer = 16000

    'LEGSTR
    Public m3d_release As String
    ''' <summary>
    ''' Number of coordinate points. m3d_x, m3d_y and m3d_z hold them at indices 0 to m3d_nco - 1,
    ''' and nodes, members and shells refer to a point by that index.
    ''' </summary>
    Public m3d_nco As Integer
    Public m3d_x() As Double
    Public m3d_y() As Double
    Public m3d_z() As Double
    ''' <summary>
    ''' Extents of the points whose three coordinates are all below 5000 in absolute value. Points
    ''' at or past that bound never move them, and if no point qualifies they keep their earlier
    ''' values.
    ''' </summary>
    Public m3d_xmax As Double
    Public m3d_ymax As Double
    Public m3d_zmax As Double
    Public m3d_xmin As Double
    Public m3d_ymin As Double
    Public m3d_zmin As Double
    Public m3d_nronod As Integer
    Public m3d_nomnod() As Integer
    Public m3d_colnod() As Integer
    Public m3d_tipnod() As Integer
    Public m3d_vinnod() As Integer
    ''' <summary>
    ''' Point index of each node. PunNodoDaPunCor_ searches this array to go from a point to a node.
    ''' </summary>
    Public m3d_punnod() As Integer
    Public m3d_nroast As Integer
    Public m3d_nomast() As Integer
    ''' <summary>
    ''' For each member whose name is positive, its rank among such members counting from 0. The
    ''' Ingombri file lists one pair of lines per such member in the same order.
    ''' </summary>
    Public m3d_posast() As Integer
    Public m3d_punsez() As Integer
    Public m3d_punsvi() As Integer
    Public m3d_punori() As Integer
    Public m3d_colast() As Integer
    Public m3d_linast() As Integer
    ''' <summary>
    ''' Point indices of the two member ends. The local x axis, the length and the verticality are
    ''' all computed from punco1 toward punco2.
    ''' </summary>
    Public m3d_punco1() As Integer
    Public m3d_punco2() As Integer
    Public m3d_punins() As Integer
    Public m3d_punrig() As Integer
    ''' <summary>
    ''' Two corner points per member read from the Ingombri file, or all zero when that file cannot
    ''' be read.
    ''' </summary>
    Public m3d_x1_ing() As Double
    Public m3d_y1_ing() As Double
    Public m3d_z1_ing() As Double
    Public m3d_x2_ing() As Double
    Public m3d_y2_ing() As Double
    Public m3d_z2_ing() As Double
    Public m3d_nrogus As Integer
    Public m3d_nomgus() As Integer
    Public m3d_punspe() As Integer
    Public m3d_colgus() As Integer
    Public m3d_tragus() As Integer
    Public m3d_spostZ() As Double
    ''' <summary>
    ''' Four point indices per shell, first index 0 to 3. Slots 0, 1 and 2 define the shell's local
    ''' axes.
    ''' </summary>
    Public m3d_pcogus(,) As Integer
    Public m3d_nrocon As Integer
    Public m3d_descon() As String
    Public m3d_coecon() As Double
    Public m3d_tipcon() As String
    Public m3d_nrosol As Integer
    Public m3d_nomsol() As Integer
    Public m3d_dessol() As String
    Public m3d_nrocso As Integer
    Public m3d_nsocso() As Integer
    Public m3d_pcscso() As Integer
    Public m3d_pcocso() As Integer
    Public m3d_trvnro As Integer
    Public m3d_trvid() As Integer
    Public m3d_trvdes() As String
    Public m3d_trvpri() As Integer
    Public m3d_trvnra() As Integer
    ''' <summary>
    ''' Offset of each beam's first entry in m3d_conast; its m3d_trvnra entries follow
    ''' consecutively. m3d_pilppa works the same way for columns.
    ''' </summary>
    Public m3d_trvppa() As Integer
    Public m3d_pilnro As Integer
    Public m3d_pilid() As Integer
    Public m3d_pildes() As String
    Public m3d_pilpri() As Integer
    Public m3d_pilnra() As Integer
    Public m3d_pilppa() As Integer
    ''' <summary>
    ''' Running total of entries written to m3d_conast. Beam and column sections append to the same
    ''' array, so each slice starts where the previously read section ended.
    ''' </summary>
    Public m3d_connas As Integer
    Public m3d_conast() As Integer
    Public m3d_mgunro As Integer
    Public m3d_mguid() As Integer
    Public m3d_mgudes() As String
    ''' <summary>
    ''' Three rows of three values per shell group, read from the three lines that follow the
    ''' group's id line.
    ''' </summary>
    Public m3d_mguSUt(,,) As Double
    Public m3d_mgunrg() As Integer
    ''' <summary>
    ''' Offset of each group's first name in m3d_gumnom, with m3d_mgunrg names following it.
    ''' </summary>
    Public m3d_mguppg() As Integer
    Public m3d_gumnro As Integer
    Public m3d_gumnom() As Integer

    ''' <summary>
    ''' Filled only when the structure file contains the [ntc2008_dati_sismica] section; otherwise
    ''' these keep their earlier values.
    ''' </summary>
    Public m3d_s8_suolo As Char
    Public m3d_s8_ST As Double
    Public m3d_s8_localita As String
    Public m3d_s8_latitudine As Double
    Public m3d_s8_longitudine As Double
    Public m3d_s8_VN As Double
    Public m3d_s8_coeffUso As Double
    Public m3d_s8_PVRprogetto As Double
    Public m3d_s8_csi As Double
    Public m3d_s8_PVResercizio As Double
    Public m3d_s8_VR As Double
    Public m3d_s8_TRslv As Double
    Public m3d_s8_SSori As Double
    Public m3d_s8_tipoQ As Integer
    Public m3d_s8_tipQ0 As Integer
    Public m3d_s8_tipoAlfa As Integer
    Public m3d_s8_tipoKr As Integer
    Public m3d_s8_duttilita As Integer
    Public m3d_s8_qVer As Double
    Public m3d_s8_qOri As Double
    Public m3d_s8_alfU_alf1 As Double
    Public m3d_s8_KR As Double
    Public m3d_s8_Kw As Double
    Public m3d_s8_regPianta As Integer
    Public m3d_s8_datiSufficienti As Integer
    Public m3d_s8_ag_progetto As Double
    Public m3d_s8_F0_progetto As Double
    Public m3d_s8_TcStella_progetto As Double
    Public m3d_s8_statica_lambda As Double
    Public m3d_s8_statica_flagSd As Integer
    Public m3d_s8_statica_Sd As Double
    Public m3d_s8_statica_flagT1 As Integer
    Public m3d_s8_statica_T1 As Double
    Public m3d_s8_C1_statica As Double
    Public m3d_s8_H_statica As Double
    ''' <summary>
    ''' Read from c3_datisismici.tmp after the structure file. All three are set to -1 when that
    ''' file cannot be opened or read.
    ''' </summary>
    Public m3d_s8_ag_esercizio As Double
    Public m3d_s8_F0_esercizio As Double
    Public m3d_s8_TcStella_esercizio As Double

    ''' <summary>
    ''' Allocates every array once at its upper bound, and legstr never resizes them. A counted
    ''' section over its bound is rejected by controlloDimMax_. For the tagged sections, which have
    ''' no bound check, the index error is caught and legstr returns ritorno = 0.
    ''' </summary>
    Sub New()
        ReDim m3d_x(M3D002)
        ReDim m3d_y(M3D002)
        ReDim m3d_z(M3D002)
        ReDim m3d_nomnod(M3D002)
        ReDim m3d_colnod(M3D002)
        ReDim m3d_tipnod(M3D002)
        ReDim m3d_vinnod(M3D002)
        ReDim m3d_punnod(M3D002)

        ReDim m3d_nomast(M3D003)
        ReDim m3d_posast(M3D003)
        ReDim m3d_punsez(M3D003)
        ReDim m3d_punsvi(M3D003)
        ReDim m3d_punori(M3D003)
        ReDim m3d_colast(M3D003)
        ReDim m3d_linast(M3D003)
        ReDim m3d_punco1(M3D003)
        ReDim m3d_punco2(M3D003)
        ReDim m3d_punins(M3D003)
        ReDim m3d_punrig(M3D003)
        ReDim m3d_x1_ing(M3D003)
        ReDim m3d_y1_ing(M3D003)
        ReDim m3d_z1_ing(M3D003)
        ReDim m3d_x2_ing(M3D003)
        ReDim m3d_y2_ing(M3D003)
        ReDim m3d_z2_ing(M3D003)

        ReDim m3d_nomgus(M3D004)
        ReDim m3d_punspe(M3D004)
        ReDim m3d_colgus(M3D004)
        ReDim m3d_tragus(M3D004)
        ReDim m3d_spostZ(M3D004)
        ' Dimension 0 ranges from 0 to 3, one slot per shell corner.
        ReDim m3d_pcogus(3, M3D004)

        ReDim m3d_descon(M3D005)
        ReDim m3d_coecon(M3D005)
        ReDim m3d_tipcon(M3D005)

        ReDim m3d_nomsol(M3D006)
        ReDim m3d_dessol(M3D006)

        ReDim m3d_nsocso(M3D006)
        ReDim m3d_pcscso(M3D006)
        ReDim m3d_pcocso(M3D006)

        ReDim m3d_trvid(M3D007)
        ReDim m3d_trvdes(M3D007)
        ReDim m3d_trvpri(M3D007)
        ReDim m3d_trvnra(M3D007)
        ReDim m3d_trvppa(M3D007)
        ReDim m3d_pilid(M3D007)
        ReDim m3d_pildes(M3D007)
        ReDim m3d_pilpri(M3D007)
        ReDim m3d_pilnra(M3D007)
        ReDim m3d_pilppa(M3D007)
        ReDim m3d_conast(M3D009)
        ReDim m3d_mguid(M3D010)
        ReDim m3d_mgudes(M3D010)
        ' The second and third dimensions range from 0 to 2, giving three rows of three values for
        ' each group.
        ReDim m3d_mguSUt(M3D010, 2, 2)
        ReDim m3d_mgunrg(M3D010)
        ReDim m3d_mguppg(M3D010)
        ReDim m3d_gumnom(M3D011)

    End Sub

    ''' <summary>
    ''' ritorno returns 1 on success and 0 on failure. visualizzaerrore = 1 shows message boxes. The
    ''' file read is nomfil in dirlav, followed by Ingombri and c3_datisismici.tmp from the
    ''' same folder.
    ''' </summary>
    Public Sub legstr(ByVal dirlav As String, Optional ByVal nomfil As String = "struttur.str", Optional ByRef ritorno As Integer = 1, Optional ByVal visualizzaerrore As Integer = 1, Optional ByVal peranteprima As Integer = 0)
        Dim i As Integer, j As Integer, k As String
        Dim ii As Integer, jj As Integer

        ' Success is assumed up front. Only the error branches below set ritorno to 0; problems
        ' with the two extra files never change it.
        ritorno = 1
        Try
            ' Any exception from here on, including a missing file or an index past an array
            ' bound, lands in the Catch below. That Catch reports it when visualizzaerrore = 1 and
            ' returns ritorno = 0.
            Using objReader As New System.IO.StreamReader(dirlav & "\" & nomfil)
                k = objReader.ReadLine
                ' The first line must contain the word release, in any case. Left(k, ii - 2) drops
                ' the word and the one character before it: for "4.01 release", ii is 6 and
                ' m3d_release becomes "4.01".
                ii = InStr(LCase(k), "release")
                If ii > 0 Then
                    m3d_release = Trim(Left(k, ii - 2))
                    k = objReader.ReadLine
                    m3d_nco = VarBan.VarieBanali.Valore_(k, " ")
                Else
                    ' Without the tag, a preview call accepts the first line as the point count
                    ' and sets the release to "0.0", which later stops the read after the members.
                    ' A normal call rejects the file with ritorno = 0.
                    If peranteprima = 1 Then
                        m3d_release = "0.0"
                        m3d_nco = VarBan.VarieBanali.Valore_(k, " ")
                    Else
                        ritorno = 0
                        objReader.Close()
                        If visualizzaerrore = 1 Then MsgBox("Rilevata release precedente alla 4.01 :" & Chr(13) & "occorre aprire e risalvare la struttura dall'AMBIENTE GRAFICO (ALTELIN).", 48, TITOLOMSG)
                        Exit Sub
                    End If
                End If
                ' Each counted section is checked the same way. When controlloDimMax_ returns 0
                ' for the count against the array bound, control jumps to ERRORE, which closes the
                ' reader and returns ritorno = 0.
                If VarBan.VarieBanali.controlloDimMax_(m3d_nco, UBound(m3d_x), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE

                If 1 = 1 Then
                    jj = 0
                    ' Each point line gives x, y and z. The first qualifying point seeds all six
                    ' extents, so later points can only widen them.
                    For i = 0 To m3d_nco - 1
                        k = objReader.ReadLine
                        m3d_x(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_y(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_z(i) = VarBan.VarieBanali.Valore_(k, " ")
                        If Math.Abs(m3d_x(i)) < 5000 And Math.Abs(m3d_y(i)) < 5000 And Math.Abs(m3d_z(i)) < 5000 Then
                            If jj = 0 Then
                                jj = 1
                                m3d_xmax = m3d_x(i)
                                m3d_ymax = m3d_y(i)
                                m3d_zmax = m3d_z(i)
                                m3d_xmin = m3d_x(i)
                                m3d_ymin = m3d_y(i)
                                m3d_zmin = m3d_z(i)
                            End If
                            If m3d_xmax < m3d_x(i) Then m3d_xmax = m3d_x(i)
                            If m3d_ymax < m3d_y(i) Then m3d_ymax = m3d_y(i)
                            If m3d_zmax < m3d_z(i) Then m3d_zmax = m3d_z(i)
                            If m3d_xmin > m3d_x(i) Then m3d_xmin = m3d_x(i)
                            If m3d_ymin > m3d_y(i) Then m3d_ymin = m3d_y(i)
                            If m3d_zmin > m3d_z(i) Then m3d_zmin = m3d_z(i)
                        End If
                    Next i

                    k = objReader.ReadLine
                    m3d_nronod = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nronod, UBound(m3d_punnod), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    ' Each node takes two lines: punnod, tipnod and colnod come from the first,
                    ' nomnod and vinnod from the second.
                    For i = 0 To m3d_nronod - 1
                        k = objReader.ReadLine
                        m3d_punnod(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_tipnod(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_colnod(i) = VarBan.VarieBanali.Valore_(k, " ")
                        k = objReader.ReadLine
                        m3d_nomnod(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_vinnod(i) = VarBan.VarieBanali.Valore_(k, " ")
                    Next i

                    k = objReader.ReadLine
                    m3d_nroast = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nroast, UBound(m3d_punco1), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    jj = 0
                    ' Each member takes two lines: punco1, punco2, linast and colast from the
                    ' first, then nomast and five pointer fields from the second. jj counts
                    ' members with a positive name, so m3d_posast gets 0, 1, 2 and so on over
                    ' them. Members with a name of 0 or less keep whatever m3d_posast held.
                    For i = 0 To m3d_nroast - 1
                        k = objReader.ReadLine
                        m3d_punco1(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punco2(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_linast(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_colast(i) = VarBan.VarieBanali.Valore_(k, " ")
                        k = objReader.ReadLine
                        m3d_nomast(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punsez(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punsvi(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punori(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punins(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punrig(i) = VarBan.VarieBanali.Valore_(k, " ")
                        If m3d_nomast(i) > 0 Then
                            jj = jj + 1
                            m3d_posast(i) = jj - 1
                        End If
                    Next i
                    ' Files whose release evaluates to 0, such as the "0.0" set for previews, end
                    ' here with ritorno still 1. Shells, later sections and both extra files are
                    ' skipped.
                    If Val(m3d_release) = 0 Then
                        objReader.Close()
                        Exit Sub
                    End If

                    'MACROGUSCI
                    k = objReader.ReadLine
                    m3d_nrogus = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nrogus, UBound(m3d_tragus), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    ' Each shell takes two lines: four corner point indices, then tragus, nomgus,
                    ' punspe, spostZ and colgus.
                    For i = 0 To m3d_nrogus - 1
                        k = objReader.ReadLine
                        m3d_pcogus(0, i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_pcogus(1, i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_pcogus(2, i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_pcogus(3, i) = VarBan.VarieBanali.Valore_(k, " ")
                        k = objReader.ReadLine
                        m3d_tragus(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_nomgus(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_punspe(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_spostZ(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_colgus(i) = VarBan.VarieBanali.Valore_(k, " ")
                    Next i

                    ' Each skipped block starts with a count line followed by that many lines.
                    ' These are read only to keep the reader aligned with the next section.
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        'carichi di rotazione asta
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        'carichi di rotazione guscio
                        k = objReader.ReadLine
                    Next i

                    k = objReader.ReadLine
                    m3d_nrocon = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nrocon, UBound(m3d_coecon), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    ' Each condition takes a description line and a value line. The second value
                    ' on the value line is read into jj and discarded, and the third, trimmed,
                    ' becomes m3d_tipcon.
                    For i = 0 To m3d_nrocon - 1
                        m3d_descon(i) = objReader.ReadLine
                        k = objReader.ReadLine
                        m3d_coecon(i) = VarBan.VarieBanali.Valore_(k, " ")
                        jj = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_tipcon(i) = Trim(VarBan.VarieBanali.Valore_(k, " "))
                    Next i

                    ' Five more count-prefixed blocks are consumed without storing anything.
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i

                    ' Seven fixed lines are read and only the last one is used, as the count for
                    ' the block that follows.
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        k = objReader.ReadLine
                    Next i
                    k = objReader.ReadLine
                    m3d_nrosol = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nrosol, UBound(m3d_nomsol), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    ' Each solution takes three lines: its number, a description stored exactly as
                    ' read, and one line that is ignored.
                    For i = 0 To m3d_nrosol - 1
                        k = objReader.ReadLine
                        m3d_nomsol(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_dessol(i) = objReader.ReadLine
                        k = objReader.ReadLine
                    Next i

                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        'parametri dei materiali
                        k = objReader.ReadLine
                    Next i

                    k = objReader.ReadLine
                    j = VarBan.VarieBanali.Valore_(k, " ")
                    For i = 0 To j - 1
                        'combinazioni dei carichi di esercizio
                        k = objReader.ReadLine
                    Next i

                    k = objReader.ReadLine
                    m3d_nrocso = VarBan.VarieBanali.Valore_(k, " ")
                    If VarBan.VarieBanali.controlloDimMax_(m3d_nrocso, UBound(m3d_nsocso), VarBan.VarieBanali.commentoriga_(k), visualizzaerrore) = 0 Then GoTo ERRORE
                    ' Each entry is one line holding the three values in the order nsocso, pcscso,
                    ' pcocso.
                    For i = 0 To m3d_nrocso - 1
                        k = objReader.ReadLine
                        m3d_nsocso(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_pcscso(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_pcocso(i) = VarBan.VarieBanali.Valore_(k, " ")
                    Next i

                    ' The tagged sections that follow are optional and may come in any order.
                    ' Their counters start at zero, so a missing section leaves an empty list.
                    m3d_trvnro = 0
                    m3d_pilnro = 0
                    m3d_connas = 0
                    m3d_gumnro = 0
                    k = objReader.ReadLine
                    ' Reads to the end of the stream, where ReadLine returns Nothing. Lines that
                    ' match no tag are passed over. After a section, the next line is read at the
                    ' loop end, so a tag placed directly after a section is still found.
                    While Not k Is Nothing
                        ' The count is taken from the tag line itself. Each beam has an id line, a
                        ' count line, that many member-name lines appended to m3d_conast, and five
                        ' more lines that are skipped. m3d_trvpri is Val of the id line after the
                        ' two Valore_ calls.
                        If InStr(k, "[travi]") > 0 Then
                            m3d_trvnro = VarBan.VarieBanali.Valore_(k, " ")
                            For i = 0 To m3d_trvnro - 1
                                k = objReader.ReadLine
                                m3d_trvid(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_trvdes(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_trvpri(i) = Val(k)
                                k = objReader.ReadLine
                                m3d_trvnra(i) = VarBan.VarieBanali.Valore_(k, " ")
                                ' Example: if earlier sections already stored 7 names, this beam's
                                ' slice starts at 7, and with 3 names m3d_connas ends at 10.
                                m3d_trvppa(i) = m3d_connas
                                For j = 0 To m3d_trvnra(i) - 1
                                    m3d_connas = m3d_connas + 1
                                    k = objReader.ReadLine
                                    m3d_conast(m3d_connas - 1) = VarBan.VarieBanali.Valore_(k, " ")
                                Next j
                                k = objReader.ReadLine
                                k = objReader.ReadLine
                                k = objReader.ReadLine
                                k = objReader.ReadLine
                                k = objReader.ReadLine
                            Next i
                        ElseIf InStr(k, "[pilastri]") > 0 Then
                            m3d_pilnro = VarBan.VarieBanali.Valore_(k, " ")
                            For i = 0 To m3d_pilnro - 1
                                k = objReader.ReadLine
                                m3d_pilid(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_pildes(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_pilpri(i) = Val(k)
                                k = objReader.ReadLine
                                m3d_pilnra(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_pilppa(i) = m3d_connas
                                For j = 0 To m3d_pilnra(i) - 1
                                    m3d_connas = m3d_connas + 1
                                    k = objReader.ReadLine
                                    m3d_conast(m3d_connas - 1) = VarBan.VarieBanali.Valore_(k, " ")
                                Next j
                                k = objReader.ReadLine
                                k = objReader.ReadLine
                            Next i
                        ElseIf InStr(k, "[macrogusci]") > 0 Then
                            'nodi guscio
                            m3d_mgunro = VarBan.VarieBanali.Valore_(k, " ")
                            ' Each group has an id line, whose trimmed text after Valore_ has
                            ' taken the id becomes the description. Then come three lines of three
                            ' values, a count line, and that many names appended to m3d_gumnom.
                            For i = 0 To m3d_mgunro - 1
                                k = objReader.ReadLine 'riga id e descrizione
                                m3d_mguid(i) = VarBan.VarieBanali.Valore_(k, " ")
                                m3d_mgudes(i) = Trim(k)
                                For j = 0 To 2
                                    k = objReader.ReadLine
                                    m3d_mguSUt(i, j, 0) = VarBan.VarieBanali.Valore_(k, " ")
                                    m3d_mguSUt(i, j, 1) = VarBan.VarieBanali.Valore_(k, " ")
                                    m3d_mguSUt(i, j, 2) = VarBan.VarieBanali.Valore_(k, " ")
                                Next j
                                k = objReader.ReadLine
                                m3d_mgunrg(i) = VarBan.VarieBanali.Valore_(k, " ")
                                ' Example: after two earlier groups of 4 and 3 names, this group's
                                ' names start at offset 7.
                                m3d_mguppg(i) = m3d_gumnro
                                For j = 0 To m3d_mgunrg(i) - 1
                                    m3d_gumnro = m3d_gumnro + 1
                                    k = objReader.ReadLine
                                    m3d_gumnom(m3d_gumnro - 1) = VarBan.VarieBanali.Valore_(k, " ")
                                Next j
                            Next i
                        ElseIf InStr(VarBan.VarieBanali.stringaSenzaSpazi_(k, 0), "[ntc2008_dati_sismica]") > 0 Then
                            'dati NTC-2008
                            m3d_s8_suolo = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_ST = VarBan.VarieBanali.Valore_(k, " ")
                            ' The seismic section, matched only after stringaSenzaSpazi_, has a
                            ' fixed layout. The tag line carries suolo and ST, followed by a
                            ' place-name line and twelve value lines in the order below.
                            k = objReader.ReadLine
                            m3d_s8_localita = Trim(k)
                            k = objReader.ReadLine
                            m3d_s8_latitudine = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_longitudine = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_VN = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_coeffUso = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_PVRprogetto = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_csi = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_PVResercizio = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_VR = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_TRslv = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_SSori = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_tipoQ = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_tipQ0 = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_tipoAlfa = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_tipoKr = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_duttilita = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_qVer = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_qOri = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_alfU_alf1 = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_KR = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_Kw = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_regPianta = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_datiSufficienti = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_ag_progetto = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_F0_progetto = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_TcStella_progetto = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_statica_lambda = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            ' The two flags share one line, and their matching values share the
                            ' next line in the same order.
                            m3d_s8_statica_flagSd = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_statica_flagT1 = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_statica_Sd = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_statica_T1 = VarBan.VarieBanali.Valore_(k, " ")
                            k = objReader.ReadLine
                            m3d_s8_C1_statica = VarBan.VarieBanali.Valore_(k, " ")
                            m3d_s8_H_statica = VarBan.VarieBanali.Valore_(k, " ")
                        End If
                        k = objReader.ReadLine
                    End While

                    ' Only a complete read reaches INGOMBRI. The ERRORE and Catch paths leave the
                    ' sub before the extra files are opened.
                    objReader.Close()
                    GoTo INGOMBRI
                End If
' Reached only by GoTo from a failed bound check.
ERRORE:
                objReader.Close()
                ritorno = 0
                Exit Sub
            End Using
        Catch Err As Exception
            If visualizzaerrore = 1 Then MsgBox("Errore in lettura del file STRUTTUR.STR" & Chr(13) & "Try: " & Err.Message, 48, TITOLOMSG)
            ritorno = 0
            Exit Sub
        End Try
' The extents file is optional. It holds two lines, one corner point each, per member with a
' positive name, in member order. Any read failure zeroes the extents of every member, including
' ones already read.
INGOMBRI:
        Try
            Using objIngo As New System.IO.StreamReader(dirlav & "\Ingombri")
                ' Nothing is read for members whose name is 0 or less, which keeps the file
                ' position in step with m3d_posast.
                For i = 0 To m3d_nroast - 1
                    If m3d_nomast(i) > 0 Then
                        k = objIngo.ReadLine
                        m3d_x1_ing(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_y1_ing(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_z1_ing(i) = VarBan.VarieBanali.Valore_(k, " ")

                        k = objIngo.ReadLine
                        m3d_x2_ing(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_y2_ing(i) = VarBan.VarieBanali.Valore_(k, " ")
                        m3d_z2_ing(i) = VarBan.VarieBanali.Valore_(k, " ")
                    End If
                Next i

                objIngo.Close()
            End Using
        Catch Err As Exception
            For i = 0 To m3d_nroast - 1
                m3d_x1_ing(i) = 0
                m3d_y1_ing(i) = 0
                m3d_z1_ing(i) = 0
                m3d_x2_ing(i) = 0
                m3d_y2_ing(i) = 0
                m3d_z2_ing(i) = 0
            Next i
        End Try
        Try
            ' Each line of this file is matched, after stringaSenzaSpazi_, against three tags, and
            ' the value comes from the same line. Lines with no tag are ignored, and a tag that
            ' never appears leaves its field unchanged.
            Using objC3DS As New System.IO.StreamReader(dirlav & "\c3_datisismici.tmp")
                k = objC3DS.ReadLine
                Do Until k Is Nothing
                    If InStr(VarBan.VarieBanali.stringaSenzaSpazi_(k, 0), "|agesercizio|") > 0 Then
                        m3d_s8_ag_esercizio = VarBan.VarieBanali.Valore_(k, " ")
                    ElseIf InStr(VarBan.VarieBanali.stringaSenzaSpazi_(k, 0), "|foesercizio|") > 0 Then
                        m3d_s8_F0_esercizio = VarBan.VarieBanali.Valore_(k, " ")
                    ElseIf InStr(VarBan.VarieBanali.stringaSenzaSpazi_(k, 0), "|tc*esercizio|") > 0 Then
                        m3d_s8_TcStella_esercizio = VarBan.VarieBanali.Valore_(k, " ")
                    End If
                    k = objC3DS.ReadLine
                Loop
                objC3DS.Close()
            End Using
        Catch Err As Exception
            ' -1 marks that the file could not be read; ritorno is not changed.
            m3d_s8_ag_esercizio = -1
            m3d_s8_F0_esercizio = -1
            m3d_s8_TcStella_esercizio = -1
        End Try
    End Sub

    ''' <summary>
    ''' Scans each column's slice of m3d_conast, from m3d_pilppa(i) to m3d_pilppa(i) + m3d_pilnra(i)
    ''' - 1, and returns the first column that lists the name. For pilppa 3 and pilnra 2 it checks
    ''' indices 3 and 4. Returns -1 when no column lists it, including when no column section was
    ''' read.
    ''' </summary>
    Public Function pilastrataasta_(ByVal nomast As Integer) As Integer
        'dato il nome di un'asta, ritorna il puntatore al pilastro che la contiene.
        Dim i As Integer, j As Integer
        Dim pun As Integer

        pun = -1
        For i = 0 To m3d_pilnro - 1
            For j = m3d_pilppa(i) To m3d_pilnra(i) + m3d_pilppa(i) - 1
                If nomast = m3d_conast(j) Then
                    pun = i
                    Return pun
                End If
            Next j
        Next i
        pilastrataasta_ = pun
    End Function

    ''' <summary>
    ''' Linear search returning the index of the first member with this name, or -1. A name of 0 or
    ''' less can match members that have no positive name.
    ''' </summary>
    Public Function punAstaDaNome_(ByVal nomast As Integer) As Integer
        Dim i As Integer

        For i = 0 To m3d_nroast - 1
            If nomast = m3d_nomast(i) Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Unit vector pointing from shell corner 0 toward corner 1.
    ''' </summary>
    Public Sub versoreguscioX(ByVal pungus As Integer, ByVal u() As Double)
        'versore asse x locale del guscio
        v3d.VettoriSpazio_cond.versore_da_segmento(m3d_x(m3d_pcogus(0, pungus)), m3d_y(m3d_pcogus(0, pungus)), m3d_z(m3d_pcogus(0, pungus)), m3d_x(m3d_pcogus(1, pungus)), m3d_y(m3d_pcogus(1, pungus)), m3d_z(m3d_pcogus(1, pungus)), _
                                                   u)
    End Sub

    ''' <summary>
    ''' Builds X and Z first, then takes the cross product with Z first and X second. Z is normal to
    ''' the corner-0-to-1 edge, so the result is perpendicular to both and already unit length.
    ''' </summary>
    Public Sub versoreguscioY(ByVal pungus As Integer, ByVal v() As Double)
        'versore asse y locale guscio
        Dim u(2) As Double
        Dim w(2) As Double
        versoreguscioX(pungus, u)
        versoreguscioZ(pungus, w)
        v3d.VettoriSpazio_cond.ProdottoVettoriale(w, u, v, 0)
    End Sub

    ''' <summary>
    ''' Takes the normal from the cross product of the edges from corner 0 to corner 1 and from
    ''' corner 0 to corner 2, then normalizes it. Corner 3 plays no part, and the sense of the
    ''' normal follows the order of corners 0, 1, 2.
    ''' </summary>
    Public Sub versoreguscioZ(ByVal pungus As Integer, ByVal w() As Double)
        'versore asse z locale guscio
        Dim u(2) As Double
        Dim v(2) As Double

        v3d.VettoriSpazio_cond.vettore_da_segmento(m3d_x(m3d_pcogus(0, pungus)), m3d_y(m3d_pcogus(0, pungus)), m3d_z(m3d_pcogus(0, pungus)), m3d_x(m3d_pcogus(1, pungus)), m3d_y(m3d_pcogus(1, pungus)), m3d_z(m3d_pcogus(1, pungus)), _
                                                    u)
        v3d.VettoriSpazio_cond.vettore_da_segmento(m3d_x(m3d_pcogus(0, pungus)), m3d_y(m3d_pcogus(0, pungus)), m3d_z(m3d_pcogus(0, pungus)), m3d_x(m3d_pcogus(2, pungus)), m3d_y(m3d_pcogus(2, pungus)), m3d_z(m3d_pcogus(2, pungus)), _
                                                    v)
        v3d.VettoriSpazio_cond.ProdottoVettoriale(u, v, w, 0)
        v3d.VettoriSpazio_cond.VersoreDaVettore(w)
    End Sub

    ''' <summary>
    ''' Passes the unit normal from versoreguscioZ to inclinazione_vettore_, so the result depends
    ''' only on the plane through corners 0, 1 and 2 and its orientation.
    ''' </summary>
    Public Function inclinazioguscioZ_(ByVal pungus As Integer) As Double
        Dim w(2) As Double

        versoreguscioZ(pungus, w)
        Return v3d.VettoriSpazio_cond.inclinazione_vettore_(w)
    End Function

    ''' <summary>
    ''' Returns the first shell that has both member end points among its four corners, or -1 if
    ''' none does. With corners 4, 9, 12, 7 and member ends 9 and 12 the shell matches; with ends 9
    ''' and 15 it does not. The two ends need not be adjacent corners.
    ''' </summary>
    Public Function pungusDaLatoSuAsta_(ByVal punast As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        For i = 0 To m3d_nrogus - 1
            j = If(punveGuscioDaPuncor_(i, m3d_punco1(punast)) = -1 OrElse punveGuscioDaPuncor_(i, m3d_punco2(punast)) = -1, 0, 1)
            If j Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the corner slot, 0 to 3, that holds the point index, or -1 if none does. If an index
    ''' is repeated, the lowest slot wins.
    ''' </summary>
    Public Function punveGuscioDaPuncor_(ByVal pungus As Integer, ByVal puncor As Integer) As Integer
        Dim i As Integer

        For i = 0 To 3
            If puncor = m3d_pcogus(i, pungus) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' When no node has this point index, PunNodoDaPunCor_ returns 0 with ritorno = 0, so the name
    ''' of node 0 comes back. Callers must check ritorno.
    ''' </summary>
    Public Function nomeNodoDaPunCor_(ByVal PunCor As Integer, Optional ByRef ritorno As Integer = 1) As Integer
        Return m3d_nomnod(PunNodoDaPunCor_(PunCor, ritorno))
    End Function

    ''' <summary>
    ''' Linear search over the first m3d_nronod nodes. A match returns its index with ritorno = 1;
    ''' otherwise it returns 0 with ritorno = 0. Since 0 is also a valid node index, only ritorno
    ''' tells the two cases apart.
    ''' </summary>
    Public Function PunNodoDaPunCor_(ByVal PunCor As Integer, Optional ByRef ritorno As Integer = 1) As Integer
        Dim i As Integer

        ritorno = 1
        For i = 0 To m3d_nronod - 1
            If PunCor = m3d_punnod(i) Then Return i
        Next i
        ritorno = 0
        Return 0
    End Function

    ''' <summary>
    ''' x runs from punco1 to punco2. A vertical member takes global -Y as z. Any other member takes
    ''' z = (XY projection) × x, or (-Z) × x when level; z has no Z component. asse values other than 0 and 1 return z.
    ''' </summary>
    Public Sub VersoreSistemaLocaleAsta(ByVal Punast As Integer, ByVal asse As Integer, ByVal vers() As Double)
        'asse: 0-x 1-y 2-z
        Dim versASTA(2) As Double
        Dim versSEZ(2) As Double
        Dim versZZERO(2) As Double
        Dim versZZEROasta(2) As Double

        ' Raw member vector. Normalization happens only after both cross products, so the lengths
        ' of the intermediate vectors do not matter.
        versASTA(0) = m3d_x(m3d_punco2(Punast)) - m3d_x(m3d_punco1(Punast))
        versASTA(1) = m3d_y(m3d_punco2(Punast)) - m3d_y(m3d_punco1(Punast))
        versASTA(2) = m3d_z(m3d_punco2(Punast)) - m3d_z(m3d_punco1(Punast))
        ' Vertical members get a fixed z along global -Y, because the XY projection used in the
        ' other branch would be zero for them.
        If AstaVerticale_(Punast) = 1 Then
            versZZEROasta(0) = 0
            versZZEROasta(1) = -1
            versZZEROasta(2) = 0
        Else
            ' The helper is the XY projection, tilted to -1 in Z for a level member, because a
            ' level member's projection equals the member itself and the cross product would
            ' vanish. From (0,0,0) to (2,0,0) the helper is (2,0,-1), z is (0,-2,0) and y is
            ' (0,0,4). After normalization x = (1,0,0), y = (0,0,1) and z = (0,-1,0).
            versZZERO(0) = versASTA(0)
            versZZERO(1) = versASTA(1)
            versZZERO(2) = If(Math.Abs(versASTA(2)) < NULLOGEO, -1, 0)
            v3d.VettoriSpazio_cond.ProdottoVettoriale(versZZERO, versASTA, versZZEROasta, 0)
        End If
        v3d.VettoriSpazio_cond.ProdottoVettoriale(versZZEROasta, versASTA, versSEZ, 0)    '  vers2*vers3=vers1
        v3d.VettoriSpazio_cond.VersoreDaVettore(versASTA)
        v3d.VettoriSpazio_cond.VersoreDaVettore(versSEZ)
        v3d.VettoriSpazio_cond.VersoreDaVettore(versZZEROasta)
        If asse = 0 Then 'versore asse x locale
            v3d.VettoriSpazio_cond.Copia(versASTA, vers, 0)
        ElseIf asse = 1 Then  'versore asse y locale
            v3d.VettoriSpazio_cond.Copia(versSEZ, vers, 0)
        Else  'versore asse z locale
            v3d.VettoriSpazio_cond.Copia(versZZEROasta, vers, 0)
        End If
    End Sub

    ''' <summary>
    ''' Euclidean distance between the two end points; swapping the ends gives the same value.
    ''' </summary>
    Public Function AstaLunghezza_(ByVal punast As Integer) As Double
        'la funzione r come parametro  il numero dell'asta (puntatore array globale delle aste)
        Return Math.Sqrt(Math.Pow(m3d_x(m3d_punco1(punast)) - m3d_x(m3d_punco2(punast)), 2) + Math.Pow(m3d_y(m3d_punco1(punast)) - m3d_y(m3d_punco2(punast)), 2) + Math.Pow(m3d_z(m3d_punco1(punast)) - m3d_z(m3d_punco2(punast)), 2))
    End Function

    ''' <summary>
    ''' The same distance with the Z difference left out.
    ''' </summary>
    Public Function AstaProiezioneXY_(ByVal punast As Integer) As Double
        Return Math.Sqrt(Math.Pow(m3d_x(m3d_punco1(punast)) - m3d_x(m3d_punco2(punast)), 2) + Math.Pow(m3d_y(m3d_punco1(punast)) - m3d_y(m3d_punco2(punast)), 2))
    End Function

    ''' <summary>
    ''' The unnormalized vector from punco1 to punco2 is passed to inclinazione_vettore_.
    ''' </summary>
    Public Function astaInclinazione_(ByVal punast As Integer) As Double
        Dim w(2) As Double

        v3d.VettoriSpazio_cond.vettore_da_segmento(m3d_x(m3d_punco1(punast)), m3d_y(m3d_punco1(punast)), m3d_z(m3d_punco1(punast)), m3d_x(m3d_punco2(punast)), m3d_y(m3d_punco2(punast)), m3d_z(m3d_punco2(punast)), w)
        Return v3d.VettoriSpazio_cond.inclinazione_vettore_(w)
    End Function

    ''' <summary>
    ''' A member shorter than 1e-7 is reported as not vertical before the ratio is taken, which
    ''' avoids dividing by zero. Otherwise a member is vertical when its XY projection over its
    ''' length is below 1e-4. A member 3 long with 0.0002 of horizontal offset gives about 6.7e-5
    ''' and counts as vertical.
    ''' </summary>
    Public Function AstaVerticale_(ByVal punast As Integer) As Integer
        Dim L As Double

        L = AstaLunghezza_(punast)
        If L < NULLOGEO Then Return 0
        If AstaProiezioneXY_(punast) / L < M3VERA Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when any coordinate of the point exceeds 9000 in absolute value. Such points also
    ''' lie outside the 5000 bound used for the extents in legstr.
    ''' </summary>
    Public Function coordnataLineaCostruzione_(ByVal punCor As Integer) As Integer
        If Math.Abs(m3d_x(punCor)) > 9000 Or Math.Abs(m3d_y(punCor)) > 9000 Or Math.Abs(m3d_z(punCor)) > 9000 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Takes a member index and returns 1 only when its m3d_colast value is exactly 10.
    ''' </summary>
    Public Function lineaDiCostruzione_(ByVal punLin As Integer) As Integer
        If m3d_colast(punLin) = 10 Then
            Return 1
        Else
            Return 0
        End If
    End Function

End Class
