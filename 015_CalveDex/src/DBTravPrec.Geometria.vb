' Resets the stress-check and wizard state, computes the geometric properties of a cross-section
' made of closed contours, and copies, finds and names sections in the section queue.
' se3_sezione_limiti drives the geometry: it closes each contour with se3_copia_vertice, finds
' which contour encloses which, and makes outer contours and nested ones run in opposite
' directions through se3_contornocambiosensodirotazione. It then integrates every edge, arcs split
' into chords, through se3_inerzie_segmento. All state lives in shared se2_ and ve2_ arrays
' indexed by section and contour. Each vertex array needs two spare slots, nver and nver+1, that
' repeat vertices 0 and 1.
Imports PinoLibCA
Imports IS_DirX
Imports IS_MideVanBase
Imports MideVan03.FunzioniDB

Partial Friend Class DBTravPrec
#Region "Local Functions - azzera databases"

    ''' <summary>
    ''' Zeros the check arrays over fixed index ranges, so each array must be at least that large;
    ''' only the third dimension of ve2_Ty_Res follows the array's own upper bound through UBound.
    ''' </summary>
    Friend Sub azzera_database_verifiche()
        Dim i As Integer
        Dim v As Integer
        Dim r As Integer
        Dim et As Integer
        Dim asR As Integer
        Dim p As Integer
        Dim e As Integer
        Dim u As Integer
        Dim ty As Integer
        Dim y As Integer


        'A005 Sollecitazioni per verifica
        ve2_nropro = 0
        ' Inclusive bounds, so 501 entries per progressive-point array are cleared.
        For i = 0 To 500
            ve2_progre(i) = 0.0
            ve2_origine(i) = ""
            ve2_prodov(i) = 0
        Next
        For v = 0 To 20
            For r = 0 To 500
                For et = 0 To 1
                    ve2_Mz_Res(v, r, et) = 0.0
                Next
            Next
        Next

        For v = 0 To 20
            For r = 0 To 500
                For asR = 0 To UBound(ve2_Ty_Res, 3)
                    ve2_Ty_Res(v, r, asR) = 0.0
                Next
            Next
        Next

        'A011 Sollecitazioni su cls ideali
        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For p = 0 To 1
                        For e = 0 To 2
                            For u = 0 To 1
                                ve2_Sig_ClT(v, r, i, p, e, u) = 0.0
                            Next
                        Next
                    Next
                Next
            Next
        Next

        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For p = 0 To 1
                        For e = 0 To 2
                            For u = 0 To 1
                                For ty = 0 To 1
                                    ve2_SiR_ClT(v, r, i, p, e, u, ty) = 0
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For e = 0 To 1
                        ve2_Sig_ClG(v, r, i, e) = 0.0
                    Next
                Next
            Next
        Next

        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For e = 0 To 1
                        For y = 0 To 1
                            ve2_SiR_ClG(v, r, i, e, y) = 0
                        Next
                    Next
                Next
            Next
        Next

        'A012 Sollecitazioni su cls omogeneizzato
        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For e = 0 To 2
                        ve2_Sig_Cav(v, r, i, e) = 0.0
                    Next
                Next
            Next
        Next

        For v = 0 To 20
            For r = 0 To 2
                For i = 0 To 500
                    For p = 0 To 2
                        For e = 0 To 2
                            ve2_SiR_Cav(v, r, i, p, e) = 0
                        Next
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Puts every wizard field back to its default: 0 for numbers, empty for strings, False for
    ''' flags and Color.Black for colours.
    ''' </summary>
    Friend Sub azzera_database_wizard()

        wz2_t01_a = 0.0
        wz2_t01_b = 0.0
        wz2_t01_c = 0.0
        wz2_t01_d = 0.0
        wz2_t01_e = 0.0
        wz2_t01_f = 0.0
        wz2_t01_g = 0.0
        wz2_t01_h = 0.0
        wz2_t01_i = 0.0
        wz2_t01_l = 0.0
        wz2_t01_m = 0.0
        wz2_t01_n = 0.0
        wz2_t01_o = 0.0
        wz2_t02_nf = String.Empty
        wz2_t02_dt = False
        wz2_t02_csa = False
        wz2_t02_csv = 0.0
        wz2_t02_ndc = 0
        wz2_t02_iobsv = False
        wz2_t02_teb = False
        wz2_t02_isps = 0
        wz2_t02_isul = False
        wz2_t02_isvl = String.Empty
        wz2_t02_isuc = False
        wz2_t02_isvc = Color.Black
        wz2_t02_isnvf = False
        wz2_t02_isnvv = 0
        wz2_t02_isici = False
        wz2_t02_isiciuc = False
        wz2_t02_isicivc = Color.Black
        wz2_t02_isiciunv = False
        wz2_t02_isicivnv = 0
        wz2_t02_isussr = False

        wz2_t02_ic = False
        wz2_t02_icsc = 0
        wz2_t02_icul = False
        wz2_t02_icvl = String.Empty
        wz2_t02_icuc = False
        wz2_t02_icvc = Color.Black
        wz2_t02_rscc = False

        wz2_t02_pgio = False
        wz2_t02_trlun = 0.0
        wz2_t02_trvsx = 0.0
        wz2_t02_trvdx = 0.0
        wz2_t02_caupe = False
        wz2_t02_cavpe = 0.0
        wz2_t02_cauva = False
        wz2_t02_cavva = 0.0
    End Sub
