' Holds the longitudinal layout of a beam and its cables. The ln2_progr array holds ln2_ninter + 1
' x coordinates that bound ln2_ninter intervals, and each interval names a start section
' (ln2_punse1) and an end section (ln2_punse2) in the se2_ section arrays. Queries map an x to an
' interval, then to an interpolated section, its bounds or the alignment lines. The routines that
' delete, merge or swap sections also rewrite every punse1/punse2 reference so intervals keep
' pointing at the same geometry. Cable routines append z/y positions to the cv2_ arrays, counted
' by cv2_nrocav and capped at 200, and can translate them.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MideVan

Partial Friend Class DBTravPrec

#Region "StructPrec"


    'sezioni

    'longitudinale

    'cavi

    'stesas

    'coordinate

#End Region

#Region "Longitudinale"

    'restituisce gli estremi in Y
    Friend Function ln3_estremi_y_coordx_(ByVal x As Double, ByVal gcom As Boolean, ByRef y0 As Double, ByRef y1 As Double, Optional ByVal prodov As Integer = 0) As Boolean
        Dim psez As Integer

        'verifica se è in una sezione
        psez = se2_nro
        ' The section for x is computed into index se2_nro, one past the stored sections, and its
        ' bounds are read back from there. With gcom True the ymiA/ymaA pair is returned,
        ' otherwise ymiG/ymaG. prodov only matters when x falls on an inner interval boundary: 0
        ' picks the interval on the left, any other value the one on the right. On failure both
        ' outputs are zeroed so callers never keep stale values.
        If (Not ln3_sezione_da_x_(x, psez, prodov)) Then
            y0 = 0
            y1 = 0
            Return False
        End If

        If gcom Then
            y0 = se2_ymiA(psez)
            y1 = se2_ymaA(psez)
        Else
            y0 = se2_ymiG(psez)
            y1 = se2_ymaG(psez)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same lookup as the Y version but for the z bounds and without prodov, so an inner boundary x
    ''' resolves to the interval on its left.
    ''' </summary>
    Friend Function ln3_estremi_z_coordx_(ByVal x As Double, ByVal gcom As Boolean, ByRef z0 As Double, ByRef z1 As Double) As Boolean
        Dim psez As Integer

        'verifica se è in una sezione
        psez = se2_nro
        If (Not ln3_sezione_da_x_(x, psez)) Then
            z0 = 0
            z1 = 0
            Return False
        End If

        If gcom Then
            z0 = se2_zmiA(psez)
            z1 = se2_zmaA(psez)
        Else
            z0 = se2_zmiG(psez)
            z1 = se2_zmaG(psez)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Both pairs come from one interpolation at x, so z and y bounds describe the same computed
    ''' section; all four outputs are zeroed when x lies outside the intervals.
    ''' </summary>
    Friend Function ln3_estremi_zy_coordx_(ByVal x As Double, ByVal gcom As Boolean, ByRef z0 As Double, ByRef z1 As Double, ByRef y0 As Double, ByRef y1 As Double) As Boolean
        Dim psez As Integer

        'verifica se è in una sezione
        psez = se2_nro
        If (Not ln3_sezione_da_x_(x, psez)) Then
            y0 = 0
            y1 = 0
            z0 = 0
            z1 = 0
            Return False
        End If

        If gcom Then
            z0 = se2_zmiA(psez)
            z1 = se2_zmaA(psez)
            y0 = se2_ymiA(psez)
            y1 = se2_ymaA(psez)
        Else
            z0 = se2_zmiG(psez)
            z1 = se2_zmaG(psez)
            y0 = se2_ymiG(psez)
            y1 = se2_ymaG(psez)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only longitudinal distances are filled. DistX0 is negative before the beam start and DistX1
    ''' positive past the beam end; the transverse distances stay zero.
    ''' </summary>
    Friend Function ln3_posizione_(x As Double, gcom As Boolean) As PosRelativaTrave

        Dim pos As New PosRelativaTrave

        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        pos.DistX0 = x - x0
        pos.DistX1 = x - x1

        pos.DistY0 = 0
        pos.DistY1 = 0
        pos.DistZ0 = 0
        pos.DistZ1 = 0

        Return pos

    End Function

    ''' <summary>
    ''' Signs are kept, so DistY0 &gt; 0 together with DistY1 &lt; 0 means y lies strictly between
    ''' the bounds, and likewise for z.
    ''' </summary>
    Friend Function ln3_posizione_(x As Double, y As Double, z As Double, gcom As Boolean) As PosRelativaTrave

        Dim pos As New PosRelativaTrave

        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        pos.DistX0 = x - x0
        pos.DistX1 = x - x1

        Dim y0, y1 As Double
        ' When x is off the beam, the bounds at the nearer end are used instead. With ends 0 and
        ' 30 and x = -2, |DistX1| = 32 is not smaller than |DistX0| = 2, so the section at x0 is
        ' read; a tie also picks x0.
        If (Not ln3_estremi_y_coordx_(x, gcom, y0, y1)) Then
            If (Abs(pos.DistX1) < Abs(pos.DistX0)) Then
                Call ln3_estremi_y_coordx_(x1, gcom, y0, y1)
            Else
                Call ln3_estremi_y_coordx_(x0, gcom, y0, y1)
            End If
        End If
        pos.DistY0 = y - y0
        pos.DistY1 = y - y1

        Dim z0, z1 As Double
        ' Same nearer-end fallback for z, decided by the same comparison, so y and z bounds are
        ' taken at the same end.
        If (Not ln3_estremi_z_coordx_(x, gcom, z0, z1)) Then
            If (Abs(pos.DistX1) < Abs(pos.DistX0)) Then
                Call ln3_estremi_z_coordx_(x1, gcom, z0, z1)
            Else
                Call ln3_estremi_z_coordx_(x0, gcom, z0, z1)
            End If
        End If
        pos.DistZ0 = z - z0
        pos.DistZ1 = z - z1

        Return pos

    End Function

    ''' <summary>
    ''' Interpolates se2_ymaG linearly between the nearest Notevole or NotevoleSup progressives on
    ''' each side of x. The left point contributes the start section of the interval beginning there
    ''' and the right point the end section of the interval ending there, so both values describe
    ''' the stretch between them.
    ''' </summary>
    Friend Function ln3_ysup_allineamento_coordx_(ByVal x As Double, ByRef ysup As Double) As Boolean

        Dim pqn_sx As Integer = -1
        Dim pqn_dx As Integer = -1

        ysup = 0

        If (Not ln3_progr_notevoli_da_x_(x, TipoProgressiva.NotevoleSup, pqn_sx, pqn_dx)) Then Return False

        Dim ipro1 As Integer = ln3_sezione_da_progr_dx_(pqn_sx)
        ' No interval begins at the last progressive, so the end section of the interval ending
        ' there is used instead.
        If ipro1 < 0 AndAlso pqn_sx = ln2_ninter Then ipro1 = ln3_sezione_da_progr_sx_(pqn_sx)
        Dim ipro2 As Integer = ln3_sezione_da_progr_sx_(pqn_dx)
        ' No interval ends at progressive 0, so the start section of the first interval is used
        ' instead.
        If ipro2 < 0 AndAlso pqn_dx = 0 Then ipro2 = ln3_sezione_da_progr_dx_(pqn_dx)
        If ipro1 < 0 OrElse ipro2 < 0 Then Return False

        Dim xprog1 As Double = ln2_progr(pqn_sx)
        Dim xprog2 As Double = ln2_progr(pqn_dx)
        Dim yprog1 As Double = se2_ymaG(ipro1)
        Dim yprog2 As Double = se2_ymaG(ipro2)

        ' When x sits on a qualifying progressive both neighbours are that point and the larger of
        ' the two sections meeting there is kept. Otherwise, with points at 0 and 10 and ymaG 2
        ' and 3, x = 4 gives 2 + 4 * 1 / 10 = 2.4.
        If Abs(xprog2 - xprog1) < Double.Epsilon Then
            ysup = Max(yprog1, yprog2)
        Else
            ysup = yprog1 + (x - xprog1) * (yprog2 - yprog1) / (xprog2 - xprog1)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Mirror of the upper version: it uses Notevole or NotevoleInf progressives and se2_ymiG, and
    ''' on a shared point keeps the smaller of the two values so the lower line follows the lower
    ''' section.
    ''' </summary>
    Friend Function ln3_yinf_allineamento_coordx_(ByVal x As Double, ByRef yinf As Double) As Boolean

        Dim pqn_sx As Integer = -1
        Dim pqn_dx As Integer = -1

        yinf = 0

        If (Not ln3_progr_notevoli_da_x_(x, TipoProgressiva.NotevoleInf, pqn_sx, pqn_dx)) Then Return False

        Dim ipro1 As Integer = ln3_sezione_da_progr_dx_(pqn_sx)
        If ipro1 < 0 AndAlso pqn_sx = ln2_ninter Then ipro1 = ln3_sezione_da_progr_sx_(pqn_sx)
        Dim ipro2 As Integer = ln3_sezione_da_progr_sx_(pqn_dx)
        If ipro2 < 0 AndAlso pqn_dx = 0 Then ipro2 = ln3_sezione_da_progr_dx_(pqn_dx)
        If ipro1 < 0 OrElse ipro2 < 0 Then Return False

        Dim xprog1 As Double = ln2_progr(pqn_sx)
        Dim xprog2 As Double = ln2_progr(pqn_dx)
        Dim yprog1 As Double = se2_ymiG(ipro1)
        Dim yprog2 As Double = se2_ymiG(ipro2)

        If Abs(xprog2 - xprog1) < Double.Epsilon Then
            yinf = Min(yprog1, yprog2)
        Else
            yinf = yprog1 + (x - xprog1) * (yprog2 - yprog1) / (xprog2 - xprog1)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Keeps, among progressives whose type matches tpn, the nearest at or before x and the nearest
    ''' at or after x; on an exact hit both are the same index. Fails with no intervals, with x
    ''' outside the first and last progressive, or when either side has no match. The strict
    ''' comparison keeps the first index on equal distances.
    ''' </summary>
    Friend Function ln3_progr_notevoli_da_x_(ByVal x As Double, ByVal tpn As TipoProgressiva, ByRef pqn_sx As Integer, ByRef pqn_dx As Integer) As Boolean

        pqn_sx = -1
        pqn_dx = -1

        If ln2_ninter <= 0 Then Return False
        If x < ln2_progr(0) OrElse x > ln2_progr(ln2_ninter) Then Return False

        For ppr As Integer = 0 To ln2_ninter
            If ln3_progr_notevole_corrisponde_(ppr, tpn) Then
                If ln2_progr(ppr) <= x Then
                    If pqn_sx < 0 OrElse Abs(ln2_progr(ppr) - x) < Abs(ln2_progr(pqn_sx) - x) Then
                        pqn_sx = ppr
                    End If
                End If
                If ln2_progr(ppr) >= x Then
                    If pqn_dx < 0 OrElse Abs(ln2_progr(ppr) - x) < Abs(ln2_progr(pqn_dx) - x) Then
                        pqn_dx = ppr
                    End If
                End If
            End If
        Next

        If pqn_sx < 0 OrElse pqn_dx < 0 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' NotevoleSup and NotevoleInf act as filters that also accept plain Notevole points, while
    ''' Normale and Notevole need an exact match; any other tpn matches nothing.
    ''' </summary>
    Friend Function ln3_progr_notevole_corrisponde_(ByVal ppr As Integer, ByVal tpn As TipoProgressiva) As Boolean

        Select Case tpn
            Case TipoProgressiva.Normale, TipoProgressiva.Notevole
                If ln2_prognot(ppr) = tpn Then Return True
            Case TipoProgressiva.NotevoleSup
                If ln2_prognot(ppr) = TipoProgressiva.Notevole OrElse ln2_prognot(ppr) = TipoProgressiva.NotevoleSup Then Return True
            Case TipoProgressiva.NotevoleInf
                If ln2_prognot(ppr) = TipoProgressiva.Notevole OrElse ln2_prognot(ppr) = TipoProgressiva.NotevoleInf Then Return True
        End Select
        Return False

    End Function

    ''' <summary>
    ''' Interval pconc runs from ln2_progr(pconc) to ln2_progr(pconc + 1); neighbours share these
    ''' entries, so moving one end also moves the adjoining end of the adjacent interval.
    ''' </summary>
    Friend Sub ln3_imposta_x0(ByVal pconc As Integer, ByVal x0 As Double)
        ln2_progr(pconc) = x0
    End Sub

    Friend Sub ln3_imposta_x1(ByVal pconc As Integer, ByVal x1 As Double)
        ln2_progr(pconc + 1) = x1
    End Sub

    ''' <summary>
    ''' Shifts every later progressive by the same difference so all later intervals keep their
    ''' lengths. Example: progressives 0, 10, 20 and lun 12 for interval 0 give difLun 2 and 0, 12,
    ''' 22.
    ''' </summary>
    Friend Sub ln3_imposta_lun(pconc As Integer, lun As Double)
        Dim difLun As Double = lun - (ln2_progr(pconc + 1) - ln2_progr(pconc))
        For p As Integer = pconc + 1 To ln2_ninter
            ln2_progr(p) += difLun
        Next
    End Sub


    Friend Function ln3_lunghezza_() As Double
        Dim x0, x1 As Double
        ln3_estremi_x_intera_trave(x0, x1)
        Return x1 - x0
    End Function

    Friend Function ln3_estremi_x_lunghezza_intervallo_(pconc As Integer) As Double
        Dim x0, x1 As Double
        ln3_estremi_x_intervallo(pconc, x0, x1)
        Return x1 - x0
    End Function

    Friend Sub ln3_sezioni(ByVal pconc As Integer, ByRef psez0 As Integer, ByRef psez1 As Integer)
        psez0 = ln2_punse1(pconc)
        psez1 = ln2_punse2(pconc)
    End Sub

    ''' <summary>
    ''' A section counts as used only when some interval names it as start or end.
    ''' </summary>
    Friend Function ln3_sezione_utilizzata_(psez As Integer) As Boolean
        Dim sez0, sez1 As Integer
        For ppr As Integer = 0 To ln2_ninter - 1
            ln3_sezioni(ppr, sez0, sez1)
            If psez = sez0 OrElse psez = sez1 Then Return True
        Next
        Return False
    End Function

    Friend Function ln3_numero_sezioni_utilizzate_() As Integer
        Dim nsezutil As Integer = 0
        For psez As Integer = 0 To se2_nro - 1
            If ln3_sezione_utilizzata_(psez) Then nsezutil += 1
        Next
        Return nsezutil
    End Function

    ''' <summary>
    ''' References to the removed section fall back to 0, and higher references drop by one so they
    ''' stay on the same section once the later ones move down a place.
    ''' </summary>
    Friend Sub ln3_elimina_sezione(ByRef psez As Integer)

        Call se3_elimina_sezione(psez)
        For ppr As Integer = 0 To ln2_ninter - 1
            If ln2_punse1(ppr) = psez Then
                ln2_punse1(ppr) = 0
            ElseIf ln2_punse1(ppr) > psez Then
                ln2_punse1(ppr) -= 1
            End If
            If ln2_punse2(ppr) = psez Then
                ln2_punse2(ppr) = 0
            ElseIf ln2_punse2(ppr) > psez Then
                ln2_punse2(ppr) -= 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' psez is not advanced after a deletion because the next section now sits at the same index;
    ''' se2_nro is reread on each pass.
    ''' </summary>
    Friend Sub ln3_elimina_sezioni_inutilizzate()
        Dim psez As Integer = 0
        While psez < se2_nro
            If ln3_sezione_utilizzata_(psez) Then
                psez += 1
            Else
                Call se3_elimina_sezione(psez)
                For ppr As Integer = 0 To ln2_ninter - 1
                    If ln2_punse1(ppr) > psez Then
                        ln2_punse1(ppr) -= 1
                    End If
                    If ln2_punse2(ppr) > psez Then
                        ln2_punse2(ppr) -= 1
                    End If
                Next
            End If
        End While
    End Sub


    ''' <summary>
    ''' Compares each section with every later one at tolerance 0.0. Each later duplicate is removed
    ''' and its references redirected to the earlier index psez, which is lower and so is not
    ''' shifted. psez_uguale only advances on a mismatch, since after a deletion the next candidate
    ''' has moved into its index.
    ''' </summary>
    Friend Sub ln3_elimina_sezioni_duplicate()

        Dim psez As Integer = 0
        While psez < se2_nro
            Dim psez_uguale As Integer = psez + 1
            While psez_uguale < se2_nro
                If se3_uguale_sezione_(psez, psez_uguale, 0.0) Then
                    Call se3_elimina_sezione(psez_uguale)
                    For ppr As Integer = 0 To ln2_ninter - 1
                        If ln2_punse1(ppr) > psez_uguale Then
                            ln2_punse1(ppr) -= 1
                        ElseIf ln2_punse1(ppr) = psez_uguale Then
                            ln2_punse1(ppr) = psez
                        End If
                        If ln2_punse2(ppr) > psez_uguale Then
                            ln2_punse2(ppr) -= 1
                        ElseIf ln2_punse2(ppr) = psez_uguale Then
                            ln2_punse2(ppr) = psez
                        End If
                    Next
                Else
                    psez_uguale += 1
                End If
            End While
            psez += 1
        End While

    End Sub

    ''' <summary>
    ''' Index se2_nro, one past the stored sections, serves as the scratch slot for the three
    ''' copies. References are then swapped in every interval so each interval still sees the same
    ''' geometry; the ElseIf keeps the second test from undoing the first.
    ''' </summary>
    Friend Sub ln3_scambia_sezioni(ByVal psez0 As Integer, ByVal psez1 As Integer)

        Dim psezvoid As Integer = se2_nro

        Call se3_copia_sezione(psez0, psezvoid)
        Call se3_copia_sezione(psez1, psez0)
        Call se3_copia_sezione(psezvoid, psez1)

        For ppr As Integer = 0 To ln2_ninter - 1
            If ln2_punse1(ppr) = psez0 Then
                ln2_punse1(ppr) = psez1
            ElseIf ln2_punse1(ppr) = psez1 Then
                ln2_punse1(ppr) = psez0
            End If
            If ln2_punse2(ppr) = psez0 Then
                ln2_punse2(ppr) = psez1
            ElseIf ln2_punse2(ppr) = psez1 Then
                ln2_punse2(ppr) = psez0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renumbers sections by first appearance along the beam, visiting each interval's start and
    ''' then its end. For each position it gathers sections referenced further on that are lower
    ''' than the current index and unused at any earlier position, then swaps the lowest into place.
    ''' Example: a single interval using (2, 0) becomes (0, 2).
    ''' </summary>
    Friend Sub ln3_ordina_sezioni()

        For ppr As Integer = 0 To ln2_ninter - 1

            Dim iln_prec As Integer
            Dim psez_prec As Integer

            Dim psez As Integer = -1
            If (ln2_punse2(ppr) < ln2_punse1(ppr)) Then
                ' For ppr = 0 the search range ends at interval -1, which ln3_trova_sezione
                ' rejects, so every candidate counts as unused.
                If Not ln3_trova_sezione(ln2_punse2(ppr), 0, 0, ppr - 1, 1, iln_prec, psez_prec) Then
                    psez = ln2_punse2(ppr)
                End If
            End If
            For ppr1 As Integer = ppr + 1 To ln2_ninter - 1
                If (ln2_punse1(ppr1) < ln2_punse1(ppr)) Then
                    If Not ln3_trova_sezione(ln2_punse1(ppr1), 0, 0, ppr - 1, 1, iln_prec, psez_prec) Then
                        If psez = -1 OrElse ln2_punse1(ppr1) < psez Then
                            psez = ln2_punse1(ppr1)
                        End If
                    End If
                End If
                If (ln2_punse2(ppr1) < ln2_punse1(ppr)) Then
                    If Not ln3_trova_sezione(ln2_punse2(ppr1), 0, 0, ppr - 1, 1, iln_prec, psez_prec) Then
                        If psez = -1 OrElse ln2_punse2(ppr1) < psez Then
                            psez = ln2_punse2(ppr1)
                        End If
                    End If
                End If
            Next ppr1
            ' The swap rewrites references in all intervals, so later iterations already see the
            ' new numbering.
            If psez <> -1 Then ln3_scambia_sezioni(ln2_punse1(ppr), psez)

            ' For the end side, the earlier positions include this interval's own start, so a
            ' section already placed there is not pulled again.
            psez = -1
            For ppr1 As Integer = ppr + 1 To ln2_ninter - 1
                If (ln2_punse1(ppr1) < ln2_punse2(ppr)) Then
                    If Not ln3_trova_sezione(ln2_punse1(ppr1), 0, 0, ppr, 0, iln_prec, psez_prec) Then
                        If psez = -1 OrElse ln2_punse1(ppr1) < psez Then
                            psez = ln2_punse1(ppr1)
                        End If
                    End If
                End If
                If (ln2_punse2(ppr1) < ln2_punse2(ppr)) Then
                    If Not ln3_trova_sezione(ln2_punse2(ppr1), 0, 0, ppr, 0, iln_prec, psez_prec) Then
                        If psez = -1 OrElse ln2_punse2(ppr1) < psez Then
                            psez = ln2_punse2(ppr1)
                        End If
                    End If
                End If
            Next ppr1
            If psez <> -1 Then ln3_scambia_sezioni(ln2_punse2(ppr), psez)

        Next ppr

    End Sub

    ''' <summary>
    ''' Finds the first reference to psez from position (ilnini, sdini) to (ilnfin, sdfin)
    ''' inclusive, scanning intervals in order and, within each, the start side (sd 0, punse1)
    ''' before the end side (sd 1, punse2). On failure iln and sd stay -1, and an empty range such
    ''' as ilnfin &lt; ilnini returns False at once. Example: (0, 0) to (2, 0) checks punse1(0),
    ''' punse2(0), punse1(1), punse2(1) and punse1(2) but not punse2(2).
    ''' </summary>
    Friend Function ln3_trova_sezione(ByVal psez As Integer, ByVal ilnini As Integer, ByVal sdini As Integer, ByVal ilnfin As Integer, ByVal sdfin As Integer, ByRef iln As Integer, ByRef sd As Integer) As Boolean

        'inizializza risultato come "non trovato"
        iln = -1
        sd = -1

        'controllo congruenza campo
        If ilnini < 0 OrElse ilnfin > ln2_ninter - 1 Then Return False
        If ilnini > ilnfin Then Return False
        If ilnini = ilnfin AndAlso sdini > sdfin Then Return False

        If (sdini = 0 AndAlso ln2_punse1(ilnini) = psez) Then
            iln = ilnini
            sd = 0
            Return True
        End If

        'se pconc e psez coincidono esci
        If ilnini <> ilnfin OrElse sdfin <> 0 Then

            'se sezione fin è sez2 del concio esci
            If (ln2_punse2(ilnini) = psez) Then
                iln = ilnini
                sd = 1
                Return True
            End If

        End If

        ' Intervals strictly between the first and last are checked on both sides.
        For ppr As Integer = ilnini + 1 To ilnfin - 1
            If (ln2_punse1(ppr) = psez) Then
                iln = ppr
                sd = 0
                Return True
            ElseIf (ln2_punse2(ppr) = psez) Then
                iln = ppr
                sd = 1
                Return True
            End If
        Next ppr

        'se pconc e psez coincidono esci
        If ilnini <> ilnfin OrElse sdini <> 1 Then

            'se sezione fin è sez2 del concio esci
            If (ln2_punse1(ilnfin) = psez) Then
                iln = ilnfin
                sd = 0
                Return True
            End If

        End If

        'se sezione fin è sez2 del concio esci
        If sdfin = 1 AndAlso (ln2_punse2(ilnfin) = psez) Then
            ' The end side of the last interval is included only when sdfin is 1.
            iln = ilnfin
            sd = 1
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Moves the sections at both ends of each interval onto the lower and upper alignment lines
    ''' evaluated at the interval's ends, with 0.01 tolerance. A section that an earlier position
    ''' also uses is first copied to a new index, and only this end is pointed at the copy, so
    ''' earlier intervals keep their geometry.
    ''' </summary>
    Friend Sub ln3_allinea_sezioni()

        'longitudinale
        For ipro As Integer = 0 To ln2_ninter - 1

            Dim psez1, psez2, psez1o, psez2o As Integer
            Call ln3_sezioni(ipro, psez1, psez2)
            Dim x1, x2 As Double
            Call ln3_estremi_x_intervallo(ipro, x1, x2)

            Dim yinf As Double

            If ln3_yinf_allineamento_coordx_(x1, yinf) AndAlso Not se3_allineata_y_inf_(psez1, yinf, 0.01) Then
                If ln3_trova_sezione(psez1, 0, 0, ipro - 1, 1, psez1o, psez2o) Then
                    ' Once se2_nro reaches 15 and a copy is needed, the whole pass returns,
                    ' leaving this and later intervals unaligned.
                    If se2_nro >= 15 Then Return
                    Call se3_aggiungi_sezione(se2_tipo(psez1), True)
                    ' The new section is appended at se2_nro - 1 with the same type and filled
                    ' from the shared one before only this interval's start reference moves to it.
                    Call se3_copia_sezione(psez1, se2_nro - 1)
                    psez1 = se2_nro - 1
                    ln2_punse1(ipro) = psez1
                End If
                Call se3_allinea_y_inf(psez1, yinf)
                Call se3_sezione_limiti(psez1, "", "", 0)
            End If

            Dim ysup As Double
            If ln3_ysup_allineamento_coordx_(x1, ysup) AndAlso Not se3_allineata_y_sup_(psez1, ysup, 0.01) Then
                If ln3_trova_sezione(psez1, 0, 0, ipro - 1, 1, psez1o, psez2o) Then
                    If se2_nro >= 15 Then Return
                    Call se3_aggiungi_sezione(se2_tipo(psez1), True)
                    Call se3_copia_sezione(psez1, se2_nro - 1)
                    psez1 = se2_nro - 1
                    ln2_punse1(ipro) = psez1
                End If
                Call se3_allinea_y_sup(psez1, ysup)
                Call se3_sezione_limiti(psez1, "", "", 0)
            End If

            If ln3_yinf_allineamento_coordx_(x2, yinf) AndAlso Not se3_allineata_y_inf_(psez2, yinf, 0.01) Then
                ' For the end section the search also covers this interval's start side, so a
                ' section used as both start and end of one interval is split as well.
                If ln3_trova_sezione(psez2, 0, 0, ipro, 0, psez1o, psez2o) Then
                    If se2_nro >= 15 Then Return
                    Call se3_aggiungi_sezione(se2_tipo(psez2), True)
                    Call se3_copia_sezione(psez2, se2_nro - 1)
                    psez2 = se2_nro - 1
                    ln2_punse2(ipro) = psez2
                End If
                Call se3_allinea_y_inf(psez2, yinf)
                Call se3_sezione_limiti(psez2, "", "", 0)
            End If

            If ln3_ysup_allineamento_coordx_(x2, ysup) AndAlso Not se3_allineata_y_sup_(psez2, ysup, 0.01) Then
                If ln3_trova_sezione(psez2, 0, 0, ipro, 0, psez1o, psez2o) Then
                    If se2_nro >= 15 Then Return
                    Call se3_aggiungi_sezione(se2_tipo(psez2), True)
                    Call se3_copia_sezione(psez2, se2_nro - 1)
                    psez2 = se2_nro - 1
                    ln2_punse2(ipro) = psez2
                End If
                Call se3_allinea_y_sup(psez2, ysup)
                Call se3_sezione_limiti(psez2, "", "", 0)
            End If

        Next ipro

    End Sub

    ' Restituisce la zona trave (senza sbalzi) dove e' posizionato il carico
    ' in funzione della sua coor.X di inizio e il verso di provenienza nello step
    Public Function ln3_zonatrave_da_x_(coorX As Double, prodov As Integer, pstep As Integer) As Integer

        ' Zones are the spans between consecutive support positions for the step, tried from 0 to
        ' 4; the first that holds coorX is returned, and 0 when none does. On a boundary, prodov 1
        ' selects the zone starting there and prodov 0 the one ending there: with supports at 10
        ' and 20 and coorX = 10, prodov 1 gives the 10 to 20 zone.
        For indPag As Integer = 0 To 4

            ' Escludo la zona disponibile se ha rigidezza nulla per tutti i gradi di vincolo
            ' e se la categoria e' 1 (lato sx)
            If (g_db.ap2_apptip(g_db.sp2_PAppSX(pstep)) <> TipoAppoggio.Ralla And indPag = 1) Or (g_db.ap2_apptip(g_db.sp2_PAppDX(pstep)) <> TipoAppoggio.Ralla And indPag = 3) Then Continue For

            Dim xppsx As Double = g_db.sp3_xappoggio_(indPag, pstep)
            Dim xppdx As Double = g_db.sp3_xappoggio_(indPag + 1, pstep)

            ' Escludo le zone a lunghezza zero che interessano uno sbalzo
            If Abs(xppsx - xppdx) < NULLO_generico Then Continue For

            ' Escludo le zone vincolate che non contengono la corsa del veicolo
            If (Abs(coorX - g_db.sp3_xappoggio_(indPag, pstep)) < NULLO_generico And prodov = 1) OrElse (Abs(coorX - g_db.sp3_xappoggio_(indPag + 1, pstep)) < NULLO_generico And prodov = 0) Then
                Return indPag
            ElseIf coorX > g_db.sp3_xappoggio_(indPag, pstep) And coorX < g_db.sp3_xappoggio_(indPag + 1, pstep) Then
                Return indPag
            Else
                Continue For
            End If

        Next

        Return 0

    End Function

    ''' <summary>
    ''' An x within NULLO_generico of a progressive is resolved first: the first and last
    ''' progressives map to the first and last interval, and an inner one maps left when prodov is
    ''' 0, otherwise right. Example with progressives 0, 10, 20, 30: x = 10 gives 0 or 1 by prodov,
    ''' x = 15 gives 1, x = 35 gives -1.
    ''' </summary>
    Friend Function ln3_intervallo_da_x_(ByVal x As Double, Optional ByVal prodov As Integer = 0) As Integer

        'verifica se x coincide con un'interruzione longitudinale
        For ppr As Integer = 0 To ln2_ninter
            If Abs(x - ln2_progr(ppr)) < NULLO_generico Then
                If ppr = 0 Then
                    Return 0
                ElseIf ppr = ln2_ninter Then
                    Return ln2_ninter - 1
                ElseIf prodov = 0 Then
                    'provenienza da sx
                    Return ppr - 1
                Else
                    'provenienza da dx
                    Return ppr
                End If
            End If
        Next

        'verifica se è prima del primo punto notevole
        If x < ln2_progr(0) Then
            Return -1
        End If

        'verifica se è in un intervallo longitudinale
        For ppr As Integer = 0 To ln2_ninter - 1
            ' x is known to be at or after the first progressive here, so the first end at or
            ' beyond it marks the containing interval.
            If x <= ln2_progr(ppr + 1) Then
                Return ppr
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' psez is passed through as the target index for se3_calcola_sezione_intermedia_, together
    ''' with the interval's two end sections and their x coordinates; its result is returned as it
    ''' comes.
    ''' </summary>
    Friend Function ln3_sezione_da_x_(ByVal x As Double, ByVal psez As Integer, Optional ByVal prodov As Integer = 0) As Boolean

        Dim iinter As Integer = ln3_intervallo_da_x_(x, prodov)
        If iinter < 0 Then Return False

        'sezioni dell'intervallo e coordinate progressivo di inizio e fine dell'interruzione
        Dim psez1, psez2 As Integer
        Dim xprog1, xprog2 As Double
        Call ln3_estremi_x_intervallo(iinter, xprog1, xprog2)
        Call ln3_sezioni(iinter, psez1, psez2)

        Return se3_calcola_sezione_intermedia_(psez, x, psez1, xprog1, psez2, xprog2)

    End Function

    ''' <summary>
    ''' Returns the end section of the interval ending at progressive ppro, or -1 at progressive 0
    ''' and below.
    ''' </summary>
    Friend Function ln3_sezione_da_progr_sx_(ByVal ppro As Integer) As Integer
        If ppro <= 0 Then Return -1
        Return ln2_punse2(ppro - 1)
    End Function

    ''' <summary>
    ''' Returns the start section of the interval beginning at progressive ppro, or -1 at the last
    ''' progressive and beyond.
    ''' </summary>
    Friend Function ln3_sezione_da_progr_dx_(ByVal ppro As Integer) As Integer
        If ppro >= ln2_ninter Then Return -1
        Return ln2_punse1(ppro)
    End Function

