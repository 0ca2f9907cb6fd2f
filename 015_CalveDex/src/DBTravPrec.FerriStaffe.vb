' Edits the beam's reinforcement data held in the shared fr2_, st2_ and ps2_ arrays: longitudinal
' bars, stirrup fields (abscissa ranges with their own pitch) and single stirrup positions. Fields
' and stirrups are parallel arrays used from index 0 up to a count, and insertions or deletions
' copy entries up or down and then adjust that count. fr3_posizioni_ and st3_posizioni_ record
' each item's two ends as relative beam positions, one pair per item in item order. fr3_trasla_
' and st3_trasla_ read those pairs back to re-anchor each item to the beam extents returned by
' ln3_estremi_x_intera_trave, or to delete it. ps3_disponi_staffe rebuilds every stirrup position
' from the beam intervals and the current fields.
Imports MideVan

Partial Class DBTravPrec

    'intervalli trave

    'elenco ferri trave

    'campi trave

    'staffe  

#Region "ferri"

    Friend Function fr3_posizioni_() As PosRelativaTrave()

        ' Pair layout: index 2*i holds the start of bar i and 2*i+1 its end, the layout
        ' fr3_trasla_(pp) reads back; with no bars the array is empty.
        Dim tposi(2 * fr2_nrofer - 1) As PosRelativaTrave
        For ifer As Integer = 0 To fr2_nrofer - 1
            Dim posizi As PosRelativaTrave, posize As PosRelativaTrave
            fr3_posizione(ifer, posizi, posize)
            tposi(2 * ifer) = posizi
            tposi(2 * ifer + 1) = posize
        Next

        Return tposi

    End Function
    ''' <summary>
    ''' Returns the bar centre at abscissa x as a point whose x is the Z coordinate and whose y is
    ''' the Y coordinate, clamped to the nearer end outside the bar's length.
    ''' </summary>
    Friend Function fr3_centro_(pfer As Integer, x As Double) As G2dPunto
        Dim perc As Double, p0 As G2dPunto, p1 As G2dPunto
        ' Both bar orientations are handled, so Xfe1 may be greater than Xfe2; when Xfe1 = Xfe2
        ' one of the end returns always fires, so the division below never sees a zero span.
        If fr2_Xfe1(pfer) <= fr2_Xfe2(pfer) Then
            If x <= fr2_Xfe1(pfer) Then
                Return New G2dPunto(fr2_Zfe1(pfer), fr2_Yfe1(pfer))
            ElseIf x >= fr2_Xfe2(pfer) Then
                Return New G2dPunto(fr2_Zfe2(pfer), fr2_Yfe2(pfer))
            End If
        Else
            If x <= fr2_Xfe2(pfer) Then
                Return New G2dPunto(fr2_Zfe2(pfer), fr2_Yfe2(pfer))
            ElseIf x >= fr2_Xfe1(pfer) Then
                Return New G2dPunto(fr2_Zfe1(pfer), fr2_Yfe1(pfer))
            End If
        End If
        ' Fraction along the bar from end 1: with Xfe1=0, Xfe2=100 and x=25, perc=0.25 is passed
        ' to PuntoMedio.
        perc = (x - fr2_Xfe1(pfer)) / (fr2_Xfe2(pfer) - fr2_Xfe1(pfer))
        p0 = New G2dPunto(fr2_Zfe1(pfer), fr2_Yfe1(pfer))
        p1 = New G2dPunto(fr2_Zfe2(pfer), fr2_Yfe2(pfer))
        Return G2d.PuntoMedio(p0, p1, perc)
    End Function
    ''' <summary>
    ''' Merges the bars of one position that exist at x and whose centre Y lies in [yfmin, yfmax]
    ''' into one equivalent bar: total area, area-weighted centre, and the diameter of a single bar
    ''' of that area.
    ''' </summary>
    Friend Sub fr3_ferro_totale(x As Double, yfmin As Double, yfmax As Double, pos As PosizioneFerro, ByRef dmed As Double, ByRef zmed As Double, ByRef ymed As Double)
        Dim ap As Double, p As G2dPunto, ifer As Integer
        Dim tap As Double, tzp As Double, typ As Double, diametro As Double

        dmed = 0
        zmed = 0
        ymed = 0

        tap = 0
        tzp = 0
        typ = 0

        For ifer = 0 To fr2_nrofer - 1
            ' Skips only bars whose flag is 0, while the fr3_numero_attivi_ overloads count only
            ' bars whose flag equals 1.
            If fr2_attivo(ifer) = 0 Then Continue For
            If fr2_posi(ifer) <> pos Then Continue For
            If Not fr3_ferro_presente_(ifer, x) Then Continue For

            p = fr3_centro_(ifer, x)
            ' The Y band is checked on the interpolated centre at x, so a sloping bar can be in
            ' the band at one section and out of it at another.
            If p.y < yfmin Then Continue For
            If p.y > yfmax Then Continue For

            diametro = fr2_Dfer(ifer)
            ap = (diametro * diametro * Math.PI) / 4
            tap = tap + ap
            typ = typ + ap * p.y
            tzp = tzp + ap * p.x
        Next
        ' With no qualifying bar the outputs stay at the zero values set above.
        If tap <= 0 Then Exit Sub

        ' The weighted sums are divided by the total area; zmed comes from p.x because fr3_centro_
        ' stores Z in the point's x.
        zmed = tzp / tap
        ymed = typ / tap
        'D=sqrt(4*A/pi)
        dmed = Math.Sqrt(4 * tap / Math.PI)

    End Sub
    ''' <summary>
    ''' Each overload counts bars whose flag is exactly 1, further filtered by position, by presence
    ''' at x, or by both.
    ''' </summary>
    Friend Function fr3_numero_attivi_() As Integer
        Dim tot As Integer = 0
        For contafer As Integer = 0 To fr2_nrofer - 1
            If fr2_attivo(contafer) = 1 Then tot = tot + 1
        Next

        Return tot
    End Function
    Friend Function fr3_numero_attivi_(pos As PosizioneFerro) As Integer
        Dim tot As Integer = 0
        For contafer As Integer = 0 To fr2_nrofer - 1
            If fr2_attivo(contafer) = 1 AndAlso fr2_posi(contafer) = pos Then tot = tot + 1
        Next

        Return tot
    End Function
    Friend Function fr3_numero_attivi_(x As Double) As Integer
        Dim tot As Integer = 0
        For contafer As Integer = 0 To fr2_nrofer - 1
            If fr2_attivo(contafer) = 1 AndAlso fr3_ferro_presente_(contafer, x) Then tot = tot + 1
        Next

        Return tot
    End Function
    Friend Function fr3_numero_attivi_(pos As PosizioneFerro, x As Double) As Integer
        Dim tot As Integer = 0
        For contafer As Integer = 0 To fr2_nrofer - 1
            If fr2_attivo(contafer) = 1 AndAlso fr2_posi(contafer) = pos AndAlso fr3_ferro_presente_(contafer, x) Then tot = tot + 1
        Next

        Return tot
    End Function

    ''' <summary>
    ''' Re-anchors the bar's two ends from the relative positions p0 and p1, or deletes the bar when
    ''' both ends lie outside the beam; returns True only on deletion.
    ''' </summary>
    Friend Function fr3_trasla_(pfer As Integer, p0 As PosRelativaTrave, p1 As PosRelativaTrave) As Boolean
        ' An end counts as outside when it is before the start (DistX0 < 0) or past the end
        ' (DistX1 > 0) of the beam.
        If p0.DistX0 < 0 OrElse p0.DistX1 > 0 Then
            If p1.DistX0 < 0 OrElse p1.DistX1 > 0 Then
                fr3_elimina_ferro(pfer)
                Return True
            End If
        End If

        ' Only when both ends are inside are the coordinates moved; with one end in and one out
        ' the bar is left unchanged and False is returned.
        If p0.DistX0 >= 0 AndAlso p0.DistX1 <= 0 AndAlso p1.DistX0 >= 0 AndAlso p1.DistX1 <= 0 Then
            Dim xi0 As Double, xi1 As Double
            ln3_estremi_x_intera_trave(xi0, xi1)
            Dim delx0 As Double, delx1 As Double, dely0 As Double, dely1 As Double, delz0 As Double, delz1 As Double
            Dim niy0 As Double, niy1 As Double, niz0 As Double, niz1 As Double
            ' Subtracting the current offset and adding the stored distance sets X to xi0 + DistX0
            ' or to xi1 + DistX1, keeping the distance from the nearer beam end; with beam 0..400,
            ' DistX0=480 and DistX1=-20 the end goes to 380.
            If Math.Abs(p0.DistX0) < Math.Abs(p0.DistX1) Then
                delx0 = fr2_Xfe1(pfer) - xi0
                fr2_Xfe1(pfer) += p0.DistX0 - delx0
            Else
                delx1 = fr2_Xfe1(pfer) - xi1
                fr2_Xfe1(pfer) += p0.DistX1 - delx1
            End If
            If Math.Abs(p1.DistX0) < Math.Abs(p1.DistX1) Then
                delx0 = fr2_Xfe2(pfer) - xi0
                fr2_Xfe2(pfer) += p1.DistX0 - delx0
            Else
                delx1 = fr2_Xfe2(pfer) - xi1
                fr2_Xfe2(pfer) += p1.DistX1 - delx1
            End If

            ' Clamp both ends into the beam extent after re-anchoring.
            If fr2_Xfe1(pfer) < xi0 Then fr2_Xfe1(pfer) = xi0
            If fr2_Xfe1(pfer) > xi1 Then fr2_Xfe1(pfer) = xi1

            If fr2_Xfe2(pfer) < xi0 Then fr2_Xfe2(pfer) = xi0
            If fr2_Xfe2(pfer) > xi1 Then fr2_Xfe2(pfer) = xi1

            ' Y is re-anchored the same way against the section's Y limits at the new abscissa,
            ' and only when those limits are obtained.
            If ln3_estremi_y_coordx_(fr2_Xfe1(pfer), False, niy0, niy1, 0) Then
                If Math.Abs(p0.DistY0) < Math.Abs(p0.DistY1) Then
                    dely0 = fr2_Yfe1(pfer) - niy0
                    fr2_Yfe1(pfer) += p0.DistY0 - dely0
                Else
                    dely1 = fr2_Yfe1(pfer) - niy1
                    fr2_Yfe1(pfer) += p0.DistY1 - dely1
                End If
            End If
            If ln3_estremi_y_coordx_(fr2_Xfe2(pfer), False, niy0, niy1, 0) Then
                If Math.Abs(p1.DistY0) < Math.Abs(p1.DistY1) Then
                    dely0 = fr2_Yfe2(pfer) - niy0
                    fr2_Yfe2(pfer) += p1.DistY0 - dely0
                Else
                    dely1 = fr2_Yfe2(pfer) - niy1
                    fr2_Yfe2(pfer) += p1.DistY1 - dely1
                End If
            End If

            ' Same re-anchoring for Z against the section's Z limits at the new abscissa.
            If ln3_estremi_z_coordx_(fr2_Xfe1(pfer), False, niz0, niz1) Then
                If Math.Abs(p0.DistZ0) < Math.Abs(p0.DistZ1) Then
                    delz0 = fr2_Zfe1(pfer) - niz0
                    fr2_Zfe1(pfer) += p0.DistZ0 - delz0
                Else
                    delz1 = fr2_Zfe1(pfer) - niz1
                    fr2_Zfe1(pfer) += p0.DistZ1 - delz1
                End If
            End If
            If ln3_estremi_z_coordx_(fr2_Xfe2(pfer), False, niz0, niz1) Then
                If Math.Abs(p1.DistZ0) < Math.Abs(p1.DistZ1) Then
                    delz0 = fr2_Zfe2(pfer) - niz0
                    fr2_Zfe2(pfer) += p1.DistZ0 - delz0
                Else
                    delz1 = fr2_Zfe2(pfer) - niz1
                    fr2_Zfe2(pfer) += p1.DistZ1 - delz1
                End If
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Applies fr3_trasla_ to each bar with pair pp(tc), pp(tc+1) and returns how many bars were
    ''' deleted.
    ''' </summary>
    Friend Function fr3_trasla_(pp() As PosRelativaTrave) As Integer
        Dim tc As Integer = 0, tf As Integer = 0, tdel As Integer = 0
        Do While tf < fr2_nrofer
            ' After a deletion tf is not advanced, so the bar now found at that index is processed
            ' with the next pair; this keeps pp (one pair per bar, built before any deletion) in
            ' step with the bars.
            If fr3_trasla_(tf, pp(tc), pp(tc + 1)) Then
                tdel = tdel + 1
            Else
                tf = tf + 1
            End If
            ' The pair index always advances, even on a deletion, because every original bar
            ' consumed one pair.
            tc = tc + 2
        Loop

        Return tdel
    End Function

#End Region

#Region "campi staffe"

    ''' <summary>
    ''' Label numbered from 1 while field indexes start at 0.
    ''' </summary>
    Friend Function st3_nome_campo_(pcst As Integer) As String
        Return String.Format("Campo {0}", pcst + 1)
    End Function
    Friend Sub st3_estremi_x(pcst As Integer, ByRef x0 As Double, ByRef x1 As Double)
        x0 = st2_Xca1(pcst)       'ascissa inizio campo
        x1 = st2_Xca2(pcst)       'ascissa fine campo
    End Sub
    ''' <summary>
    ''' Relative beam positions of the field's start and end, in the form st3_trasla_ reads back.
    ''' </summary>
    Friend Sub st3_posizione(pcst As Integer, ByRef p0 As PosRelativaTrave, ByRef p1 As PosRelativaTrave)
        p0 = ln3_posizione_(st2_Xca1(pcst), False)
        p1 = ln3_posizione_(st2_Xca2(pcst), False)
    End Sub
    Friend Function st3_posizioni_() As PosRelativaTrave()
        ' Same pair layout as for bars: 2*i start, 2*i+1 end of field i.
        Dim tposi(2 * st2_nrocam - 1) As PosRelativaTrave
        For icam As Integer = 0 To st2_nrocam - 1
            Dim posizi As PosRelativaTrave, posize As PosRelativaTrave
            st3_posizione(icam, posizi, posize)
            tposi(2 * icam) = posizi
            tposi(2 * icam + 1) = posize
        Next
        Return tposi
    End Function
    ''' <summary>
    ''' Returns the first field, by index, for which the containment test on x answers 1, so where
    ''' two fields share a boundary the lower index wins; -1 when there are no fields or none
    ''' contains x.
    ''' </summary>
    Friend Function st3_campo_da_x_(x As Double, Optional ProDov As Integer = 0) As Integer
        If st2_nrocam <= 0 Then Return -1

        For contat As Integer = 0 To st2_nrocam - 1
            If vb1_progressivaDentroIntervallo_(x, ProDov, st2_Xca1(contat), st2_Xca2(contat)) = 1 Then Return contat
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A new start is valid only if at least one pitch remains before the field's own end and it is
    ''' not before the previous field's start plus that field's pitch; with the previous field at
    ''' 0..100 and pitch 10, x0 must be at least 10.
    ''' </summary>
    Friend Function st3_controlla_x0_(pcst As Integer, x0 As Double) As Boolean
        If x0 > st2_Xca2(pcst) - st2_passo(pcst) Then Return False
        If pcst > 0 AndAlso x0 < st2_Xca1(pcst - 1) + st2_passo(pcst - 1) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Mirror of the start check: at least one pitch after the own start, and not past the next
    ''' field's end minus its pitch.
    ''' </summary>
    Friend Function st3_controlla_x1_(pcst As Integer, x1 As Double) As Boolean
        If x1 < st2_Xca1(pcst) + st2_passo(pcst) Then Return False
        If pcst < st2_nrocam - 1 AndAlso x1 > st2_Xca2(pcst + 1) - st2_passo(pcst + 1) Then Return False
        Return True
    End Function
    Friend Function st3_imposta_x0_(pcst As Integer, x0 As Double) As Boolean
        If Not st3_controlla_x0_(pcst, x0) Then Return False

        If pcst > 0 Then
            ' The previous field's end follows the new start when it would overlap it or when the
            ' two fields were contiguous; a real gap is kept as it is.
            If st2_Xca2(pcst - 1) > x0 OrElse st2_Xca2(pcst - 1) = st2_Xca1(pcst) Then
                st2_Xca2(pcst - 1) = x0
            End If
        End If
        st2_Xca1(pcst) = x0
        Return True
    End Function
    Friend Function st3_imposta_x1_(pcst As Integer, x1 As Double) As Boolean
        If Not st3_controlla_x1_(pcst, x1) Then Return False

        If pcst < st2_nrocam - 1 Then
            ' Same rule on the next field's start: it follows when it would overlap or was
            ' contiguous.
            If st2_Xca1(pcst + 1) < x1 OrElse st2_Xca1(pcst + 1) = st2_Xca2(pcst) Then
                st2_Xca1(pcst + 1) = x1
            End If
        End If
        st2_Xca2(pcst) = x1
        Return True
    End Function
    ''' <summary>
    ''' Changes the field length by moving the end farther from its beam extremity, keeping the
    ''' nearer end fixed; the move is validated by the imposta functions.
    ''' </summary>
    Friend Function st3_imposta_lun_(pcst As Integer, lun As Double) As Boolean
        Dim xi0 As Double, xi1 As Double, oldlun As Double, oldestre0 As Double, newX As Double
        ln3_estremi_x_intera_trave(xi0, xi1)
        oldlun = st2_Xca2(pcst) - st2_Xca1(pcst)
        oldestre0 = st2_Xca1(pcst) - xi0
        ' Example: beam 0..600, field 20..200, lun=250: start offset 20 is less than 400, so the
        ' end moves to 200+70=270; with equal offsets the start is moved instead.
        If oldestre0 < (xi1 - st2_Xca2(pcst)) Then
            newX = st2_Xca2(pcst) + (lun - oldlun)
            Return st3_imposta_x1_(pcst, newX)
        Else
            newX = st2_Xca1(pcst) - (lun - oldlun)
            Return st3_imposta_x0_(pcst, newX)
        End If

    End Function
    ''' <summary>
    ''' Appends a field at index st2_nrocam with fixed defaults 2, 0.8 and 15 written to both the
    ''' st2_ and st2_int_ sets.
    ''' </summary>
    Friend Sub st3_aggiungi_campo(x0 As Double, x1 As Double)
        st2_Xca1(st2_nrocam) = x0
        st2_Xca2(st2_nrocam) = x1
        st2_nrobrc(st2_nrocam) = 2
        st2_int_nrobrc(st2_nrocam) = 2
        st2_diamet(st2_nrocam) = 0.8
        st2_int_diamet(st2_nrocam) = 0.8
        st2_passo(st2_nrocam) = 15
        st2_int_passo(st2_nrocam) = 15
        st2_nrocam += 1
    End Sub
    Friend Sub st3_inserisci_campo(ind As Integer, x0 As Double, x1 As Double)
        'slittamento a salire
        Dim tc As Integer
        ' Copies from the top down so each entry is moved before its slot is overwritten, freeing
        ' index ind.
        For tc = st2_nrocam To ind + 1 Step -1
            st3_copia_campo(tc - 1, tc)
        Next

        st2_nrocam += 1
        st2_Xca1(ind) = x0
        st2_Xca2(ind) = x1
        st2_nrobrc(ind) = 2
        st2_int_nrobrc(ind) = 2
        st2_diamet(ind) = 0.8
        st2_int_diamet(ind) = 0.8
        st2_passo(ind) = 15
        st2_int_passo(ind) = 15
    End Sub
    ''' <summary>
    ''' The inserted field at pcst takes the first half with default values, while the original
    ''' field, moved to pcst+1, keeps its own settings and only has its start set to x.
    ''' </summary>
    Friend Sub st3_spezza_campo(pcst As Integer, x As Double)
        Dim a0 As Double = st2_Xca1(pcst), a1 As Double = x, b0 As Double = x, b1 As Double = st2_Xca2(pcst)
        st3_inserisci_campo(pcst, a0, a1)
        st2_Xca1(pcst + 1) = b0
        st2_Xca2(pcst + 1) = b1
    End Sub
    Friend Sub st3_elimina_campo(pcst As Integer)
        ' Each later field is shifted one slot down over the removed one before the count is
        ' reduced.
        For tcampo As Integer = pcst To st2_nrocam - 1
            st3_copia_campo(tcampo + 1, tcampo)
        Next

        st2_nrocam -= 1
    End Sub
    ''' <summary>
    ''' Removes fields pcst0..pcst1 inclusive by deleting index pcst0 repeatedly, since each
    ''' deletion shifts the next field into it; returns the number removed.
    ''' </summary>
    Friend Function st3_elimina_campi_(pcst0 As Integer, pcst1 As Integer) As Integer
        Dim ptot As Integer = 1 + pcst1 - pcst0
        For tc As Integer = 0 To ptot - 1
            st3_elimina_campo(pcst0)
        Next

        Return ptot
    End Function
    Friend Sub st3_svuota_campi()
        ' Only the count is reset; array contents stay until overwritten.
        st2_nrocam = 0
    End Sub
    Friend Sub st3_copia_campo(indori As Integer, inddes As Integer)
        st2_Xca1(inddes) = st2_Xca1(indori)
        st2_Xca2(inddes) = st2_Xca2(indori)
        st2_nrobrc(inddes) = st2_nrobrc(indori)
        st2_int_nrobrc(inddes) = st2_int_nrobrc(indori)
        st2_diamet(inddes) = st2_diamet(indori)
        st2_int_diamet(inddes) = st2_int_diamet(indori)
        st2_passo(inddes) = st2_passo(indori)
        st2_int_passo(inddes) = st2_int_passo(indori)
    End Sub

    ''' <summary>
    ''' Calcola il vero passo del campo
    ''' </summary>
    ''' <param name="pcst">Numero campo</param>
    ''' <param name="x0">Ascissa inizio campo, (uscita aggiustata)</param>
    ''' <param name="xi">Ascissa della prima staffa fittizia</param>
    ''' <param name="dxi">Passo delle staffe fittizie</param>
    ''' <param name="x1">Ascissa fine campo, (uscita aggiustata)</param>
    ''' <param name="ns">Numero delle staffe fittizie</param>
    Friend Sub st3_passo_campo(pcst As Integer, ByRef x0 As Double, ByRef x1 As Double, ByRef xi As Double, ByRef dxi As Double, ByRef ns As Integer)
        Dim xi0 As Double, xi1 As Double
        ' With no pitch or no length there are no notional stirrups and xi is just the field
        ' midpoint.
        If st2_passo(pcst) <= 0 OrElse st2_Xca2(pcst) - st2_Xca1(pcst) <= 0 Then
            ns = 0
            x0 = st2_Xca1(pcst)
            x1 = st2_Xca2(pcst)
            xi = 0.5 * (x0 + x1)
            dxi = 0

            Exit Sub
        End If

        ln3_estremi_x_intera_trave(xi0, xi1)

        ' Ends that touch the beam extremities are pulled 5 inside, the same offset
        ' ps3_disponi_staffe uses for its end stirrups.
        If st2_nrocam = 1 Then
            x0 = Math.Max(xi0 + 5, st2_Xca1(pcst))
            x1 = Math.Min(xi1 - 5, st2_Xca2(pcst))
            st3_passo_campo_isolato(x0, x1, st2_passo(pcst), xi, dxi, ns)
        Else
            If pcst = 0 Then
                'il campo è all'inizio della trave
                x0 = Math.Max(xi0 + 5, st2_Xca1(pcst))
                x1 = st2_Xca2(pcst)
                ' A first field with a gap before the next field is laid out as isolated; when it
                ' touches or overlaps the next one the initial layout is used.
                If st2_Xca2(pcst) < st2_Xca1(pcst + 1) Then
                    st3_passo_campo_isolato(x0, x1, st2_passo(pcst), xi, dxi, ns)
                Else
                    st3_passo_campo_iniziale(x0, x1, st2_passo(pcst), xi, dxi, ns)
                End If
            ElseIf pcst = st2_nrocam - 1 Then
                'il campo è alla fine della trave
                x0 = st2_Xca1(pcst)
                x1 = Math.Min(xi1 - 5, st2_Xca2(pcst))
                ' A last field separated from the previous one is isolated; otherwise the final
                ' layout counts back from its end.
                If st2_Xca1(pcst) > st2_Xca2(pcst - 1) Then
                    st3_passo_campo_isolato(x0, x1, st2_passo(pcst), xi, dxi, ns)
                Else
                    st3_passo_campo_finale(x0, x1, st2_passo(pcst), xi, dxi, ns)
                End If
            Else
                'il campo è all'interno della trave
                x0 = st2_Xca1(pcst)
                x1 = st2_Xca2(pcst)

                ' An inner field is isolated only with gaps on both sides; otherwise the
                ' intermediate layout is used.
                If st2_Xca2(pcst) < st2_Xca1(pcst + 1) AndAlso st2_Xca1(pcst) > st2_Xca2(pcst - 1) Then
                    st3_passo_campo_isolato(x0, x1, st2_passo(pcst), xi, dxi, ns)
                Else
                    st3_passo_campo_intermedio(x0, x1, st2_passo(pcst), xi, dxi, ns)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Isolated field: count floor(L/pas)+1, at least 2, with spacing evened out over the whole
    ''' length; L=100 and pas=15 give ns=7, dxi=16.67 and xi=x0+16.67.
    ''' </summary>
    Private Sub st3_passo_campo_isolato(x0 As Double, x1 As Double, pas As Double, ByRef xi As Double, ByRef dxi As Double, ByRef ns As Integer)
        If x1 - x0 <= 0.0 Then
            ns = 0
            xi = 0.5 * (x0 + x1)
            dxi = 0
            Exit Sub
        Else
            ns = CInt(Math.Floor((x1 - x0) / pas)) + 1
            ns = Math.Max(ns, 2)
            ' With only 2 stirrups they sit at the field ends, so dxi stays 0.
            If ns > 2 Then
                dxi = (x1 - x0) / (ns - 1)
                xi = x0 + dxi
            Else
                xi = x0
                dxi = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Initial field: exact pitch from x0, and x1 is pulled back onto the last whole pitch; L=100,
    ''' pas=15 gives ns=7 and x1=x0+90.
    ''' </summary>
    Private Sub st3_passo_campo_iniziale(x0 As Double, ByRef x1 As Double, pas As Double, ByRef xi As Double, ByRef dxi As Double, ByRef ns As Integer)
        If x1 - x0 <= 0.0 Then
            ns = 0
            xi = 0.5 * (x0 + x1)
            dxi = 0
            Exit Sub
        Else
            ns = CInt(Math.Floor((x1 - x0) / pas)) + 1
            ' An exact multiple drops one stirrup because the last one would fall on the shared
            ' boundary; L=90 gives ns=6 and x1=x0+75.
            If pas * (ns - 1) = x1 - x0 Then ns -= 1
            If ns > 1 Then
                x1 = x0 + pas * (ns - 1)
            Else
                x1 = x0
            End If
            If ns > 2 Then
                dxi = pas
                xi = x0 + dxi
            Else
                xi = x0
                dxi = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Intermediate field: exact pitch, with the leftover length split so the stirrups are centred
    ''' in the field.
    ''' </summary>
    Private Sub st3_passo_campo_intermedio(x0 As Double, ByRef x1 As Double, pas As Double, ByRef xi As Double, ByRef dxi As Double, ByRef ns As Integer)
        If x1 - x0 <= 0.0 Then
            ns = 0
            xi = 0.5 * (x0 + x1)
            dxi = 0
            Exit Sub
        Else
            ns = CInt(Math.Floor((x1 - x0) / pas)) + 1
            If pas * (ns - 1) = x1 - x0 Then ns = ns - 1
            ' Half of what the remainder lacks from a full pitch; L=100, pas=15: ns=7, remainder
            ' 10, diffg4=2.5, so xi=x0+12.5 and x1=x0+87.5.
            Dim diffg4 = 0.5 * (pas - (x1 - x0 - pas * (ns - 1)))
            If ns > 1 Then
                x1 = x0 + pas * (ns - 1) - diffg4
            Else
                x1 = x0
            End If
            If ns > 2 Then
                dxi = (pas)
                xi = (x0 + dxi) - diffg4
            Else
                xi = x0
                dxi = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Final field: exact pitch counted backward from x1; x1 is ByVal and not changed.
    ''' </summary>
    Private Sub st3_passo_campo_finale(x0 As Double, x1 As Double, pas As Double, ByRef xi As Double, ByRef dxi As Double, ByRef ns As Integer)
        If x1 - x0 <= 0.0 Then
            ns = 0
            xi = 0.5 * (x0 + x1)
            dxi = 0
            Exit Sub
        Else
            ns = CInt(Math.Floor((x1 - x0) / pas)) + 1
            ' A non-exact length adds one stirrup; L=100, pas=15 gives ns=8 and xi=x1-90=x0+10,
            ' while L=90 keeps ns=7 and xi=x0+15.
            If pas * (ns - 1) <> x1 - x0 Then ns += 1
            If ns > 2 Then

                dxi = (pas)
                xi = x1 - dxi * (ns - 2)
            Else
                xi = x1
                dxi = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Re-anchors the fields from their relative positions pp, working inward from both ends;
    ''' returns how many fields were deleted.
    ''' </summary>
    Friend Function st3_trasla_(pp() As PosRelativaTrave) As Integer
        'indice partenza e arrivo delle trasformazioni
        Dim itr As Integer = 0
        Dim jtr As Integer = st2_nrocam - 1

        Dim xtr0 As Double, xtr1 As Double
        ln3_estremi_x_intera_trave(xtr0, xtr1)

        ' x0..x1 is the window still free for the inner fields; it starts as the whole beam and
        ' narrows after each outer pair.
        Dim x0 As Double = xtr0, x1 As Double = xtr1

        Do While itr <= jtr
            ' When the window has closed, every remaining field from itr to jtr is deleted.
            If x0 >= x1 Then Return st3_elimina_campi_(itr, jtr)

            Dim delta1 As Double, delta2 As Double, delta3 As Double, delta4 As Double, delta5 As Double
            Dim t1 As Double, t2 As Double, t4 As Double, t5 As Double

            ' The single middle field gets its start re-anchored to the beam start and its end to
            ' the beam end, then is clamped to the window.
            If itr = jtr Then
                'x0   
                delta1 = st2_Xca1(itr) - xtr0  'offset inizio campo
                ' The offset subtraction leaves Xca1 = xtr0 + DistX0; with beam 0..400, DistX0=100
                ' and end DistX1=-120 the field becomes 100..280.
                st2_Xca1(itr) += pp(2 * itr).DistX0 - delta1
                'x1
                delta4 = st2_Xca2(itr) - xtr1  'offset fine campo
                st2_Xca2(itr) += pp(2 * itr + 1).DistX1 - delta4

                'entro intervallo trave
                st2_Xca1(itr) = Math.Max(st2_Xca1(itr), x0)
                st2_Xca2(itr) = Math.Min(st2_Xca2(itr), x1)
                'lunghezza<=0 campo scomparso
                If st2_Xca1(itr) >= st2_Xca2(itr) Then
                    st3_elimina_campo(itr)
                    Return 1
                Else
                    Return 0
                End If
            Else
                delta1 = st2_Xca1(itr) - xtr0  'offset inizio campo
                ' The leading field keeps both ends at their distance from the beam start, the
                ' trailing field both ends at their distance from the beam end.
                t1 = st2_Xca1(itr) + pp(2 * itr).DistX0 - delta1  'nuova coordinata x inizio campo
                delta4 = st2_Xca2(itr) - xtr0  'offset fine campo
                t4 = st2_Xca2(itr) + pp(2 * itr + 1).DistX0 - delta4 'nuova coordinata x fine campo
                delta2 = st2_Xca1(jtr) - xtr1  'offset inizio campo
                t2 = st2_Xca1(jtr) + pp(2 * jtr).DistX1 - delta2   'nuova coordinata x inizio campo
                delta5 = st2_Xca2(jtr) - xtr1  'offset fine campo
                t5 = st2_Xca2(jtr) + pp(2 * jtr + 1).DistX1 - delta5 'nuova coordinata x fine campo

                ' When the leading field would start at or after the trailing field's end, the
                ' fields would cross, so the whole remaining range is deleted.
                If t1 >= t5 Then Return st3_elimina_campi_(itr, jtr) 'campi incatenati
                ' Overlapping inner ends are both moved to their midpoint.
                If t4 > t2 Then
                    t4 = 0.5 * (t4 + t2)              'si uniscono
                    t2 = t4
                Else
                    If jtr = itr + 1 Then
                        'distorsioni uguali per campi adiacenti
                        delta3 = pp(2 * jtr).DistX0 - pp(2 * itr + 1).DistX0

                        t4 = 0.5 * (t4 + t2)
                        t4 = t4 - 0.5 * delta3

                        'cerniera
                        t2 = t4 + delta3
                    End If

                End If

                'reset coordinate
                st2_Xca1(itr) = t1
                st2_Xca2(itr) = t4
                st2_Xca1(jtr) = t2
                st2_Xca2(jtr) = t5

                ' Inner fields are then handled inside the range between these two new inner ends.
                x0 = t4
                x1 = t2
            End If
            itr += 1
            jtr -= 1
        Loop

        Return 0
    End Function

#End Region

#Region "staffe"

    ''' <summary>
    ''' Appends without checking x or order; ps3_disponi_staffe sorts the list afterwards.
    ''' </summary>
    Friend Sub ps3_aggiungi_staffa(x As Double, pcam As Integer)
        'la posizione va impostata in modo valido
        ps2_puncam(ps2_nrosta) = pcam 'puntatore a campo
        ps2_Xsta(ps2_nrosta) = x 'ascissa staffa
        ps2_nrosta += 1
    End Sub
    Friend Sub ps3_inserisci_staffa(ind As Integer, x As Double, pcam As Integer)
        'slittamento a salire
        Dim tc As Integer
        ' Shifted from the top down so no entry is overwritten before it is copied.
        For tc = ps2_nrosta To ind + 1 Step -1
            ps3_copia_staffa(tc - 1, tc)
        Next

        ps2_nrosta += 1
        ps2_puncam(ind) = pcam 'puntatore a campo
        ps2_Xsta(ind) = x 'ascissa staffa
    End Sub
    'inserisce nsta staffe a partire dall'indice ind
    Friend Sub ps3_inserisci_staffe(ind As Integer, nsta As Integer, x As Double, pcam As Integer)
        Dim c As Integer
        ' Moves the tail up by nsta from the top down, then fills the freed block with the same x
        ' and field; with nsta=0 nothing is moved or written.
        For c = ps2_nrosta + nsta - 1 To (ind + nsta) Step -1
            ps3_copia_staffa(c - nsta, c)
        Next
        ps2_nrosta = ps2_nrosta + nsta
        For c = ind To ind + nsta - 1
            ps2_puncam(c) = pcam 'puntatore a campo
            ps2_Xsta(c) = x 'ascissa staffa
        Next
    End Sub
    Friend Sub ps3_elimina_staffa(psta As Integer)
        ' Each later stirrup moves down one slot before the count is reduced.
        For tcam As Integer = psta To ps2_nrosta - 1
            ps3_copia_staffa(tcam + 1, tcam)
        Next

        ps2_nrosta -= 1
    End Sub
    Friend Sub ps3_svuota_staffe()
        ps2_nrosta = 0 'numero posizioni attive staffe
    End Sub
    Friend Sub ps3_copia_staffa(indori As Integer, inddes As Integer)
        ps2_puncam(inddes) = ps2_puncam(indori) 'puntatore al campo
        ps2_Xsta(inddes) = ps2_Xsta(indori) 'x posizione staffa
    End Sub
    Friend Sub ps3_scambia_staffa(ind1 As Integer, ind2 As Integer)
        Dim i As Integer = ps2_puncam(ind1)
        ps2_puncam(ind1) = ps2_puncam(ind2)
        ps2_puncam(ind2) = i

        Dim d As Double = ps2_Xsta(ind1)
        ps2_Xsta(ind1) = ps2_Xsta(ind2)
        ps2_Xsta(ind2) = d

    End Sub
    Friend Function ps3_numero_(pcmp As Integer) As Integer
        Dim tot As Integer = 0
        For tf As Integer = 0 To ps2_nrosta - 1
            If ps2_puncam(tf) = pcmp Then tot = tot + 1
        Next

        Return tot
    End Function
    ''' <summary>
    ''' Exchange sort by ascending x: after pass ti the smallest remaining x sits at ti; equal x
    ''' values are not swapped.
    ''' </summary>
    Friend Sub ps3_ordina_staffe_x()
        'Bubble Sort x 
        For ti = 0 To ps2_nrosta - 2
            For tj = ti + 1 To ps2_nrosta - 1
                If ps2_Xsta(ti) > ps2_Xsta(tj) Then
                    ps3_scambia_staffa(ti, tj)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds all stirrup positions: fixed anchor stirrups first, then evenly spaced fill-ins
    ''' between consecutive anchors at each field's pitch.
    ''' </summary>
    Friend Sub ps3_disponi_staffe()

        'suddivide le staffe per campi
        Dim nr As Integer, k As Integer, x As Double, p As Integer, interv As Double, passoinpo As Integer, dxst As Double


        ' Any existing positions are discarded.
        ps3_svuota_staffe()

        'inizio trave
        x = ln2_progr(0) + 5
        'cerco campo 
        p = st3_campo_da_x_(x)
        ' An anchor is added only where a field covers its abscissa, so the stirrup carries that
        ' field index.
        If p >= 0 Then ps3_aggiungi_staffa(x, p)
        'fine trave
        x = ln2_progr(ln2_ninter) - 5
        'cerco campo 
        p = st3_campo_da_x_(x)
        If p >= 0 Then ps3_aggiungi_staffa(x, p)

        'zone sezioni diverse
        Dim inter As Integer, tc As Integer
        For inter = 0 To ln2_ninter - 2
            ' Where the end section of one interval and the start section of the next are not
            ' compatible, stirrups go 5 before and 5 after the junction, each only if it stays
            ' inside its own interval.
            If Not se3_sezioni_compatibili_(ln2_punse2(inter), ln2_punse1(inter + 1)) Then
                'inizio zona sezione diversa
                x = ln2_progr(inter + 1) - 5
                If x > ln2_progr(inter) Then
                    p = st3_campo_da_x_(x)
                    If p >= 0 Then ps3_aggiungi_staffa(x, p)
                End If

                'fine zona sezione diversa
                x = ln2_progr(inter + 1) + 5
                If x < ln2_progr(inter + 2) Then
                    p = st3_campo_da_x_(x)
                    If p >= 0 Then ps3_aggiungi_staffa(x, p)
                End If
            End If
        Next

        'inizio fine campo
        For tcampo As Integer = 0 To st2_nrocam - 1
            If ps3_zona_staffa_(st2_Xca1(tcampo), 5) = True Then ps3_aggiungi_staffa(st2_Xca1(tcampo), tcampo)
            ' AndAlso binds tighter than OrElse: the end is anchored for the last field, or for an
            ' earlier one with a gap before the next field, since a contiguous next field already
            ' anchors that point.
            If tcampo = st2_nrocam - 1 OrElse tcampo < st2_nrocam - 1 AndAlso st2_Xca2(tcampo) < st2_Xca1(tcampo + 1) Then
                'non a ridosso
                If ps3_zona_staffa_(st2_Xca2(tcampo), 5) = True Then ps3_aggiungi_staffa(st2_Xca2(tcampo), tcampo)
            End If
        Next

        ' The fill loop below needs the anchors in ascending x.
        ps3_ordina_staffe_x()


        'inserimento staffe per campi
        nr = ps2_nrosta - 1
        tc = 0
        k = 0
        Do While tc < nr
            'verifico che la posizione sia regolare
            x = 0.5 * (ps2_Xsta(k) + ps2_Xsta(k + 1))
            ' Gaps whose midpoint fails the zone check or has no field are skipped.
            If Not ps3_zona_staffa_(x, 5) Then
                tc = tc + 1
                k = k + 1
                Continue Do
            End If
            'verifico presenza campo
            p = st3_campo_da_x_(x)
            If p < 0 Then      'errore
                tc = tc + 1
                k = k + 1
                Continue Do
            End If
            interv = ps2_Xsta(k + 1) - ps2_Xsta(k)
            ' A gap no wider than the pitch, or a field without pitch, gets no fill-ins.
            If st2_passo(p) <= 0 OrElse interv <= st2_passo(p) Then
                tc = tc + 1
                k = k + 1
                Continue Do
            End If
            dxst = (ps2_Xsta(k + 1) - ps2_Xsta(k)) / st2_passo(p)  'passo reale
            passoinpo = CInt(Math.Floor(dxst))
            ' Stirrups inserted: floor(gap/pitch), minus one when the remainder is at most 0.05
            ' pitch; gap 100, pitch 15 gives 6 at 14.29 spacing, gap 90 gives 5 at 15.
            If (dxst - passoinpo) <= 0.05 Then passoinpo = passoinpo - 1
            dxst = (interv) / (passoinpo + 1)
            ' Inserted with placeholder x 0, then placed by the loop at even steps from stirrup k.
            ps3_inserisci_staffe(k + 1, passoinpo, 0, p)
            For f As Integer = (k + 1) To k + passoinpo
                ps2_Xsta(f) = ps2_Xsta(k) + dxst * (f - k)
            Next

            tc = tc + 1
            ' k jumps past the inserted stirrups to the next original anchor.
            k = k + passoinpo + 1
        Loop
    End Sub

#End Region


End Class