#End Region

#Region "Local Functions - preparazione geometria"
    ''' <summary>
    ''' Compares two contours of section punsez by walking the se2_padre links filled by
    ''' se3_sezione_limiti. It returns 1, 2 or 3 when oggetto is the parent, grandparent or
    ''' great-grandparent of erede. It returns -1, -2 or -3 when erede is that ancestor of oggetto,
    ''' and 0 when neither is within three levels. A walk stops as soon as it reaches -1, the parent
    ''' of a top-level contour.
    ''' </summary>
    Public Function se3_contornoerede_(ByVal punsez As Integer, ByVal erede As Integer, ByVal oggetto As Integer) As Integer

        se3_contornoerede_ = 0
        If se2_padre(punsez, erede) = oggetto Then
            se3_contornoerede_ = 1 'è un figlio di primo livello di oggetto
            Exit Function

        ElseIf se2_padre(punsez, erede) <> -1 Then
            If se2_padre(punsez, se2_padre(punsez, erede)) = oggetto Then
                se3_contornoerede_ = 2 'è un nipote di primo livello di oggetto
                Exit Function

            ElseIf se2_padre(punsez, se2_padre(punsez, erede)) <> -1 Then
                If se2_padre(punsez, se2_padre(punsez, se2_padre(punsez, erede))) = oggetto Then
                    se3_contornoerede_ = 3 'è un pronipote di primo livello di oggetto
                    Exit Function
                End If
            End If
        End If

        ' Reached only when the first walk found no match, so a positive result is never
        ' overwritten.
        If se2_padre(punsez, oggetto) = erede Then
            se3_contornoerede_ = -1 'il padre di oggetto è suo erede

        ElseIf se2_padre(punsez, oggetto) <> -1 Then
            If se2_padre(punsez, se2_padre(punsez, oggetto)) = erede Then
                se3_contornoerede_ = -2 'il nonno di oggetto è suo erede

            ElseIf se2_padre(punsez, se2_padre(punsez, oggetto)) <> -1 Then
                If se2_padre(punsez, se2_padre(punsez, se2_padre(punsez, oggetto))) = erede Then
                    se3_contornoerede_ = -3 'il bisnonno di oggetto è suo erede

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Leaves ritorno at 1 unless nesting is too deep. Each problem is appended to msgout as a
    ''' "|key=1|" token, whether or not a message box is shown.
    ''' </summary>
    Friend Sub se3_sezione_limiti(ByVal punsez As Integer, Optional ByVal opzioni As String = "", Optional ByRef msgout As String = "", Optional ByRef ritorno As Integer = 0)
        Dim i As Integer
        Dim d As Integer
        Dim c As Integer
        Dim npc As Integer
        Dim y1 As Double
        Dim z1 As Double
        Dim ang As Double
        Dim npr As Double

        Dim yern(10) As Double
        Dim ni As Integer
        Dim tt As Double

        Dim ds As Integer
        Dim opt_noerrori As Integer
        Dim sog_am1 As Double
        Dim sog_am2 As Double
        Dim szG As Double
        Dim syG As Double
        Dim szA As Double
        Dim syA As Double
        Dim szO As Double
        Dim syO As Double
        Dim zz As Double
        Dim yy As Double
        Dim zy As Double
        Dim xA As Double
        Dim yA As Double
        Dim AA As Double
        Dim ddx(100) As Double
        Dim ddy(100) As Double
        Dim jmaxc As Double
        Dim jminc As Double

        Dim nf1 As Integer
        Dim nf2 As Integer
        Dim nf As Integer
        Dim zi As Double
        Dim yi As Double
        Dim yl As Double
        Dim zl As Double
        Dim yt As Double
        Dim zt As Double
        Dim wstring As String = ""
        Dim coe_omo As Double

        'lectura de opciones de sección
        coe_omo = Pino.nr3_N08_OmogCA_() 'UnicoCA.N08
        msgout = ""
        opt_noerrori = 0
        ritorno = 1

        If Not opzioni = "" Then
            ' The extracted text is converted to Integer on assignment; any nonzero value
            ' suppresses the message boxes below but not the msgout tokens.
            If MideVan03.FunzioniBanali.EstraiStringaDaTesto(opzioni, "noerrori" & "=", wstring, "=") Then opt_noerrori = wstring
        End If

        'padre e erede
        For i = 0 To se2_ncon(punsez) - 1
            ' Slots nver and nver+1 get copies of vertices 0 and 1, so edge d can always read
            ' vertex d+1 without wrapping around.
            se2_padre(punsez, i) = -1
            se3_copia_vertice(punsez, i, 0, se2_nver(punsez, i))
            se3_copia_vertice(punsez, i, 1, se2_nver(punsez, i) + 1)
        Next

        'aree e padre
        For i = 0 To se2_ncon(punsez) - 1
            ' yern holds the signed area of each contour and has slots 0 to 10.
            yern(i) = 0
            'Area orientata (+ senso antiorario, - senso orario)

            For d = 0 To se2_nver(punsez, i) - 1
                ' Trapezoid sum of y dz along the edges; e.g. a square with corners
                ' (0,0),(0,2),(2,2),(2,0) in (z,y) order gives 0 + (2*4/2) + 0 + 0 = 4, and the
                ' reverse order gives -4.
                yern(i) = yern(i) + (se2_zver(punsez, i, d + 1) - se2_zver(punsez, i, d)) * (se2_yver(punsez, i, d) + se2_yver(punsez, i, d + 1)) / 2
            Next
        Next

        For i = 0 To se2_ncon(punsez) - 1
            For d = 0 To se2_nver(punsez, i) - 1
                ' RegionMember_ takes a polygon stored from index 1, so contour i is copied one
                ' slot up into ddx (z) and ddy (y).
                ddx(d + 1) = se2_zver(punsez, i, d)
                ddy(d + 1) = se2_yver(punsez, i, d)
            Next
            For c = 0 To se2_ncon(punsez) - 1
                ' Skips the contour itself and its current parent, so two contours never become
                ' each other's parent.
                If (i <> c) And (se2_padre(punsez, i) <> c) Then
                    nf1 = 0
                    nf2 = 0
                    For d = 0 To se2_nver(punsez, c) - 1
                        nf = VarieFunzioni.RegionMember_(se2_zver(punsez, c, d), se2_yver(punsez, c, d), se2_nver(punsez, i), ddx, ddy)
                        ' nf1 marks a vertex of c for which RegionMember_ returns 0 or 2, and nf2
                        ' a vertex with any other result. Both kinds together mean c crosses
                        ' contour i. Only the second kind means c lies inside i.
                        If (nf = 0) Or (nf = 2) Then nf1 = 1 Else nf2 = 1
                    Next
                    If (nf2 = 1) And (nf1 = 1) Then
                        msgout = msgout & "|contorniintersecati=1|"
                        If opt_noerrori = 0 Then
                            MsgBox("Contorni intersecati: contorni " & Str(i + 1) & " e" & Str(c + 1) & " .", MsgBoxStyle.Exclamation, g_dp.TitoloProg)
                        End If
                    End If
                    ' A contour inside i takes i as its parent; when several contours contain it,
                    ' the one with the smallest absolute area wins, which is the innermost
                    ' container.
                    If nf1 = 0 Then
                        If se2_padre(punsez, c) = -1 Then
                            se2_padre(punsez, c) = i
                        Else
                            If Math.Abs(yern(i)) < Math.Abs(yern(se2_padre(punsez, c))) Then se2_padre(punsez, c) = i
                        End If
                    End If
                End If
            Next c
        Next i


        'controllo senso di rotazione
        ds = 0
        For i = 0 To se2_ncon(punsez) - 1
            ' Only two levels are allowed: a contour whose parent also has a parent aborts with
            ' ritorno 0 before any property is computed. Contours already reversed earlier in this
            ' loop stay reversed.
            If se2_padre(punsez, i) >= 0 Then
                If se2_padre(punsez, se2_padre(punsez, i)) <> -1 Then
                    ritorno = 0
                    msgout = msgout & "|troppicontorniannidati=1|"
                    If opt_noerrori = 0 Then
                        MsgBox("Troppi contorni annidati: contorno " & Str(i + 1) & " .", MsgBoxStyle.Exclamation, g_dp.TitoloProg)
                    End If
                    Exit Sub
                End If
                ' Nested contours are forced to negative signed area and top-level ones to
                ' positive. Their edge integrals then subtract the hole from the enclosing contour
                ' when the totals are summed; yern is negated to stay in step with the reversed
                ' vertices.
                If yern(i) > 0 Then
                    se3_contornocambiosensodirotazione(punsez, i)
                    yern(i) = -yern(i)
                    ds = 1
                End If
            Else
                If yern(i) < 0 Then
                    se3_contornocambiosensodirotazione(punsez, i)
                    yern(i) = -yern(i)
                    ds = 1
                End If
            End If
        Next

        If ds = 1 Then msgout = msgout & "|sensodirotazioneinvertito=1|"


        'Inizializzo contributi delle aree confuse alle proprietà geometriche globali e alle inerzie alle proprietà geometriche assolute
        se2_zmiG(punsez) = se2_zver(punsez, 0, 0)
        se2_ymiG(punsez) = se2_yver(punsez, 0, 0)
        se2_zmaG(punsez) = se2_zver(punsez, 0, 0)
        se2_ymaG(punsez) = se2_yver(punsez, 0, 0)
        se2_AclG(punsez) = 0.0
        se2_pclG(punsez) = 0.0

        se2_zmiA(punsez) = se2_zver(punsez, 0, 0)
        se2_ymiA(punsez) = se2_yver(punsez, 0, 0)
        se2_zmaA(punsez) = se2_zver(punsez, 0, 0)
        se2_ymaA(punsez) = se2_yver(punsez, 0, 0)
        se2_AclA(punsez) = 0.0
        se2_AclO(punsez) = 0.0
        se2_pclA(punsez) = 0.0

        ' Three sets of running sums: sog_am1, szO, sog_am2 and szG for non-CA contours only; syA,
        ' syO, szA and syG with CA contours scaled by coe_omo; zy, yA, yy and zz for all contours.
        sog_am1 = 0.0
        szO = 0.0
        sog_am2 = 0.0
        szG = 0.0
        zy = 0.0
        yA = 0.0
        yy = 0.0
        zz = 0.0
        syA = 0.0
        syO = 0.0
        szA = 0.0
        syG = 0.0

        For d = 0 To se2_ncon(punsez) - 1

            ' Per-contour integrals filled by se3_inerzie_segmento: AA is the moment giving the y
            ' centroid, xA the one giving the z centroid, and jmaxc and jminc the second moments
            ' about the z and y axes through the origin.
            jmaxc = 0.0
            jminc = 0.0
            AA = 0.0
            xA = 0.0
            se2_zmin(punsez, d) = se2_zver(punsez, d, 0)
            se2_ymin(punsez, d) = se2_yver(punsez, d, 0)
            se2_zmax(punsez, d) = se2_zver(punsez, d, 0)
            se2_ymax(punsez, d) = se2_yver(punsez, d, 0)
            se2_Acls(punsez, d) = 0.0
            se2_pcls(punsez, d) = 0.0
            For i = 0 To se2_nver(punsez, d) - 1
                ' A nonzero radius smaller than half the chord cannot reach both vertices, so it
                ' is zeroed and the edge becomes straight; e.g. a chord of 10 with radius 4 (under
                ' 5) is straightened.
                If (Math.Abs(se2_rver(punsez, d, i)) > NULLO_generico) And (Math.Abs(se2_rver(punsez, d, i)) < VarieFunzioni.Lunghezza_Segmento_Piano_(se2_zver(punsez, d, i), se2_yver(punsez, d, i), se2_zver(punsez, d, i + 1), se2_yver(punsez, d, i + 1)) / 2 - NULLO_generico) Then
                    If opt_noerrori = 0 Then
                        MsgBox("Raggio arco non compatibile - il valore viene azzerato (contorno " & Str(d + 1) & " - vertice " & Str(i + 1) & ").", MsgBoxStyle.Exclamation, g_dp.TitoloProg)
                    End If
                    se2_rver(punsez, d, i) = 0.0
                    msgout = msgout & "|compatibilitaraggio=1|"
                End If

                ' dati_arco returns the arc centre (z1, y1), the start angle yt, the angular step
                ' zt and the chord count npc; npc is 0 for a straight edge.
                VarieFunzioni.dati_arco(1, 20, 5, se2_zver(punsez, d, i), se2_yver(punsez, d, i), se2_zver(punsez, d, i + 1), se2_yver(punsez, d, i + 1), se2_rver(punsez, d, i), z1, y1, ang, npr, yt, zt, npc)

                If npc > 0 Then
                    ' The first chord starts on the circle at the start angle, and each next point
                    ' advances by one step zt, so npc chords replace the arc.
                    zi = z1 + Math.Abs(se2_rver(punsez, d, i)) * Math.Cos(yt)
                    yi = y1 + Math.Abs(se2_rver(punsez, d, i)) * Math.Sin(yt)

                    For ni = 0 To npc - 1
                        tt = yt + zt * (ni + 1)
                        zl = z1 + Math.Abs(se2_rver(punsez, d, i)) * Math.Cos(tt)
                        yl = y1 + Math.Abs(se2_rver(punsez, d, i)) * Math.Sin(tt)
                        se3_inerzie_segmento(zi, yi, zl, yl, se2_Acls(punsez, d), se2_pcls(punsez, d), AA, xA, jmaxc, jminc, se2_zmin(punsez, d), se2_ymin(punsez, d), se2_zmax(punsez, d), se2_ymax(punsez, d))
                        zi = zl
                        yi = yl
                    Next
                Else
                    zi = se2_zver(punsez, d, i)
                    yi = se2_yver(punsez, d, i)
                    zl = se2_zver(punsez, d, i + 1)
                    yl = se2_yver(punsez, d, i + 1)
                    se3_inerzie_segmento(zi, yi, zl, yl, se2_Acls(punsez, d), se2_pcls(punsez, d), AA, xA, jmaxc, jminc, se2_zmin(punsez, d), se2_ymin(punsez, d), se2_zmax(punsez, d), se2_ymax(punsez, d))
                End If

            Next i


            'Proprietà geometriche assolute confuse
            se2_zmiA(punsez) = Math.Min(se2_zmiA(punsez), se2_zmin(punsez, d))
            se2_ymiA(punsez) = Math.Min(se2_ymiA(punsez), se2_ymin(punsez, d))
            se2_zmaA(punsez) = Math.Max(se2_zmaA(punsez), se2_zmax(punsez, d))
            se2_ymaA(punsez) = Math.Max(se2_ymaA(punsez), se2_ymax(punsez, d))
            se2_AclA(punsez) = se2_AclA(punsez) + se2_Acls(punsez, d)
            se2_pclA(punsez) = se2_pclA(punsez) + se2_pcls(punsez, d)

            'Proprietà geometriche globali confuse
            If se2_pmat(punsez, d) <> TipoMaterialeContorno.CA Then
                se2_zmiG(punsez) = Math.Min(se2_zmiG(punsez), se2_zmin(punsez, d))
                se2_ymiG(punsez) = Math.Min(se2_ymiG(punsez), se2_ymin(punsez, d))
                se2_zmaG(punsez) = Math.Max(se2_zmaG(punsez), se2_zmax(punsez, d))
                se2_ymaG(punsez) = Math.Max(se2_ymaG(punsez), se2_ymax(punsez, d))
                se2_AclG(punsez) = se2_AclG(punsez) + se2_Acls(punsez, d)
                se2_pclG(punsez) = se2_pclG(punsez) + se2_pcls(punsez, d)
                se2_AclO(punsez) = se2_AclO(punsez) + se2_Acls(punsez, d)
            Else
                se2_AclO(punsez) = se2_AclO(punsez) + se2_Acls(punsez, d) * coe_omo
            End If

            'Proprietà geometriche baricentriche parziali
            If Math.Abs(se2_Acls(punsez, d)) < NULLO_generico Then
                If opt_noerrori = 0 Then
                    'errore non bloccante
                    MsgBox("Contorno" & Str(d + 1) & " - Area nulla.", MsgBoxStyle.Exclamation, g_dp.TitoloProg)

                End If
                msgout = msgout & "|areanulla=1|"
                se2_ybar(punsez, d) = 0.0
                se2_jzgcls(punsez, d) = jmaxc
                se2_zbar(punsez, d) = 0.0
                se2_jygcls(punsez, d) = jminc
            Else
                ' Centroid = static moment / area, then the parallel-axis shift. E.g. a 3 by 2
                ' rectangle from the origin gives A = 6, AA = 6, xA = 9, jmaxc = 8 and jminc = 18,
                ' so ybar = 1 and zbar = 1.5. The centroidal values are then jz = 8 - 6*1 = 2 and
                ' jy = 18 - 6*2.25 = 4.5.
                se2_ybar(punsez, d) = AA / se2_Acls(punsez, d) 'Alternativa
                se2_jzgcls(punsez, d) = jmaxc - se2_Acls(punsez, d) * se2_ybar(punsez, d) * se2_ybar(punsez, d)
                se2_zbar(punsez, d) = xA / se2_Acls(punsez, d) 'Alternativa
                se2_jygcls(punsez, d) = jminc - se2_Acls(punsez, d) * se2_zbar(punsez, d) * se2_zbar(punsez, d)
            End If

            'Proprietà geometriche baricentriche globali
            If se2_pmat(punsez, d) <> TipoMaterialeContorno.CA Then
                sog_am1 = sog_am1 + AA
                szO = szO + jmaxc
                sog_am2 = sog_am2 + xA
                szG = szG + jminc
                syA = syA + AA
                syO = syO + jmaxc
                szA = szA + xA
                syG = syG + jminc
            Else
                syA = syA + AA * coe_omo
                syO = syO + jmaxc * coe_omo
                szA = szA + xA * coe_omo
                syG = syG + jminc * coe_omo
            End If

            ' The absolute sums take every contour unweighted, matching se2_AclA.
            zy = zy + AA
            yA = yA + jmaxc
            yy = yy + xA
            zz = zz + jminc
        Next d


        ' Same centroid and parallel-axis step as per contour, applied to the global totals; only
        ' this case shows a message box.
        If Math.Abs(se2_AclG(punsez)) < NULLO_generico Then
            If opt_noerrori = 0 Then
                'errore non bloccante
                MsgBox("Area nulla.", MsgBoxStyle.Exclamation, g_dp.TitoloProg)
            End If
            msgout = msgout & "|areanulla=1|"
            se2_ybaG(punsez) = 0.0
            se2_jzgclG(punsez) = szO
            se2_zbaG(punsez) = 0.0
            se2_jygclG(punsez) = szG
        Else
            se2_ybaG(punsez) = sog_am1 / se2_AclG(punsez) 'Alternativa
            se2_jzgclG(punsez) = szO - se2_AclG(punsez) * se2_ybaG(punsez) * se2_ybaG(punsez)
            se2_zbaG(punsez) = sog_am2 / se2_AclG(punsez) 'Alternativa
            se2_jygclG(punsez) = szG - se2_AclG(punsez) * se2_zbaG(punsez) * se2_zbaG(punsez)
        End If

        ' Absolute and homogenised zero areas are reported only through msgout, never by message
        ' box.
        If Math.Abs(se2_AclA(punsez)) < NULLO_generico Then
            msgout = msgout & "|areanulla=1|"
            se2_ybaA(punsez) = 0.0
            se2_jzgclA(punsez) = yA
            se2_zbaA(punsez) = 0.0
            se2_jygclA(punsez) = zz
        Else
            se2_ybaA(punsez) = zy / se2_AclA(punsez) 'Alternativa
            se2_jzgclA(punsez) = yA - se2_AclA(punsez) * se2_ybaA(punsez) * se2_ybaA(punsez)

            se2_zbaA(punsez) = yy / se2_AclA(punsez) 'Alternativa
            se2_jygclA(punsez) = zz - se2_AclA(punsez) * se2_zbaA(punsez) * se2_zbaA(punsez)
        End If
        If Math.Abs(se2_AclO(punsez)) < NULLO_generico Then
            msgout = msgout & "|areanulla=1|"
            se2_ybaO(punsez) = 0.0
            se2_jzgclO(punsez) = syO
            se2_zbaO(punsez) = 0.0
            se2_jygclO(punsez) = syG
        Else
            se2_ybaO(punsez) = syA / se2_AclO(punsez) 'Alternativa
            se2_jzgclO(punsez) = syO - se2_AclO(punsez) * se2_ybaO(punsez) * se2_ybaO(punsez)

            se2_zbaO(punsez) = szA / se2_AclO(punsez) 'Alternativa
            se2_jygclO(punsez) = syG - se2_AclO(punsez) * se2_zbaO(punsez) * se2_zbaO(punsez)
        End If

    End Sub

    ''' <summary>
    ''' Adds one straight edge from (z1,y1) to (z2,y2) to running totals. The edge lies on the line
    ''' y = prcoef*z + prconst. Ar gains the integral of y dz, Sz of y²/2 dz, Sy of z*y dz, Jz of
    ''' y³/3 dz and Jy of z²*y dz, all signed by the travel direction in z. Pr gains the edge
    ''' length.
    ''' </summary>
    Public Sub se3_inerzie_segmento(
                ByVal z1 As Double, ByVal y1 As Double,
                ByVal z2 As Double, ByVal y2 As Double,
                ByRef Ar As Double, ByRef Pr As Double, ByRef Sz As Double, ByRef Sy As Double, ByRef Jz As Double, ByRef Jy As Double,
                ByRef zmin As Double, ByRef ymin As Double, ByRef zmax As Double, ByRef ymax As Double)
        'prove zmin-zmax
        zmin = Math.Min(zmin, z2)
        zmax = Math.Max(zmax, z2)
        ymin = Math.Min(ymin, y2)
        ymax = Math.Max(ymax, y2)
        ' An edge with no z extent adds nothing to any integral but its length, and returning here
        ' avoids dividing by zero in the slope.
        If Math.Abs(z2 - z1) < NULLO_generico Then
            Pr = Pr + ((y1 - y2) * (y1 - y2) + (z2 - z1) * (z2 - z1)) ^ 0.5
            Exit Sub 'segmento di lunghezza nulla
        End If

        'prove proprietà geometriche
        'Area
        'Linea retta con centro geometrico applicato
        'Momenti statici
        'Momenti di inerzia rispetto a centro geometrico

        Dim prcoef As Double
        Dim prconst As Double

        prcoef = (y2 - y1) / (z2 - z1)
        prconst = y1 - z1 * prcoef

        ' E.g. from (0,2) to (3,2): slope 0 and constant 2. Ar gains 4*3/2 = 6, Sz gains 4*3/2 =
        ' 6, Sy gains 2/2*9 = 9, Jz gains 8*3/3 = 8 and Jy gains 2/3*27 = 18; the same edge
        ' travelled the other way subtracts each value.
        Ar = Ar + (y1 + y2) * (z2 - z1) / 2
        Pr = Pr + ((y1 - y2) * (y1 - y2) + (z2 - z1) * (z2 - z1)) ^ 0.5

        Sz = Sz + (prcoef ^ 2 / 3 * (z2 ^ 3 - z1 ^ 3) + prconst ^ 2 * (z2 - z1) + prcoef * prconst * (z2 ^ 2 - z1 ^ 2)) / 2

        Sy = Sy + (prcoef / 3 * (z2 ^ 3 - z1 ^ 3) + prconst / 2 * (z2 ^ 2 - z1 ^ 2))

        Jz = Jz + (prcoef ^ 3 / 4 * (z2 ^ 4 - z1 ^ 4) +
                   prcoef ^ 2 * prconst * (z2 ^ 3 - z1 ^ 3) +
                   3 * prcoef * prconst ^ 2 / 2 * (z2 ^ 2 - z1 ^ 2) +
                   prconst ^ 3 * (z2 - z1)) / 3

        Jy = Jy + (prcoef / 4 * (z2 ^ 4 - z1 ^ 4) +
                   prconst / 3 * (z2 ^ 3 - z1 ^ 3))
    End Sub

    ''' <summary>
    ''' Reverses the vertex order by swapping i with nver-1-i; with an odd count the middle
    ''' vertex stays. A radius describes the edge to the next vertex, so radii 0 to nver-2 are
    ''' reversed among themselves, the closing edge's stays, and each changes sign to keep its arc.
    ''' </summary>
    Public Sub se3_contornocambiosensodirotazione(ByVal punsez As Integer, ByVal puncon As Integer)
        Dim i As Integer

        'ruota il contorno
        Dim asses As Integer
        asses = se2_nver(punsez, puncon) \ 2
        For i = 0 To asses - 1
            MideVan.Gen.Scambia(se2_zver(punsez, puncon, i), se2_zver(punsez, puncon, se2_nver(punsez, puncon) - 1 - i))
            MideVan.Gen.Scambia(se2_yver(punsez, puncon, i), se2_yver(punsez, puncon, se2_nver(punsez, puncon) - 1 - i))
            MideVan.Gen.Scambia(se2_rver(punsez, puncon, i), se2_rver(punsez, puncon, se2_nver(punsez, puncon) - 2 - i))
        Next
        For i = 0 To se2_nver(punsez, puncon) - 1
            se2_rver(punsez, puncon, i) = -se2_rver(punsez, puncon, i)
        Next
        ' Vertices 0 and 1 changed with the reversal, so the spare closing slots are refilled.
        se3_copia_vertice(punsez, puncon, 0, se2_nver(punsez, puncon))
        se3_copia_vertice(punsez, puncon, 1, se2_nver(punsez, puncon) + 1)
    End Sub

    ''' <summary>
    ''' Copies coordinates and radius between two slots of the same contour; it fills the spare
    ''' slots nver and nver+1 that edge loops read.
    ''' </summary>
    Public Sub se3_copia_vertice(ByVal punsez As Integer, ByVal puncon As Integer, ByVal ori As Integer, ByVal des As Integer)
        se2_zver(punsez, puncon, des) = se2_zver(punsez, puncon, ori)
        se2_yver(punsez, puncon, des) = se2_yver(punsez, puncon, ori)
        se2_rver(punsez, puncon, des) = se2_rver(punsez, puncon, ori)
    End Sub