#End Region

#Region "Cavi"

    'cv3_
    Friend Function cv3_nome_cavo_(pcav As Integer) As String
        ' Names are 1-based, so index 0 is shown as Cavo 1.
        Return String.Format("Cavo {0}", pcav + 1)
    End Function

    Friend Sub cv3_aggiungi_cavo(ByVal z As Double, ByVal y As Double)
        cv3_aggiungi_cavo(z, y, 0, 0)
    End Sub

    ''' <summary>
    ''' Writes at index cv2_nrocav, marks the cable active with 1 and advances the count; the 200
    ''' limit is checked by the segment, rectangle and DXF callers.
    ''' </summary>
    Friend Sub cv3_aggiungi_cavo(ByVal z As Double, ByVal y As Double, ByVal ptcav As Integer, ByVal pgua As Integer)
        cv2_Zcav(cv2_nrocav) = z
        cv2_Ycav(cv2_nrocav) = y
        cv2_puntip(cv2_nrocav) = ptcav
        cv2_pungua(cv2_nrocav) = pgua
        cv2_attivo(cv2_nrocav) = 1
        cv2_nrocav += 1
    End Sub

    Friend Function cv3_aggiungi_cavi_segmento_(ByVal n As Integer, ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double) As Integer
        Return cv3_aggiungi_cavi_segmento_(n, z0, y0, z1, y1, 0, 0)
    End Function

    ''' <summary>
    ''' Spreads cables evenly from (z0, y0) to (z1, y1), ends included, and returns how many were
    ''' placed. Example: n = 3 from z 0 to 10 gives 0, 5, 10; a single cable sits at the start
    ''' point.
    ''' </summary>
    Friend Function cv3_aggiungi_cavi_segmento_(ByVal n As Integer, ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal ptcav As Integer, ByVal pgua As Integer) As Integer
        ' n is clipped to the free capacity first, so a clipped run still spans both ends with
        ' wider spacing.
        Dim ncavi As Integer = Min(n, 200 - cv2_nrocav)
        If ncavi <= 0 Then Return 0
        For icav As Integer = 0 To ncavi - 1
            Dim Z As Double = z0 + If(ncavi > 1, icav * (z1 - z0) / (ncavi - 1), 0.0)
            Dim Y As Double = y0 + If(ncavi > 1, icav * (y1 - y0) / (ncavi - 1), 0.0)
            Call cv3_aggiungi_cavo(Z, Y, ptcav, pgua)
        Next
        Return ncavi
    End Function

    Friend Function cv3_aggiungi_cavi_rettangolo_(ByVal nz As Integer, ByVal ny As Integer, ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double) As Integer
        Return cv3_aggiungi_cavi_rettangolo_(nz, ny, z0, y0, z1, y1, 0, 0)
    End Function

    ''' <summary>
    ''' Builds ny rows at evenly spaced y, each a horizontal segment of nz cables from z0 to z1.
    ''' Example: nz 2, ny 3, y from 0 to 4 gives rows at 0, 2 and 4 and six cables.
    ''' </summary>
    Friend Function cv3_aggiungi_cavi_rettangolo_(ByVal nz As Integer, ByVal ny As Integer, ByVal z0 As Double, ByVal y0 As Double, ByVal z1 As Double, ByVal y1 As Double, ByVal ptcav As Integer, ByVal pgua As Integer) As Integer

        If nz <= 0 OrElse ny <= 0 Then Return 0

        Dim ncavi As Integer = 0
        For iy As Integer = 0 To ny - 1
            Dim z0_seg As Double = z0
            Dim z1_seg As Double = z1
            Dim y0_seg As Double = y0 + If(ny > 1, iy * (y1 - y0) / (ny - 1), 0.0)
            Dim y1_seg As Double = y0_seg
            Dim ncavi_segmento As Integer = cv3_aggiungi_cavi_segmento_(nz, z0_seg, y0_seg, z1_seg, y1_seg, ptcav, pgua)
            ncavi += ncavi_segmento
            ' A short row means the 200 limit was reached, so later rows are skipped.
            If ncavi_segmento <> nz Then Exit For
        Next
        Return ncavi

    End Function

    ''' <summary>
    ''' Adds cables from three DXF sources, each optional: marked midpoints of crossing segments,
    ''' circle centres and points, all rounded to two decimals. Returns the number added, also when
    ''' the limit stops it early.
    ''' </summary>
    Friend Function cv3_aggiungi_cavi_dxf_(ByVal dxfl As DXFLettoreGeometria, ByVal iins As Boolean, ByVal icer As Boolean, ByVal ipun As Boolean, ByVal ptcav As Integer, ByVal pgua As Integer) As Integer

        If Not iins AndAlso Not icer AndAlso Not ipun Then Return 0

        Dim ncav0 As Integer = cv2_nrocav

        'inserimento cavi all'intersezione dei segmenti con i piani che li contengono
        If iins AndAlso cv2_nrocav < 200 AndAlso dxfl.Segmenti2D.Count > 0 Then
            For ise As Integer = 0 To dxfl.Segmenti2D.Count - 1

                Dim pz1 As New G2dPunto(Math.Round(dxfl.Segmenti2D(ise).p0.x, 2), Math.Round(dxfl.Segmenti2D(ise).p0.y, 2))
                Dim pz2 As New G2dPunto(Math.Round(dxfl.Segmenti2D(ise).p1.x, 2), Math.Round(dxfl.Segmenti2D(ise).p1.y, 2))

                ' Only horizontal or vertical segments take part; one whose x and y extents both
                ' exceed NULLO_DA_DXF is skipped.
                If Math.Abs(pz1.x - pz2.x) > NULLO_DA_DXF AndAlso Math.Abs(pz1.y - pz2.y) > NULLO_DA_DXF Then Continue For

                For ise1 As Integer = ise + 1 To dxfl.Segmenti2D.Count - 1
                    If cv2_nrocav >= 200 Then Return cv2_nrocav - ncav0

                    Dim py1 As New G2dPunto(Math.Round(dxfl.Segmenti2D(ise1).p0.x, 2), Math.Round(dxfl.Segmenti2D(ise1).p0.y, 2))
                    Dim py2 As New G2dPunto(Math.Round(dxfl.Segmenti2D(ise1).p1.x, 2), Math.Round(dxfl.Segmenti2D(ise1).p1.y, 2))
                    If Math.Abs(py1.x - py2.x) > NULLO_DA_DXF AndAlso Math.Abs(py1.y - py2.y) > NULLO_DA_DXF Then Continue For

                    Dim pinters1 As G2dPunto
                    Dim pinters2 As G2dPunto
                    Dim irisInters As Integer = G2d.IntersecaSegmenti(pz1, pz2, py1, py2, pinters1, pinters2)
                    If irisInters = 1 Then
                        Dim lunz As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pz1, pz2))
                        Dim dz As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pz1, pinters1))
                        Dim luny As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(py1, py2))
                        Dim dy As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(py1, pinters1))
                        ' A cable is placed only where the crossing lies within 1% of each
                        ' segment's length from its midpoint. Example: (0,0)-(10,0) and
                        ' (5,-2)-(5,2) meet at (5,0), with dz 5 and dy 2, both halves, so a cable
                        ' is added; a crossing at (3,0) is 2 from the midpoint, over the 0.1
                        ' allowance.
                        If Math.Abs(0.5 * lunz - dz) <= lunz * 0.01 AndAlso Math.Abs(0.5 * luny - dy) <= luny * 0.01 Then
                            Call cv3_aggiungi_cavo(pinters1.x, pinters1.y, ptcav, pgua)
                        End If
                    End If

                Next
            Next
        End If

        'inserimento dei centri dei cerchi
        If icer AndAlso cv2_nrocav < 200 AndAlso dxfl.Cerchi2D.Count > 0 Then
            For icerchio As Integer = 0 To dxfl.Cerchi2D.Count - 1
                If cv2_nrocav >= 200 Then Return cv2_nrocav - ncav0
                Dim pmm As New G2dPunto(Math.Round(dxfl.Cerchi2D(icerchio).Centro.x, 2), Math.Round(dxfl.Cerchi2D(icerchio).Centro.y, 2))
                Call cv3_aggiungi_cavo(pmm.x, pmm.y, ptcav, pgua)
            Next
        End If

        'inserimento punti
        If ipun AndAlso cv2_nrocav < 200 AndAlso dxfl.Punti2D.Count > 0 Then
            For ipunto As Integer = 0 To dxfl.Punti2D.Count - 1
                If cv2_nrocav >= 200 Then Return cv2_nrocav - ncav0
                Dim pmm As New G2dPunto(Math.Round(dxfl.Punti2D(ipunto).x, 2), Math.Round(dxfl.Punti2D(ipunto).y, 2))
                Call cv3_aggiungi_cavo(pmm.x, pmm.y, ptcav, pgua)
            Next
        End If

        Return cv2_nrocav - ncav0

    End Function

    ''' <summary>
    ''' Moves every stored cable by the same offset.
    ''' </summary>
    Friend Sub cv3_trasla_cavi(ByVal dz As Double, ByVal dy As Double)
        For p As Integer = 0 To cv2_nrocav - 1
            cv2_Zcav(p) += dz
            cv2_Ycav(p) += dy
        Next
    End Sub

    ''' <summary>
    ''' Only the listed indices move; an index repeated in ind is shifted once per occurrence.
    ''' </summary>
    Friend Sub cv3_trasla_cavi_indici(ByVal ind() As Integer, ByVal dz As Double, ByVal dy As Double)
        For p As Integer = 0 To ind.Length - 1
            cv2_Zcav(ind(p)) += dz
            cv2_Ycav(ind(p)) += dy
        Next
    End Sub

#End Region

End Class
