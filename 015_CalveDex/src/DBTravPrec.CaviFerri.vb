Partial Friend Class DBTravPrec

    '==============================================================================================
    '   CAVI
    '===============================================================================================

    '=========================================================
    'aggiunge alla lista dei cavi, i cavi corrispondenti ai 
    'valori degli array gliai e gliyci 
    'restituisce il numero di cavi aggiunti effettivamente
    'inoltre i cavi aggiunti sono opportunamente spostati verso  z e y 
    '=========================================================
    Friend Function cv3_copia_cavi_indici_(ByVal ind() As Integer, ByVal dz As Double, ByVal dy As Double) As Integer
        Dim nr0 As Integer, k As Integer
        nr0 = cv2_nrocav
        For k = 0 To ind.Length - 1
            ' Copying stops at 200 strands, so the return value can be less than ind.Length.
            If cv2_nrocav >= 200 Then
                Exit For
            End If
            ' Copies go to the end, so the indices in ind still point at the same source strands
            ' throughout the loop.
            Call cv3_copia_cavo(ind(k), cv2_nrocav)
            cv2_Zcav(cv2_nrocav) += dz
            cv2_Ycav(cv2_nrocav) += dy
            cv2_nrocav += 1
        Next
        Return cv2_nrocav - nr0
    End Function

    ''' <summary>
    ''' Mirrors the selected strands across the line through (z0s, y0s) and (z1s, y1s). Type, sheath
    ''' and active flag are copied and only the position changes. The return value is the number
    ''' added, capped at 200 in total.
    ''' </summary>
    Friend Function cv3_specchia_cavi_indici_(ByVal ind() As Integer, ByVal z0s As Double, ByVal y0s As Double, ByVal z1s As Double, ByVal y1s As Double) As Integer
        Dim nr0 As Integer, k As Integer
        Dim ps As New MideVan.G2dPunto(z0s, y0s)
        Dim vs As New MideVan.G2dVettore(z1s - z0s, y1s - y0s)
        Dim p As MideVan.G2dPunto
        nr0 = cv2_nrocav
        For k = 0 To ind.Length - 1
            If cv2_nrocav >= 200 Then
                Exit For
            End If
            Call cv3_copia_cavo(ind(k), cv2_nrocav)
            ' The mirror is taken from the source strand's position.
            p = New MideVan.G2dPunto(cv2_Zcav(ind(k)), cv2_Ycav(ind(k)))
            p = MideVan.G2d.PuntoSimmetrico(p, ps, vs)
            cv2_Zcav(cv2_nrocav) = p.x
            cv2_Ycav(cv2_nrocav) = p.y
            cv2_nrocav += 1
        Next
        Return cv2_nrocav - nr0
    End Function

    '============================================================
    'elimina il cavo in posizione pcav
    '============================================================
    Friend Sub cv3_elimina_cavo(ByVal pcav As Integer)
        Dim k As Integer
        ' Each entry above pcav moves down one place. The last pass reads slot cv2_nrocav, one
        ' past the last valid strand, so the arrays must be longer than the count. pcav is not
        ' range-checked.
        For k = pcav To cv2_nrocav - 1
            Call cv3_copia_cavo(k + 1, k)
        Next
        cv2_nrocav -= 1
    End Sub

    '============================================================
    'elimina tutti i cavi che cadono entro il rettangolo assegnato
    '============================================================
    Friend Sub cv3_elimina_cavi_rettangolo(ByVal zmin As Double, ByVal zmax As Double, _
                                           ByVal ymin As Double, ByVal ymax As Double)
        Dim j As Integer
        j = 0
        ' j only advances when nothing is removed, because deleting entry j shifts the next strand
        ' into slot j. With strands 2 and 3 both inside, j stays on 2 for two passes.
        Do While j < cv2_nrocav
            'j -esimo cavo: controllo se deve essere eliminato
            If cv2_Zcav(j) >= zmin AndAlso cv2_Zcav(j) <= zmax AndAlso _
              cv2_Ycav(j) >= ymin AndAlso cv2_Ycav(j) <= ymax Then
                Call cv3_elimina_cavo(j)
            Else
                j += 1
            End If
        Loop
    End Sub

    '=============================================================
    ' Attiva o disattiva tutti i cavi che cadono entro il 
    ' rettangolo assegnato
    '=============================================================
    Friend Sub cv3_attiva_cavi_rettangolo(ByVal zmin As Double, ByVal zmax As Double, _
                                           ByVal ymin As Double, ByVal ymax As Double, ByVal att As Boolean)
        Dim j As Integer
        ' Acts on every strand in the rectangle, bounds inclusive, whatever the abscissa, since
        ' strand positions have no x.
        For j = 0 To cv2_nrocav - 1
            'j -esimo cavo
            If cv2_Zcav(j) >= zmin AndAlso cv2_Zcav(j) <= zmax AndAlso _
              cv2_Ycav(j) >= ymin AndAlso cv2_Ycav(j) <= ymax Then
                If att Then
                    cv2_attivo(j) = 1
                Else
                    cv2_attivo(j) = 0
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the strand type of every strand in the rectangle, active or not. ptcav is not checked
    ''' and must be a valid tc2 index.
    ''' </summary>
    Friend Sub cv3_assegna_tipocavo_rettangolo(ByVal zmin As Double, ByVal zmax As Double, _
                                           ByVal ymin As Double, ByVal ymax As Double, ByVal ptcav As Integer)
        Dim j As Integer
        For j = 0 To cv2_nrocav - 1
            'j -esimo cavo
            If cv2_Zcav(j) >= zmin AndAlso cv2_Zcav(j) <= zmax AndAlso _
              cv2_Ycav(j) >= ymin AndAlso cv2_Ycav(j) <= ymax Then
                cv2_puntip(j) = ptcav
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as above for the sheath. ptgua must be a valid gu2 index.
    ''' </summary>
    Friend Sub cv3_assegna_tipoguaina_rettangolo(ByVal zmin As Double, ByVal zmax As Double, _
                                           ByVal ymin As Double, ByVal ymax As Double, ByVal ptgua As Integer)
        Dim j As Integer
        For j = 0 To cv2_nrocav - 1
            'j -esimo cavo
            If cv2_Zcav(j) >= zmin AndAlso cv2_Zcav(j) <= zmax AndAlso _
              cv2_Ycav(j) >= ymin AndAlso cv2_Ycav(j) <= ymax Then
                cv2_pungua(j) = ptgua
            End If
        Next
    End Sub

    '===============================================================
    'elimina tutti i cavi della lista
    '===============================================================
    Friend Sub cv3_svuota_cavi()
        'tutti parametri relativi al cavo sono poi ignorati
        cv2_nrocav = 0
    End Sub


    '====================================================================================
    'COPIA LE CARATTERISTICHE DEL CAVO indori NEL CAVO inddes
    '====================================================================================
    Friend Sub cv3_copia_cavo(ByVal indori As Integer, ByVal inddes As Integer)
        cv2_Zcav(inddes) = cv2_Zcav(indori)
        cv2_Ycav(inddes) = cv2_Ycav(indori)
        cv2_puntip(inddes) = cv2_puntip(indori)
        cv2_pungua(inddes) = cv2_pungua(indori)
        cv2_attivo(inddes) = cv2_attivo(indori)
    End Sub

    '=====================================================
    'restituisce il diametro del pcav-esimo cavo
    '=====================================================
    Friend Function cv3_diametro_cavo_(ByVal pcav As Integer) As Double
        Return tc2_diam(cv2_puntip(pcav))
    End Function

    '=====================================================
    'restituisce il diametro esterno della guaina relativa al pcav-esimo cavo
    '=====================================================
    Friend Function cv3_diametro_guaina_(ByVal pcav As Integer) As Double
        Dim d As Double
        d = cv3_diametro_cavo_(pcav)
        ' Rule 1 adds gu2_somdia, rule 2 multiplies by gu2_moldia, rule 3 replaces the diameter
        ' with gu2_diamet. Any other value returns the bare strand diameter. With the default
        ' sheath (rule 1, +0.4) a 1.52 strand gives 1.92.
        Select Case gu2_regola(cv2_pungua(pcav))
            Case 1
                d += gu2_somdia(cv2_pungua(pcav))
            Case 2
                d *= gu2_moldia(cv2_pungua(pcav))
            Case 3
                d = gu2_diamet(cv2_pungua(pcav))
        End Select
        Return d
    End Function

    '=====================================================
    'restituisce la lunghezza della parte di guaina risultante esterna 
    'all'estremita' sx della trave, se esistente (se non esiste restituisce zero)
    '=====================================================
    Friend Function cv3_lunghezza_guaina_sx_(ByVal pcav As Integer) As Double
        Return gu2_LungSx(cv2_pungua(pcav))
    End Function

    '=====================================================
    'restituisce la lunghezza della parte di guaina risultante esterna 
    'all'estremita' dx della trave, se esistente (se non esiste restituisce zero)
    '=====================================================
    Friend Function cv3_lunghezza_guaina_dx_(ByVal pcav As Integer) As Double
        Return gu2_LungDx(cv2_pungua(pcav))
    End Function

    '=====================================================
    'restituisce .TRUE. se il cavo compare nella sezione della trave di ascissa x
    'fa conto le guaine
    'Il cavo totalmente fuori dalla trave vale come se non ci fosse
    '=====================================================
    Friend Function cv3_cavo_presente_(ByVal pcav As Integer, ByVal x As Double) As Boolean
        Dim sx As Double, dx As Double
        'estremi totali della trave
        Call ln3_estremi_x_intera_trave(sx, dx)
        'estremi che escludono guaine e zone vuote
        sx += gu2_VuotSx(cv2_pungua(pcav))
        dx -= gu2_VuotDx(cv2_pungua(pcav))
        If x >= sx AndAlso x <= dx Then
            Return True
        End If
        Return False
    End Function

    '=====================================================
    'restituisce gli indici dei cavi presenti nella sezione di lunghezza x 
    'e appartenenti al rettangolo assegnato 
    '=====================================================
    Friend Function cv3_cavi_presenti_rettangolo_(ByVal x As Double, ByVal z0 As Double, ByVal y0 As Double, _
                                                  ByVal z1 As Double, ByVal y1 As Double) As Integer()
        Dim j As Integer
        Dim lst As New List(Of Integer)
        For j = 0 To cv2_nrocav - 1
            'barra j-esima: 
            If cv3_cavo_presente_(j, x) AndAlso cv2_Zcav(j) >= z0 AndAlso cv2_Zcav(j) <= z1 AndAlso _
                                                 cv2_Ycav(j) >= y0 AndAlso cv2_Ycav(j) <= y1 Then
                lst.Add(j)
            End If
        Next
        Return lst.ToArray
    End Function

    '=============================================================
    'restituisce TRUE se la guaina del cavo indicato per indice è
    'presente per una certa ascissa
    'tiene conto della lunghezza di guaina e del vuoto d'estremita
    '=============================================================
    Friend Function cv3_guaina_presente_(ByVal pcav As Integer, ByVal coorx As Double) As Boolean
        Dim sx As Double, dx As Double
        'estremi totali della trave
        Call ln3_estremi_x_intera_trave(sx, dx)
        'estremi che escludono il vuoto d'estremita
        sx += gu2_VuotSx(cv2_pungua(pcav))
        dx -= gu2_VuotDx(cv2_pungua(pcav))
        ' When the two voids together exceed the beam length, no abscissa carries a sheath.
        If dx < sx Then
            'ascissa vuota per l'eccessiva lunghezza di vuoti assegnata
            Return False
        End If
        'L'esistenza della guaina va controllata separatamente
        'sull'estremita' sx e dx: la loro profondita'
        'e' indipendente
        If gu2_LungSx(cv2_pungua(pcav)) > 0 Then
            ' The left sheath starts where the left void ends. Beam 0 to 1000, VuotSx 10, LungSx
            ' 100 gives a sheath from 10 to 110. A length of 0 means no sheath at that end.
            If coorx >= sx AndAlso coorx <= sx + gu2_LungSx(cv2_pungua(pcav)) Then
                Return True
            End If
        End If
        If gu2_LungDx(cv2_pungua(pcav)) > 0 Then
            If coorx <= dx AndAlso coorx >= dx - gu2_LungDx(cv2_pungua(pcav)) Then
                Return True
            End If
        End If
        Return False
    End Function

    '=============================================================
    'restituisce il punto iniziale del pcav-esimo cavo conteggiando
    'il vuoto d'estremita ma non la lunghezza guaina
    '=============================================================
    Friend Function cv3_inizio_cavo_x_(ByVal pcav As Integer) As Double
        Return ln2_progr(0) + gu2_VuotSx(cv2_pungua(pcav))
    End Function

    '=============================================================
    'restituisce il punto finale del pcav-esimo cavo conteggiando
    'il vuoto d'estremita ma non la lunghezza guaina
    '=============================================================
    Friend Function cv3_fine_cavo_x_(ByVal pcav As Integer) As Double
        ' ln2_progr(ln2_ninter) is read, so ln2_progr needs at least ln2_ninter + 1 entries.
        Return ln2_progr(ln2_ninter) - gu2_VuotDx(cv2_pungua(pcav))
    End Function

    '=============================================================
    'restituisce il punto iniziale del pcav-esimo cavo NUDO
    'conteggiando il vuoto d'estremita e la lunghezza guaina
    '=============================================================
    Friend Function cv3_inizio_cavo_nudo_x_(ByVal pcav As Integer) As Double
        ' Bare strand starts after both the void and the sheath. With ln2_progr(0) = 0, VuotSx 10
        ' and LungSx 100 it starts at 110.
        Return ln2_progr(0) + gu2_VuotSx(cv2_pungua(pcav)) + gu2_LungSx(cv2_pungua(pcav))
    End Function

    '=============================================================
    'restituisce il punto finale del pcav-esimo cavo conteggiando
    'il vuoto d'estremita e la lunghezza guaina
    '=============================================================
    Friend Function cv3_fine_cavo_nudo_x_(ByVal pcav As Integer) As Double
        Return ln2_progr(ln2_ninter) - gu2_VuotDx(cv2_pungua(pcav)) - gu2_LungDx(cv2_pungua(pcav))
    End Function

    '=======================================
    'diametro del foro necessario per il pcav-esimo cavo alla 
    'sezione di ascissa x
    'se non e' presente restituisce zero
    '=======================================
    Friend Function cv3_diametro_foro_(ByVal pcav As Integer, ByVal x As Double) As Double
        ' Order matters: absence gives 0 before the sheath is checked, and a sheath overrides the
        ' bare diameter.
        If Not cv3_cavo_presente_(pcav, x) Then Return 0
        If cv3_guaina_presente_(pcav, x) Then Return cv3_diametro_guaina_(pcav)
        Return cv3_diametro_cavo_(pcav)
    End Function

    '==============================================================================
    'cavo equivalente totale
    'calcola la posizione media delle barre e il diametro equivalente dei cavi
    'compresi tra ycmin e ycmax alla sezione corrente di ascissa x
    '==============================================================================
    Friend Sub cv3_cavo_totale(ByVal x As Double, _
                                             ByVal ycmin As Double, ByVal ycmax As Double, _
                                             ByRef dmed As Double, ByRef zmed As Double, ByRef ymed As Double)
        Dim j As Integer
        Dim areatot As Double, aj As Double, dj As Double
        Dim mzd As Double, myd As Double

        dmed = 0 : zmed = 0 : ymed = 0
        areatot = 0
        mzd = 0 : myd = 0
        For j = 0 To cv2_nrocav - 1
            ' This test treats any nonzero value as active, while the counters below require
            ' exactly 1.
            If cv2_attivo(j) Then
                'cavo j-esimo
                If cv3_cavo_presente_(j, x) Then
                    'cavo j-esimo presente alla sezione data
                    If cv2_Ycav(j) < ycmin OrElse cv2_Ycav(j) > ycmax Then Continue For
                    'cavo fuori dalla regione
                    dj = tc2_diam(cv2_puntip(j))    'diametro del cavo
                    ' The area uses the bare strand diameter of the type, not the hole or sheath
                    ' diameter.
                    aj = dj * dj * Math.PI / 4
                    'accumulati dell'area cava e primo statico baricentrico
                    areatot += aj
                    myd += aj * cv2_Ycav(j)
                    mzd += aj * cv2_Zcav(j)
                End If
            End If
        Next
        ' With no active strand present in the band, dmed, zmed and ymed stay 0.
        If areatot <= 0 Then Exit Sub
        'posizione media delle barre
        zmed = mzd / areatot
        ymed = myd / areatot
        'diametro medio
        dmed = Math.Sqrt(areatot * 4 / Math.PI)
    End Sub


    '=============================================================
    ' Restituisce la somma dei diametri delle barre alla sezione
    ' di ascissa x, posizione Y, che rispettano le assegnazioni
    '=============================================================
    Friend Function cv3_foro_totale_y_(ByVal x As Double, ByVal y As Double, ByVal dmin As Double) As Double
        Dim j As Integer
        Dim dpj As Double
        Dim ymin As Double, ymax As Double
        cv3_foro_totale_y_ = 0
        For j = 0 To cv2_nrocav - 1
            'cavo j-esimo
            If cv2_attivo(j) Then
                'il cavo j-esimo e' assegnato
                If cv3_cavo_presente_(j, x) Then
                    'il cavo j-esimo e presente
                    dpj = cv3_diametro_foro_(j, x)
                    ' Holes smaller than dmin are skipped.
                    If dpj < dmin Then Continue For     'di passaggio non utile
                    ymin = cv2_Ycav(j) - dpj / 2
                    ymax = cv2_Ycav(j) + dpj / 2
                    ' Strict bounds: a y exactly on a hole edge is not counted. A 1.92 hole at Y =
                    ' 10 covers 9.04 < y < 10.96.
                    If ymin < y AndAlso y < ymax Then
                        'Il punto interno a Y
                        cv3_foro_totale_y_ += dpj
                    End If
                End If
            End If
        Next

    End Function

    '=================================================================
    'numero di barre attive
    '=================================================================
    Friend Function cv3_numero_attivi_() As Integer
        Dim res As Integer
        Dim j As Integer
        res = 0
        For j = 0 To cv2_nrocav - 1
            ' Only a flag of exactly 1 counts as active.
            If cv2_attivo(j) = 1 Then res += 1
        Next
        Return res
    End Function

    '=================================================================
    'numero di barre attive alla sezione di ascissa x
    '=================================================================
    Friend Function cv3_numero_attivi_(ByVal x As Double) As Integer
        Dim res As Integer
        Dim j As Integer
        res = 0
        For j = 0 To cv2_nrocav - 1
            If cv2_attivo(j) = 1 Then
                'il cavo j-esimo e' assegnato
                If cv3_cavo_presente_(j, x) Then
                    'il cavo j-esimo e presente
                    res += 1
                End If
            End If
        Next
        Return res
    End Function

    '==============================================================================================
    '   GUAINE
    '===============================================================================================


    '========================================================================
    'Funzione che restituisce il nome della guaina
    'desc=TRUE: aggiunge la descrizione se e' stata fornita
    '========================================================================
    Friend Function gu3_nome_guaina_(ByVal pgua As Integer, ByVal desc As Boolean) As String
        If desc Then
            ' gu2_descr(pgua) must not be Nothing, because its Length is read.
            If gu2_descr(pgua).Length > 0 Then
                ' Names are 1-based: index 0 reads "Guaina 1".
                Return String.Format("Guaina {0} ({1})", pgua + 1, gu2_descr(pgua))
            End If
        End If
        Return String.Format("Guaina {0}", pgua + 1)
    End Function

    '=========================================================
    'imposta il tipo guaina predefinito per l'elemento pgu
    '=========================================================
    Friend Sub gu3_imposta_guaina_predefinita(ByVal pgu As Integer)
        ' Defaults: rule 1 adds 0.4 to the strand diameter. moldia and diamet matter only if the
        ' rule becomes 2 or 3. The sheath is 100 long at each end, with no void.
        gu2_descr(pgu) = "Guaina in gomma"
        gu2_regola(pgu) = 1
        gu2_somdia(pgu) = 0.4
        gu2_moldia(pgu) = 1
        gu2_diamet(pgu) = 1.52
        gu2_LungSx(pgu) = 100
        gu2_LungDx(pgu) = 100
        gu2_VuotSx(pgu) = 0
        gu2_VuotDx(pgu) = 0
    End Sub

    '=========================================================
    'aggiunge una guaina alla lista delle guaine attuale
    'e le assegna le caratteristiche predefinite
    '=========================================================
    Friend Sub gu3_aggiungi_guaina(ByVal des As String)
        ' No capacity check: writes at gu2_nrogua.
        gu2_descr(gu2_nrogua) = des
        gu2_regola(gu2_nrogua) = 1
        gu2_somdia(gu2_nrogua) = 0.4
        gu2_moldia(gu2_nrogua) = 1
        gu2_diamet(gu2_nrogua) = 1.52
        gu2_LungSx(gu2_nrogua) = 100
        gu2_LungDx(gu2_nrogua) = 100
        gu2_VuotSx(gu2_nrogua) = 0
        gu2_VuotDx(gu2_nrogua) = 0
        gu2_nrogua += 1
    End Sub

    '=========================================================
    'elimina la guaina pgua dall'elenco
    'gli oggetti di riferimento devono cambiare riferimento:
    'se puntavano a pgua adesso puntano allo zero, mentre se
    'puntavano ad un indice successivo adesso puntano all'indice
    'diminuito di una unita'
    '=========================================================
    Friend Sub gu3_elimina_guaina(ByVal pgua As Integer)
        Dim k As Integer
        For k = pgua To gu2_nrogua - 1
            Call gu3_copia_guaina(k + 1, k)
        Next
        gu2_nrogua -= 1
        For k = 0 To cv2_nrocav - 1
            ' Strands that used the removed sheath fall back to sheath 0, and those pointing above
            ' it drop by one so they still reach the same data after the shift. Removing sheath 0
            ' itself leaves its users on what used to be sheath 1.
            If cv2_pungua(k) = pgua Then
                cv2_pungua(k) = 0
            ElseIf cv2_pungua(k) > pgua Then
                cv2_pungua(k) -= 1
            End If
        Next
    End Sub

    '=========================================================
    'svuota l'elenco delle guaine mettendo
    'tutti gli oggetti che puntano alle guaine allo zero
    'in modo che possano puntare alla guaina predefinita
    '=========================================================
    Friend Sub gu3_svuota_guaine()
        ' Removing from the top sends every strand that used a removed sheath to 0, so after the
        ' loop all strands point at slot 0. The count is then set back to 1 and slot 0 is refilled
        ' with defaults, so the fallback sheath always exists.
        Do While gu2_nrogua > 0
            Call gu3_elimina_guaina(gu2_nrogua - 1)
        Loop
        gu2_nrogua = 1
        Call gu3_imposta_guaina_predefinita(0)
    End Sub

    '=========================================================
    'copia la guaina indori nella guaina inddes
    '=========================================================
    Friend Sub gu3_copia_guaina(ByVal indori As Integer, ByVal inddes As Integer)
        gu2_descr(inddes) = gu2_descr(indori)
        gu2_regola(inddes) = gu2_regola(indori)
        gu2_somdia(inddes) = gu2_somdia(indori)
        gu2_moldia(inddes) = gu2_moldia(indori)
        gu2_diamet(inddes) = gu2_diamet(indori)
        gu2_LungSx(inddes) = gu2_LungSx(indori)
        gu2_LungDx(inddes) = gu2_LungDx(indori)
        gu2_VuotSx(inddes) = gu2_VuotSx(indori)
        gu2_VuotDx(inddes) = gu2_VuotDx(indori)
    End Sub

    '=========================================================
    'restituisce TRUE se la guaina pgu e' usata almeno una volta
    'nella lista dei cavi
    '=========================================================
    Friend Function gu3_utilizzata_(ByVal pgu As Integer) As Boolean
        Dim j As Integer
        For j = 0 To cv2_nrocav - 1
            ' Only active strands count, so a sheath used only by inactive strands counts as
            ' unused.
            If cv2_attivo(j) = 1 AndAlso cv2_pungua(j) = pgu Then
                Return True
            End If
        Next
        Return False
    End Function

    '=========================================================
    'calcola il numero di guaine diverse che vengono effettivamente
    'usate per la nervatura corrente: tiene conto delle
    'attivazioni (solo per definizione le guaine restano definite)
    '=========================================================
    Friend Function gu3_numero_utilizzate_() As Integer
        Dim i As Integer
        gu3_numero_utilizzate_ = 0
        For i = 0 To gu2_nrogua - 1
            If gu3_utilizzata_(i) Then gu3_numero_utilizzate_ += 1
        Next
    End Function

    '==============================================================================================
    '   TIPOCAVO
    '===============================================================================================


    '========================================================================
    'Funzione che restituisce il nome del tipocavo
    'desc=TRUE: aggiunge la descrizione se e' stata fornita
    '========================================================================
    Friend Function tc3_nome_tipocavo_(ByVal ptcav As Integer, ByVal desc As Boolean) As String
        If desc Then
            If tc2_descr(ptcav).Length > 0 Then
                ' Names are 1-based: index 0 reads "TipoCavo 1".
                Return String.Format("TipoCavo {0} ({1})", ptcav + 1, tc2_descr(ptcav))
            End If
        End If
        Return String.Format("TipoCavo {0}", ptcav + 1)
    End Function

    '=========================================================
    'funzione che calcola il colore del cavo con indice ptcav
    'dovrebbe solo restituire tc2_colore(ptcav)
    'ma viene sostituito eventualmente con il giallo generico
    '=========================================================
    Friend Function tc3_colore_tipocavo_(ByVal ptcav As Integer) As System.Drawing.Color
        'il parametro logico contenuto nel modello di progetto determina
        'se va considerato il colore del cavo o quello generico 
        'contenuto nel modello di progetto
        If g_dp.ParGlo(0).ParBoolean(6) Then
            Return tc2_colore(ptcav)
        Else
            Return g_dp.ParGlo(0).ParColor(8)
        End If
    End Function

    '=========================================================
    'imposta il tipo cavo predefinito per l'elemento ptc
    '=========================================================
    Friend Sub tc3_imposta_tipocavo_predefinito(ByVal ptc As Integer)
        ' Tension 0 makes tc3_tiro_ return 0 until a value is set.
        tc2_tens(ptc) = 0        'normale
        tc2_diam(ptc) = 1.52     'trefolo da 0.6"
        tc2_descr(ptc) = "Trefolo 0.6""" 'doppio apice e speranza
        tc2_punmat(ptc) = TipoMaterialeCavo.Normale  'normale
        tc2_colore(ptc) = Color.Yellow
    End Sub

    '=========================================================
    'aggiunge un tipo cavo alla lista attuale dei cavi
    'e le assegna le caratteristiche predefinite
    '=========================================================
    Friend Sub tc3_aggiungi_tipocavo(ByVal des As String)
        ' No capacity check: writes at tc2_nrotip.
        tc2_tens(tc2_nrotip) = 0        'normale
        tc2_diam(tc2_nrotip) = 1.52     'trefolo da 0.6"
        tc2_descr(tc2_nrotip) = des
        tc2_colore(tc2_nrotip) = Color.Yellow   'colore
        tc2_punmat(tc2_nrotip) = TipoMaterialeCavo.Normale  'normale
        tc2_nrotip += 1
    End Sub

    '=========================================================
    'elimina il tipo cavo corrispondente all'indice tipcav
    'nella cavo attuale
    'poi tutti i cavi che puntavano a tipcav ora non punteranno piu
    'ma si assumera il tipo cavo predefinito
    'quelli che puntavano ad un indice successivo a tipcav, punteranno
    'all'indice precedente
    '=========================================================
    Friend Sub tc3_elimina_tipocavo(ByVal ptcav As Integer)
        Dim k As Integer
        For k = ptcav To tc2_nrotip - 1
            Call tc3_copia_tipocavo(k + 1, k)
        Next
        tc2_nrotip -= 1
        For k = 0 To cv2_nrocav - 1
            ' Same renumbering as for sheaths: users of the removed type go to type 0, and higher
            ' indices drop by one to follow the shifted entries.
            If cv2_puntip(k) = ptcav Then
                cv2_puntip(k) = 0
            ElseIf cv2_puntip(k) > ptcav Then
                cv2_puntip(k) -= 1
            End If
        Next
    End Sub

    '=========================================================
    'svuote la lista attuale dei tipocavo
    'tutti gli elementi puntano alla regola zero
    'che non ha caratteristiche geometriche ma solo 
    'caratteristiche predefinite di default
    '=========================================================
    Friend Sub tc3_svuota_tipicavo()
        ' Same scheme as for sheaths: after the loop every strand points at type 0, which is
        ' recreated with the default strand so that index 0 stays valid.
        Do While tc2_nrotip > 0
            Call tc3_elimina_tipocavo(tc2_nrotip - 1)
        Loop
        tc2_nrotip = 1
        Call tc3_imposta_tipocavo_predefinito(0)
    End Sub


    '=========================================================
    'copia le caratteristiche del tipo cavo indori nel tipo cavo inddes
    '=========================================================
    Friend Sub tc3_copia_tipocavo(ByVal indori As Integer, ByVal inddes As Integer)
        tc2_tens(inddes) = tc2_tens(indori)
        tc2_diam(inddes) = tc2_diam(indori)
        tc2_descr(inddes) = tc2_descr(indori)
        tc2_colore(inddes) = tc2_colore(indori)
        tc2_punmat(inddes) = tc2_punmat(indori)
    End Sub

    '=========================================================
    'calcola il tiro del tipo cavo ptcav
    '=========================================================
    Friend Function tc3_tiro_(ByVal ptcav As Integer) As Double
        ' Force = tension times strand area. Tension 1000 with diameter 1.52 gives area 1.8146 and
        ' force 1814.6.
        Return tc2_tens(ptcav) * tc3_area_(ptcav)
    End Function

    '=========================================================
    'calcola l'area del tipo cavo ptcav
    '=========================================================
    Friend Function tc3_area_(ByVal ptcav As Integer) As Double
        Return tc2_diam(ptcav) * tc2_diam(ptcav) * Math.PI / 4
    End Function

    '=========================================================
    'restituisce TRUE se il tipocavo ptc e' usato almeno
    'una volta nella lista dei cavi
    '=========================================================
    Friend Function tc3_utilizzato_(ByVal ptc As Integer) As Boolean
        Dim j As Integer
        For j = 0 To cv2_nrocav - 1
            ' As for sheaths, only active strands count.
            If cv2_attivo(j) = 1 AndAlso cv2_puntip(j) = ptc Then
                Return True
            End If
        Next
        Return False
    End Function

    '=========================================================
    'calcola il numero di tipi diversi che vengono effettivamente
    'usate per la nervatura corrente: tiene conto delle
    'attivazioni (solo per definizione le nervature restano definite)
    '=========================================================
    Friend Function tc3_numero_utilizzati_() As Integer
        Dim i As Integer
        tc3_numero_utilizzati_ = 0
        For i = 0 To tc2_nrotip - 1
            If tc3_utilizzato_(i) Then tc3_numero_utilizzati_ += 1
        Next
    End Function

    '==============================================================================================
    '   FERRI
    '===============================================================================================


    '========================================================================
    'Funzione che restituisce il nome del ferro dato il suo indice all'array
    '========================================================================
    Friend Function fr3_nome_ferro_(ByVal pfer As Integer) As String
        ' Names are 1-based: index 0 reads "Ferro 1".
        Return String.Format("Ferro {0}", pfer + 1)
    End Function

    '========================================================================
    'Funzione che restituisce la descrizione sintetica della posizione ferro
    '========================================================================
    Friend Function fr3_testo_ristretto_tipo_(ByVal pf As PosizioneFerro) As String
        Select Case pf 'Tipo ferro
            Case PosizioneFerro.Trave
                Return "Trave"
            Case PosizioneFerro.CaInOpera
                Return "Soletta"
        End Select
        ' Positions other than the two listed give an empty string.
        Return String.Empty
    End Function

    '==============================================================================
    '	Aggiunge un ferro della piena lunghezza o segmento alla sez di ascissa x 
    '   il ferro orizzontale assegnato a quota z e quota y coincidenti 
    '   con quelle del baricentro della sezione della trave
    '   flag indica se trattasi di ferro della trave o di solettta, se in opera
    '==============================================================================
    Friend Sub fr3_aggiungi_ferro(ByVal pos As PosizioneFerro)
        Dim sx As Double, dx As Double
        Call ln3_estremi_x_intera_trave(sx, dx)
        ' Full-length bar at y = 0 and z = 0 with diameter 1.2.
        Call fr3_aggiungi_ferro(sx, 0, 0, dx, 0, 0, 1.2, pos)
    End Sub

    '==============================================================================
    '   Aggiunge un ferro della piena lunghezza o segmento assegnato 
    '   della piena lunghezza o segmento assegnato 
    '   flag indica se trattasi di ferro della trave o di solettta, se in opera
    '==============================================================================
    Friend Sub fr3_aggiungi_ferro(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, _
                        ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, _
                        ByVal d As Double, ByVal pos As PosizioneFerro)

        'progressivo degli ascissa, quota z e quota y,
        fr2_Xfe1(fr2_nrofer) = x0
        fr2_Yfe1(fr2_nrofer) = y0
        fr2_Zfe1(fr2_nrofer) = z0
        fr2_Xfe2(fr2_nrofer) = x1
        fr2_Yfe2(fr2_nrofer) = y1
        fr2_Zfe2(fr2_nrofer) = z1
        fr2_Dfer(fr2_nrofer) = d
        fr2_attivo(fr2_nrofer) = 1      'attivo
        fr2_posi(fr2_nrofer) = pos
        fr2_nrofer += 1 'un ferro in piu
    End Sub

    '==================================================================================
    'AGGIUNTA DI UNA SERIE DI FERRI IN UN SEGMENTO DI UNA SEZIONE
    'Aggiunge al piu fino al massimo numero di barre consentito
    'NB: NON CONTROLLA LE GIACITURE COINVOLTE CON E FERRI ESISTENTI
    '==================================================================================
    Friend Function fr3_aggiungi_ferri_segmento_(ByVal n As Integer, _
                             ByVal d As Double, ByVal pos As PosizioneFerro, _
                             ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double) As Integer
        Dim nag As Integer, x0 As Double, x1 As Double
        Dim h As Integer, zi As Double, yi As Double
        ' Bars are added only up to 200 in total. When the list is already full, nothing is added
        ' and 0 is returned.
        nag = Math.Min(n, 200 - fr2_nrofer)
        If nag <= 0 Then Return 0
        Call ln3_estremi_x_intera_trave(x0, x1)
        For h = 0 To nag - 1
            'h-esima barra in zg,yg
            zi = z0 + h * (z1 - z0) / Math.Max(nag - 1.0, 1.0)
            yi = y0 + h * (y1 - y0) / Math.Max(nag - 1.0, 1.0)
            ' The parameter order is x, y, z, so yi comes before zi. Every bar spans the whole
            ' beam.
            Call fr3_aggiungi_ferro(x0, yi, zi, x1, yi, zi, d, pos)
        Next
        Return nag
    End Function


    '==============================================================================
    'elimina il ferro in posizione pfer della lista
    '==============================================================================
    Friend Sub fr3_elimina_ferro(ByVal pfer As Integer)
        Dim k As Integer
        For k = pfer To fr2_nrofer - 1
            Call fr3_copia_ferro(k + 1, k)
        Next
        fr2_nrofer -= 1
    End Sub

    '==============================================================================
    'svuota la lista dei ferri 
    '==============================================================================
    Friend Sub fr3_svuota_ferri()
        'tutti parametri relativi al ferro sono poi ignorati
        fr2_nrofer = 0
    End Sub

    '==============================================================================
    'COPIA LE CARATTERISTICHE DEL FERRO indori NEL FERRO inddes
    '==============================================================================
    Friend Sub fr3_copia_ferro(ByVal indori As Integer, ByVal inddes As Integer)
        fr2_Xfe1(inddes) = fr2_Xfe1(indori)
        fr2_Yfe1(inddes) = fr2_Yfe1(indori)
        fr2_Zfe1(inddes) = fr2_Zfe1(indori)
        fr2_Xfe2(inddes) = fr2_Xfe2(indori)
        fr2_Yfe2(inddes) = fr2_Yfe2(indori)
        fr2_Zfe2(inddes) = fr2_Zfe2(indori)
        fr2_Dfer(inddes) = fr2_Dfer(indori)
        fr2_attivo(inddes) = fr2_attivo(indori)
        fr2_posi(inddes) = fr2_posi(indori)
    End Sub

    '==============================================================================================
    'Funzione per trasferire piu ferri in nuove coordinate
    'dz, dy = variazioni in Z e Y rispetto alle coord originarie
    '==============================================================================================
    Friend Function fr3_copia_ferri_indici_(ByVal ind() As Integer, ByVal dz As Double, ByVal dy As Double) As Integer
        Dim nr0 As Integer, k As Integer
        'Il numero iniziale di barre
        nr0 = fr2_nrofer
        For k = 0 To ind.Length - 1
            ' Same 200 cap as for strands. X is never changed, so the copy is shifted only in the
            ' section plane, by the same amount at both ends.
            If fr2_nrofer >= 200 Then
                Exit For
            End If
            Call fr3_copia_ferro(ind(k), fr2_nrofer)    'Copia il ferro
            'Traslazione delle sue quote z e y
            'sul punto iniziale
            fr2_Zfe1(fr2_nrofer) += dz
            fr2_Yfe1(fr2_nrofer) += dy
            'sul punto finale
            fr2_Zfe2(fr2_nrofer) += dz
            fr2_Yfe2(fr2_nrofer) += dy
            'In più
            fr2_nrofer += 1
        Next
        Return fr2_nrofer - nr0    'Quanti ne ha Aggiunte
    End Function

    '=======================================================================================
    'Specchia sulla trave un gruppo di barre sulle ascisse date
    '=======================================================================================
    Friend Function fr3_specchia_barre_indici_(ByVal ind() As Integer) As Integer
        Dim nr0 As Integer, k As Integer
        Dim asc As Double, x0 As Double, x1 As Double
        'ascissa del centro intera trave
        Call ln3_estremi_x_intera_trave(x0, x1)
        asc = 0.5 * (x0 + x1)
        'Il numero iniziale di barre
        nr0 = fr2_nrofer
        For k = 0 To ind.Length - 1
            ' Same 200 cap as for the other copy routines.
            If fr2_nrofer >= 200 Then
                Exit For
            End If
            ' The copy carries diameter, active flag and position; the coordinates are overwritten
            ' just after.
            Call fr3_copia_ferro(ind(k), fr2_nrofer)    'Copia il ferro
            'Specchia dal riferimento centrale
            fr2_Xfe1(fr2_nrofer) = asc + (asc - fr2_Xfe2(ind(k)))
            fr2_Xfe2(fr2_nrofer) = asc + (asc - fr2_Xfe1(ind(k)))
            fr2_Yfe1(fr2_nrofer) = fr2_Yfe2(ind(k))
            fr2_Yfe2(fr2_nrofer) = fr2_Yfe1(ind(k))
            fr2_Zfe1(fr2_nrofer) = fr2_Zfe2(ind(k))
            fr2_Zfe2(fr2_nrofer) = fr2_Zfe1(ind(k))
            fr2_nrofer += 1
        Next
        Return fr2_nrofer - nr0    'Quanti ne ha Aggiunte
    End Function

    '=========================================================
    'data una posizione x,y nella sezione barra_da_punto cerca 
    'il ferro dotato di centro piu' vicino ad essi
    'se sfa=.TRUE. scarta i ferri disattivati
    'in pfer restituisce l'indice del ferro piu vicino tra quelli
    'disponibili che non saranno eliminati perchè fuori della regione
    'In det restituisce la distanza minima trovata
    'la funzione restituisce FALSE se non trova ferri
    '=========================================================
    Friend Function fr3_barra_da_punto_(ByVal x As Double, ByVal y As Double, ByVal sfa As Boolean, _
                                        ByRef pfer As Integer, ByRef dist As Double) As Boolean
        Dim disti As Double         'dist del ferro j-esimo
        Dim pi As New MideVan.G2dPunto(x, y)
        Dim pf0 As MideVan.G2dPunto, pf1 As MideVan.G2dPunto
        Dim k As Integer
        pfer = -1   'no ferri
        dist = Double.PositiveInfinity
        If fr2_nrofer <= 0 Then
            Return False
        End If
        For k = 0 To fr2_nrofer - 1
            If sfa Then
                'ferro disattivato
                If fr2_attivo(k) = 0 Then Continue For
            End If
            'estremi del ferro j-esimo nella sezione ascissa
            pf0 = New MideVan.G2dPunto(fr2_Xfe1(k), fr2_Yfe1(k))
            pf1 = New MideVan.G2dPunto(fr2_Xfe2(k), fr2_Yfe2(k))
            ' Distance is measured in the X-Y plane of the bar ends, not in the section. Comparing
            ' squared values keeps the same nearest bar.
            disti = MideVan.G2d.DistanzaPuntoSegmento2(pi, pf0, pf1)
            If pfer < 0 OrElse disti < dist Then
                pfer = k
                dist = disti
            End If
        Next
        'fine del ciclo di ricerca
        If pfer < 0 Then
            Return False
        End If
        'dist risulta il quadrato della distanza minore trovata
        dist = Math.Sqrt(dist)
        Return True
    End Function

    '==============================================================================
    'elimina tutti i ferri che cadono entro il rettangolo assegnato
    '==============================================================================
    Friend Sub fr3_elimina_ferri_rettangolo(ByVal x As Double, _
                            ByVal zmin As Double, ByVal zmax As Double, _
                            ByVal ymin As Double, ByVal ymax As Double)
        Dim j As Integer
        j = 0
        Dim pt As MideVan.G2dPunto
        ' Same scheme as for strands: after a removal the next bar lands in slot j, so j is not
        ' advanced. Only bars present at section x are tested, by their centre at that section.
        Do While j < fr2_nrofer
            'j -esima barra: il ferro e' presente ?
            If fr3_ferro_presente_(j, x) Then
                pt = fr3_centro_(j, x)
                If pt.x >= zmin AndAlso pt.x <= zmax AndAlso _
                  pt.y >= ymin AndAlso pt.y <= ymax Then
                    'interno : viene eliminato
                    fr3_elimina_ferro(j)
                Else
                    'esterno: non viene eliminato
                    j += 1
                End If
            Else
                'non presente, non viene eliminato
                j += 1
            End If
        Loop
    End Sub

    '==============================================================================
    'attiva oppure disattiva tutti i ferri che cadono entro il rettangolo assegnato
    '==============================================================================
    Friend Sub fr3_attiva_ferri_rettangolo(ByVal x As Double, _
                            ByVal zmin As Double, ByVal zmax As Double, _
                            ByVal ymin As Double, ByVal ymax As Double, ByVal att As Boolean)
        Dim j As Integer
        Dim pt As MideVan.G2dPunto
        For j = 0 To fr2_nrofer - 1
            'barra j-esima: 
            If fr3_ferro_presente_(j, x) Then
                pt = fr3_centro_(j, x)
                If pt.x >= zmin AndAlso pt.x <= zmax AndAlso _
                  pt.y >= ymin AndAlso pt.y <= ymax Then
                    If att Then
                        fr2_attivo(j) = 1
                    Else
                        fr2_attivo(j) = 0
                    End If
                End If
            End If
        Next
    End Sub

    '=========================================================
    'data una posizione x,y nella sezione data, 
    'data la nuova lunghezza assegnata nlun, cerca il ferro piu' vicino, 
    'tra quelli con centro all'interno , ed in particolare il punto
    'estremo piu' vicino ad essi
    'se sfa=.TRUE. prende in considerazione solo i ferri attivati
    'Lo allunga (accorcia) facendo coincidere l'estremo piu'
    'vicino con la nuova lunghezza ottenuta
    'imposta il ferro come attivato
    'nè tocca il progressivo né il centro del ferro
    'dmax = max raggio di ricerca barra: solo per interfaccia grafica
    '=========================================================
    Friend Sub fr3_assegna_lunghezza_da_punto(ByVal x As Double, ByVal y As Double, _
                                  ByVal nlun As Double, ByVal sfa As Boolean, _
                                  ByVal dmax As Double)
        Dim disti0 As Double, disti1 As Double, disti As Double
        Dim pf0 As MideVan.G2dPunto, pf1 As MideVan.G2dPunto, pfer As Integer
        Dim pi As MideVan.G2dPunto, vdir As MideVan.G2dVettore
        If Not fr3_barra_da_punto_(x, y, sfa, pfer, disti) Then Exit Sub
        ' dmax is compared with the real distance, since fr3_barra_da_punto_ returns it after the
        ' square root.
        If disti > dmax Then Exit Sub       'troppo lontano

        'estremi del ferro nella sezione data
        pf0 = New MideVan.G2dPunto(fr2_Xfe1(pfer), fr2_Yfe1(pfer))
        pf1 = New MideVan.G2dPunto(fr2_Xfe2(pfer), fr2_Yfe2(pfer))
        'distanze dall'estremo 0 e 1 del ferro proiettato
        pi = New MideVan.G2dPunto(x, y)
        ' Squared distances are enough to tell which end is nearer.
        disti0 = MideVan.G2d.DistanzaPuntoPunto2(pi, pf0)
        pi = New MideVan.G2dPunto(x, y)
        disti1 = MideVan.G2d.DistanzaPuntoPunto2(pi, pf1)
        If disti0 < disti1 Then
            'allungo il ferro dalla parte estrema 0
            'cerco il vettore che prolunga il ferro 
            vdir = New MideVan.G2dVettore(pf1, pf0)
            vdir.Modulo = nlun
            'punto delle nuove coordinate
            pf0 = pf1 + vdir
        Else
            'allungo il ferro dalla parte estrema 1
            vdir = New MideVan.G2dVettore(pf0, pf1)
            vdir.Modulo = nlun
            pf1 = pf0 + vdir
        End If
        'assegna le nuove coordinate agli estremi del ferro
        fr2_Xfe1(pfer) = pf0.x
        fr2_Yfe1(pfer) = pf0.y
        fr2_Xfe2(pfer) = pf1.x
        fr2_Yfe2(pfer) = pf1.y
    End Sub

    '==============================================================
    ' Data la sezione di un ferro,
    ' Restituisce .TRUE. se il ferro è presente (esteso o coincidente) nella sezione x
    '==============================================================
    Friend Function fr3_ferro_presente_(ByVal pfer As Integer, ByVal x As Double) As Boolean
        ' AndAlso binds tighter than OrElse, so this reads as two ranges, one for each order of
        ' the end points. With Xfe1 = 300, Xfe2 = 100 and x = 200 the second range matches. Ends
        ' are inclusive.
        If x >= fr2_Xfe1(pfer) AndAlso x <= fr2_Xfe2(pfer) OrElse _
           x >= fr2_Xfe2(pfer) AndAlso x <= fr2_Xfe1(pfer) Then
            Return True
        End If
        Return False
    End Function

    '==============================================================
    ' restituisce gli indici dei ferri presenti nella sezione di lunghezza x 
    ' e che cadono entro il rettangolo assegnato 
    '==============================================================
    Friend Function fr3_ferri_presenti_rettangolo_(ByVal x As Double, ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double) As Integer()
        Dim j As Integer
        Dim lst As New List(Of Integer)
        Dim pc As MideVan.G2dPunto
        For j = 0 To fr2_nrofer - 1
            'barra j-esima: il ferro e' chiaramente presente
            If fr3_ferro_presente_(j, x) Then
                pc = fr3_centro_(j, x)
                If pc.x >= z0 AndAlso pc.x <= z1 AndAlso _
                            pc.y >= y0 AndAlso pc.y <= y1 Then
                    lst.Add(j)
                End If
            End If
        Next
        Return lst.ToArray
    End Function


    ''' <summary>
    ''' Works on the bar ends in X and Y, not on a section. The lower bounds test end 1 and the
    ''' upper bounds test end 2.
    ''' </summary>
    Friend Function fr3_barre_presenti_rettangolo_(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Integer()
        Dim j As Integer
        Dim lst As New List(Of Integer)
        For j = 0 To fr2_nrofer - 1
            'barra j-esima: il ferro e' chiaramente presente
            If x0 <= fr2_Xfe1(j) AndAlso x1 >= fr2_Xfe2(j) AndAlso _
               y0 <= fr2_Yfe1(j) AndAlso y1 >= fr2_Yfe2(j) Then
                lst.Add(j)
            End If
        Next
        Return lst.ToArray
    End Function

    '=======================================================================================
    ' Dato l'indice al ferro esistente, restituisce la lunghezza
    '=======================================================================================
    Friend Function fr3_lunghezza_(ByVal pfer As Integer) As Double
        ' True 3D length. dx 300, dy 0 and dz 40 give 302.65.
        Dim dx = fr2_Xfe2(pfer) - fr2_Xfe1(pfer)
        Dim dy = fr2_Yfe2(pfer) - fr2_Yfe1(pfer)
        Dim dz = fr2_Zfe2(pfer) - fr2_Zfe1(pfer)
        Dim sl = dx * dx + dy * dy + dz * dz
        Return Math.Sqrt(sl)
    End Function

    '==================================================================================
    ' Posizione Relativa dei punti iniziali e finali rispetto al contorno
    ' del ferro prescelto
    ' Trattasi dei punti senza tener conto del diametro
    '==================================================================================
    Friend Sub fr3_posizione(ByVal pfer As Integer, _
                             ByRef p0 As PosRelativaTrave, ByRef p1 As PosRelativaTrave)

        p0 = ln3_posizione_(fr2_Xfe1(pfer), fr2_Yfe1(pfer), fr2_Zfe1(pfer), False)
        p1 = ln3_posizione_(fr2_Xfe2(pfer), fr2_Yfe2(pfer), fr2_Zfe2(pfer), False)

    End Sub

End Class