#End Region

#Region "Local Functions - gestione coda sezioni"

    ''' <summary>
    ''' Returns the index of the first section whose type equals tsez, or -1 when none does.
    ''' </summary>
    Friend Function se3_trova_sezione_(ByVal tsez As FormaSezione) As Integer
        For punsez As Integer = 0 To se2_nro - 1
            If se2_tipo(punsez) = tsez Then Return punsez
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds a 1-based label. For section 0 described "Trave": indi and desc give "Sez. 1
    ''' (Trave)", indi alone gives "Sez. 1", desc alone gives "Trave" (or "Sezione 1" without a
    ''' description), and neither gives an empty string.
    ''' </summary>
    Friend Function se3_nome_sezione_(ByVal psez As Integer, ByVal indi As Boolean, ByVal desc As Boolean) As String
        If indi Then
            If desc AndAlso se2_descr(psez).Length > 0 Then
                Return String.Format("Sez. {0} ({1})", psez + 1, se2_descr(psez))
            Else
                Return String.Format("Sez. {0}", psez + 1)
            End If
        End If
        If desc Then
            If se2_descr(psez).Length > 0 Then
                Return se2_descr(psez)
            Else
                Return String.Format("Sezione {0}", psez + 1)
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Copies the stored data and computed properties of one section into another without
    ''' recomputing them. The results of se3_sezione_limiti carry over as they stand, so the source
    ''' should have been computed first.
    ''' </summary>
    Friend Sub se3_copia_sezione(ByVal punori As Integer, ByVal pundest As Integer)
        Dim i As Integer
        Dim v As Integer
        Dim c As Integer

        se2_tipo(pundest) = se2_tipo(punori)
        se2_descr(pundest) = se2_descr(punori)
        se2_ncon(pundest) = se2_ncon(punori)

        'contorni e vertici
        For i = 0 To se2_ncon(punori) - 1
            se2_tcon(pundest, i) = se2_tcon(punori, i)
            se2_pmat(pundest, i) = se2_pmat(punori, i)
            se2_nver(pundest, i) = se2_nver(punori, i)
            ' Runs to nver inclusive, so the closing copy of vertex 0 is copied too; slot nver+1
            ' is not.
            For v = 0 To se2_nver(punori, i)
                se2_zver(pundest, i, v) = se2_zver(punori, i, v)
                se2_yver(pundest, i, v) = se2_yver(punori, i, v)
                se2_rver(pundest, i, v) = se2_rver(punori, i, v)
            Next
        Next
        se2_bw(pundest) = se2_bw(punori)

        'proprietà geometriche parziali
        For c = 0 To se2_ncon(punori) - 1
            se2_zmin(pundest, c) = se2_zmin(punori, c)
            se2_ymin(pundest, c) = se2_ymin(punori, c)
            se2_zmax(pundest, c) = se2_zmax(punori, c)
            se2_ymax(pundest, c) = se2_ymax(punori, c)
            se2_Acls(pundest, c) = se2_Acls(punori, c)
            se2_pcls(pundest, c) = se2_pcls(punori, c)
            se2_jzgcls(pundest, c) = se2_jzgcls(punori, c)
            se2_jygcls(pundest, c) = se2_jygcls(punori, c)
            se2_zbar(pundest, c) = se2_zbar(punori, c)
            se2_ybar(pundest, c) = se2_ybar(punori, c)
            se2_padre(pundest, c) = se2_padre(punori, c)
        Next

        'proprietà geometriche globali
        se2_zmiG(pundest) = se2_zmiG(punori)
        se2_ymiG(pundest) = se2_ymiG(punori)
        se2_zmaG(pundest) = se2_zmaG(punori)
        se2_ymaG(pundest) = se2_ymaG(punori)
        se2_AclG(pundest) = se2_AclG(punori)
        se2_pclG(pundest) = se2_pclG(punori)
        se2_jzgclG(pundest) = se2_jzgclG(punori)
        se2_jygclG(pundest) = se2_jygclG(punori)
        se2_zbaG(pundest) = se2_zbaG(punori)
        se2_ybaG(pundest) = se2_ybaG(punori)

        'proprietà geometriche assolute
        se2_zmiA(pundest) = se2_zmiA(punori)
        se2_ymiA(pundest) = se2_ymiA(punori)
        se2_zmaA(pundest) = se2_zmaA(punori)
        se2_ymaA(pundest) = se2_ymaA(punori)
        se2_AclA(pundest) = se2_AclA(punori)
        se2_pclA(pundest) = se2_pclA(punori)
        se2_jzgclA(pundest) = se2_jzgclA(punori)
        se2_jygclA(pundest) = se2_jygclA(punori)
        se2_zbaA(pundest) = se2_zbaA(punori)
        se2_ybaA(pundest) = se2_ybaA(punori)

        'proprietà geometriche omogeneizzate
        se2_AclO(pundest) = se2_AclO(punori)
        se2_jzgclO(pundest) = se2_jzgclO(punori)
        se2_jygclO(pundest) = se2_jygclO(punori)
        se2_zbaO(pundest) = se2_zbaO(punori)
        se2_ybaO(pundest) = se2_ybaO(punori)
    End Sub
#End Region
End Class
