''' <summary>
''' Solves plane frames by the stiffness method. Each member has two end nodes with three components
''' apiece, one rotation and two translations, and fem_minc ties these to numbered global unknowns.
''' fem_risolvo_sistema_str must run first: it computes member lengths and angles, member stiffness
''' and rotation matrices, assembles fem_H with any springs, and replaces fem_H in place by its LU
''' factors, with the pivot order in fem_riga. fem_risolvo_sistema_car then builds fixed-end actions
''' and the load vector, solves with those factors, and fills end displacements, end actions and
''' per-member deflection polynomials. The other methods read those results at a distance from a
''' member's first node to give axial force, moment, shear, or deflected and displaced points, or
''' they sum node reactions; fem_risolvo_sistema_car leaves fem_H untouched, so it can be rerun for
''' new loads, but changed geometry, sections, fem_minc or springs need fem_risolvo_sistema_str
''' again.
''' </summary>
Public Class fem2d

	Dim TITOLOLOC As String = "FEM 2D"
	''' <summary>
	''' Threshold below which a member's x projection counts as zero when its angle is computed.
	''' </summary>
	Const NULLOLOC_generico As Double = 1.0E-06

	''' <summary>
	''' Capacities copied from the constructor arguments in order, from MaxNodi to MaxIncSuUnNodo;
	''' each is an inclusive upper bound, so every array gets one more slot than the value.
	''' </summary>
	Public FEM001, FEM002, FEM003, FEM004, FEM005, FEM006 As Integer

    Public fem_nnod As Integer = 0
	''' <summary>
	''' These sizes are evaluated while the FEM fields are still zero; the constructor's ReDim
	''' replaces every array with its real size. Column 0 holds x and column 1 holds y.
	''' </summary>
	Public fem_nod(,) As Double = New Double(FEM001, 1) {}
	Public fem_InfoNod(FEM001) As String

	Public fem_nast As Integer = 0
	''' <summary>
	''' Column 0 is the first node and column 1 the second; the first-to-second direction sets the
	''' member angle and the origin of every abscissa used by the query methods.
	''' </summary>
	Public fem_ast(,) As Integer = New Integer(FEM002, 1) {}
	Public fem_InfoAst(FEM002) As String

	Public fem_ninc As Integer = 0
	Public fem_InfoInc(FEM003) As String
	''' <summary>
	''' Columns 1 to 6 give the unknown number of each end component: 1 and 4 carry the 4EJ/L terms
	''' (end rotations), 2,3 and 5,6 the translations; 0 marks a restrained component, which
	''' assembly skips and which later reads fem_X(0) = 0.
	''' </summary>
	Public fem_minc(,) As Integer = New Integer(FEM002, 6) {}

	''' <summary>
	''' Transverse (qort) and axial (qpar) load intensities at the first (1) and second (2) end,
	''' varying linearly between them.
	''' </summary>
	Public fem_qort1(FEM002), fem_qpar1(FEM002), fem_qort2(FEM002), fem_qpar2(FEM002) As Double
	Public fem_lamimp(FEM002), fem_muimp(FEM002) As Double

	Public fem_J(FEM002), fem_A(FEM002), fem_E(FEM002) As Double
	''' <summary>
	''' Applied load on each unknown, indexed like fem_X.
	''' </summary>
	Public fem_ft(FEM003) As Double

	Public fem_cvi_nro As Integer = 0
	''' <summary>
	''' Each settlement value acts through the spring whose index fem_cvi_mol holds, scaled by that
	''' spring's stiffness.
	''' </summary>
	Public fem_cvi_val(FEM004) As Double
	Public fem_cvi_mol(FEM004) As Integer

	Public fem_mol_nro As Integer = 0
	''' <summary>
	''' Spring stiffness fem_mol_val is added on the diagonal of unknown fem_mol_inc, and
	''' fem_mol_imp is the displacement imposed through it.
	''' </summary>
	Public fem_mol_val(FEM005) As Double
	Public fem_mol_inc(FEM005) As Integer
	Public fem_mol_imp(FEM005) As Double

	''' <summary>
	''' Imposed member end displacements in fem_minc order; they are removed through fem_kk1 from
	''' the fixed-end actions and shape the cubic fem_ka.
	''' </summary>
	Public fem_vi(FEM002, 6) As Double
	Public fem_last(FEM002), fem_ana(FEM002) As Double

	''' <summary>
	''' S0 holds fixed-end actions on member axes, R0 the same turned into the fem_kk1 frame, V the
	''' solved end displacements, rt the end actions in that frame, ST the end actions back on
	''' member axes.
	''' </summary>
	Public fem_S0(FEM002, 6), fem_R0(FEM002, 6), fem_V(FEM002, 6), fem_rt(FEM002, 6), fem_ST(FEM002, 6) As Double
	''' <summary>
	''' fem_kk1 already contains the member rotation in its translation terms; fem_W0 and its
	''' transpose fem_WT hold only the nonzero rotation entries, the rest staying zero from ReDim.
	''' </summary>
	Public fem_kk1(FEM002, 6, 6), fem_W0(FEM002, 6, 6), fem_WT(FEM002, 6, 6) As Double

	''' <summary>
	''' Filled with fem_W0 times the end displacements fem_V, so it holds displacements on member
	''' axes.
	''' </summary>
	Public fem_FRR(FEM002, 6) As Double

	''' <summary>
	''' fem_X(0) stays zero so restrained components read a zero displacement.
	''' </summary>
	Public fem_X(FEM003), fem_F0(FEM003) As Double
	Public fem_riga(FEM003) As Integer
	''' <summary>
	''' fem_H holds the assembled matrix only until fem_risolvo_sistema_str overwrites it with its
	''' LU factors.
	''' </summary>
	Public fem_BB(FEM003), fem_H(FEM003, FEM003) As Double

	''' <summary>
	''' Coefficients of the deflection along each member: a quintic from end displacements and loads
	''' in fem_ca, a cubic from imposed displacements and curvature in fem_ka.
	''' </summary>
	Public fem_ca(FEM002, 5), fem_ka(FEM002, 3) As Double

	Public Sub New(
		Optional MaxNodi As Integer = 101,
		Optional MaxAste As Integer = 101,
		Optional MaxIncognite As Integer = 301,
		Optional MaxCedimenti As Integer = 51,
		Optional MaxMolle As Integer = 51,
		Optional MaxIncSuUnNodo As Integer = 20)

		' Loops start members and unknowns at 1, so the usable count equals each argument; fem_H
		' grows quadratically, e.g. 301 unknowns give a 302 by 302 matrix of 91,204 doubles.
		FEM001 = MaxNodi
		FEM002 = MaxAste
		FEM003 = MaxIncognite
		FEM004 = MaxCedimenti
		FEM005 = MaxMolle
		FEM006 = MaxIncSuUnNodo

		ReDim fem_nod(FEM001, 1), fem_InfoNod(FEM001)
		ReDim fem_InfoInc(FEM003)
		ReDim fem_ast(FEM002, 1), fem_InfoAst(FEM002)
		ReDim fem_minc(FEM002, 6)
		ReDim fem_qort1(FEM002), fem_qpar1(FEM002), fem_qort2(FEM002), fem_qpar2(FEM002)
		ReDim fem_lamimp(FEM002), fem_muimp(FEM002)
		ReDim fem_J(FEM002), fem_A(FEM002), fem_E(FEM002)
		ReDim fem_ft(FEM003)
		ReDim fem_cvi_val(FEM004)
		ReDim fem_cvi_mol(FEM004)
		ReDim fem_mol_val(FEM005)
		ReDim fem_mol_inc(FEM005)
		ReDim fem_mol_imp(FEM005)
		ReDim fem_vi(FEM002, 6)
		ReDim fem_last(FEM002), fem_ana(FEM002)
		ReDim fem_S0(FEM002, 6), fem_R0(FEM002, 6), fem_V(FEM002, 6), fem_rt(FEM002, 6), fem_ST(FEM002, 6)
		ReDim fem_kk1(FEM002, 6, 6), fem_W0(FEM002, 6, 6), fem_WT(FEM002, 6, 6)
		ReDim fem_FRR(FEM002, 6)
		ReDim fem_X(FEM003), fem_F0(FEM003), fem_riga(FEM003), fem_BB(FEM003)
		ReDim fem_H(FEM003, FEM003)
		ReDim fem_ca(FEM002, 5), fem_ka(FEM002, 3)
	End Sub

	''' <summary>
	''' Axial force at distance proastfem: the first end's axial action minus the integral of the
	''' linear axial load from 0 to proastfem; for qpar1 = qpar2 = 2 at 3, the integral is (4 + 0) *
	''' 3 / 2 = 6.
	''' </summary>
	Public Function fem_nor_(punastfem As Integer, proastfem As Double) As Double
		fem_nor_ = -fem_ST(punastfem, 3) - (2 * fem_qpar1(punastfem) + (fem_qpar2(punastfem) - fem_qpar1(punastfem)) / fem_last(punastfem) * proastfem) * proastfem / 2
	End Function

	''' <summary>
	''' Evaluates both polynomials at proastfem and adds them; Math.Pow(0, 0) is 1, so at 0 the
	''' result is fem_ca(.,0) + fem_ka(.,0), which cancel their imposed-displacement terms to leave
	''' -fem_FRR(.,2).
	''' </summary>
	Public Function fem_deform_(punastfem As Integer, proastfem As Double) As Double
		fem_deform_ = 0
		For i = 0 To 5
			fem_deform_ = fem_deform_ + fem_ca(punastfem, i) * Math.Pow(proastfem, i)
		Next
		For i = 0 To 3
			fem_deform_ = fem_deform_ + fem_ka(punastfem, i) * Math.Pow(proastfem, i)
		Next
	End Function

	''' <summary>
	''' Absolute deflected position: the first node's coordinates plus the vector
	''' fem_VettDaPrimoNodo returns.
	''' </summary>
	Public Sub fem_deftot(punastfem As Integer, proastfem As Double, scala As Double,
							ByRef xdef As Double, ByRef ydef As Double)
		Dim vs(2) As Double
		fem_VettDaPrimoNodo(punastfem, proastfem, scala, vs)
		xdef = fem_nod(fem_ast(punastfem, 0), 0) + vs(0)
		ydef = fem_nod(fem_ast(punastfem, 0), 1) + vs(1)
	End Sub

	''' <summary>
	''' Builds, scaled by scala, the vector from the first node's undeformed position to the
	''' deformed point at proastfem: the first end's translation, plus a share of the displaced
	''' chord, plus the bending bulge measured off that chord.
	''' </summary>
	Public Sub fem_VettDaPrimoNodo(punastfem As Integer, proastfem As Double, scala As Double, vnod() As Double)
		Dim x1(2) As Double, x2(2) As Double, vs(2) As Double
		Dim vortosg(2) As Double
		Dim fit, SN, mod1 As Double

		' End translations use components 3 and 2 as x and y, and 6 and 5 at the second end,
		' matching the frame of fem_kk1.
		v2d.op_vett_piani_cond.vettore_da_segmento(0.0, 0.0, scala * fem_V(punastfem, 3), scala * fem_V(punastfem, 2), x1)
		v2d.op_vett_piani_cond.vettore_da_segmento(0.0, 0.0, scala * fem_V(punastfem, 6), scala * fem_V(punastfem, 5), x2)
		' Chord between the two displaced ends.
		v2d.op_vett_piani_cond.vettore_da_segmento(
						fem_nod(fem_ast(punastfem, 0), 0) + x1(0),
						fem_nod(fem_ast(punastfem, 0), 1) + x1(1),
						fem_nod(fem_ast(punastfem, 1), 0) + x2(0),
						fem_nod(fem_ast(punastfem, 1), 1) + x2(1),
						vs)
		v2d.op_vett_piani_cond.vettoreortogonale(vs, vortosg)

		' Chord resized to proastfem / length of its own length, so the point sits at the same
		' fraction along the displaced chord.
		v2d.op_vett_piani_cond.fissa_lunghezza_vettore(vs, proastfem / fem_last(punastfem) * v2d.op_vett_piani_cond.modulo_vettore_(vs), 0)

		SN = fem_deform_(punastfem, 0)
		fit = fem_deform_(punastfem, fem_last(punastfem))

		' Deflection minus its straight-line interpolation between the ends, zero at both ends;
		' with length 4, end values 0.01 and 0.03 and 0.05 at 2, the bulge is 0.05 - 0.02 = 0.03.
		mod1 = fem_deform_(punastfem, proastfem) - (SN + proastfem * (fit - SN) / fem_last(punastfem))

		v2d.op_vett_piani_cond.fissa_lunghezza_vettore(vortosg, -scala * mod1, 0)
		v2d.op_vett_piani_cond.somma_vettori(x1, vs, vnod)
		v2d.op_vett_piani_cond.somma_vettori(vnod, vortosg, vnod)
    End Sub

    ''' <summary>
    ''' Displacement of the point at proastfem: the deformed-point vector minus the undeformed
    ''' vector of length proastfem along the member.
    ''' </summary>
    Public Sub fem_spostam(punastfem As Integer, proastfem As Double, scala As Double,
							ByRef sxdef As Double, ByRef sydef As Double)
        Dim vnod(2), transla(2) As Double
        v2d.op_vett_piani_cond.vettore_da_segmento(fem_nod(fem_ast(punastfem, 0), 0), fem_nod(fem_ast(punastfem, 0), 1), fem_nod(fem_ast(punastfem, 1), 0), fem_nod(fem_ast(punastfem, 1), 1), transla)
        v2d.op_vett_piani_cond.fissa_lunghezza_vettore(transla, proastfem, 0)
        v2d.op_vett_piani_cond.invertiversovettore(transla)
        fem_VettDaPrimoNodo(punastfem, proastfem, scala, vnod)
        v2d.op_vett_piani_cond.somma_vettori(vnod, transla, vnod)
        sxdef = vnod(0)
        sydef = vnod(1)
    End Sub

    ''' <summary>
    ''' Undeformed point at distance proastfem from the first node along the member.
    ''' </summary>
    Public Sub fem_progre(punastfem As Integer, proastfem As Double, ByRef xpro As Double, ByRef ypro As Double)
        Dim vs(2) As Double
        v2d.op_vett_piani_cond.vettore_da_segmento(fem_nod(fem_ast(punastfem, 0), 0), fem_nod(fem_ast(punastfem, 0), 1), fem_nod(fem_ast(punastfem, 1), 0), fem_nod(fem_ast(punastfem, 1), 1), vs)
        v2d.op_vett_piani_cond.fissa_lunghezza_vettore(vs, proastfem, 0)
        xpro = fem_nod(fem_ast(punastfem, 0), 0) + vs(0)
        ypro = fem_nod(fem_ast(punastfem, 0), 1) + vs(1)
    End Sub

    ''' <summary>
    ''' Moment as -EJ times the second derivative of the fem_ca quintic alone: 2ca2 + 6ca3 x + 12ca4
    ''' x² + 20ca5 x³.
    ''' </summary>
    Public Function fem_mom_(punastfem As Integer, proastfem As Double) As Double
        fem_mom_ = -(2 * fem_ca(punastfem, 2) + 6 * fem_ca(punastfem, 3) * proastfem + 12 * fem_ca(punastfem, 4) * proastfem ^ 2 + 20 * fem_ca(punastfem, 5) * proastfem ^ 3) * fem_E(punastfem) * fem_J(punastfem)
    End Function

    ''' <summary>
    ''' Sums into rv1(1..3) the end actions fem_rt of every member touching nodo, which must be
    ''' called after fem_risolvo_sistema_car; rv1 needs index 3.
    ''' </summary>
    Public Sub fem_reazioni(rv1() As Double, nodo As Integer, Optional carichinodali As Integer = 0)
        Dim kpinc(FEM003) As Byte
        Dim inco As Integer
        For i = 1 To 3
            rv1(i) = 0
        Next
        ' With carichinodali = 1 the applied load on each unknown is taken off once, even when
        ' several members share that unknown at this node.
        If carichinodali = 1 Then
            For i = 1 To fem_ninc
                kpinc(i) = 0
            Next
        End If
        For ast = 1 To fem_nast
            Dim dnod As Integer
            ' The first end is tested first, so a member with both ends on nodo counts only its
            ' first end.
            If fem_ast(ast, 0) = nodo Then
                dnod = 0
            Else
                If fem_ast(ast, 1) = nodo Then
                    dnod = 1
                Else
                    dnod = -1
                End If
            End If
            If dnod > -1 Then
                For i = 1 To 3
                    ' dnod 0 picks components 1..3 and dnod 1 picks 4..6.
                    inco = i + 3 * dnod
                    rv1(i) = rv1(i) + fem_rt(ast, inco)
                    If carichinodali = 1 Then
                        If fem_minc(ast, inco) > 0 Then
                            If kpinc(fem_minc(ast, inco)) = 0 Then
                                rv1(i) = rv1(i) - fem_ft(fem_minc(ast, inco))
                                kpinc(fem_minc(ast, inco)) = 1
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Leaves fem_last, fem_ana, fem_kk1, fem_W0, fem_WT and the factored fem_H with fem_riga, all
    ''' of which fem_risolvo_sistema_car and the query methods need.
    ''' </summary>
    Public Sub fem_risolvo_sistema_str(ByRef ritorno As Integer)
        Dim u, v, i, k As Integer

        ritorno = 1

        ' Assembly below accumulates, so the used block must start at zero.
        For i = 1 To fem_ninc
            For k = 1 To fem_ninc
                fem_H(i, k) = 0
            Next
        Next

        ' fem_minc uses 0 for restrained components, and fem_risolvo_sistema_car reads
        ' fem_X(fem_minc(...)), so slot 0 must hold zero.
        fem_X(0) = 0

        For ast = 1 To fem_nast
            Dim nod1, nod2 As Integer
            nod1 = fem_ast(ast, 0)
            nod2 = fem_ast(ast, 1)
            Dim xi, yi, xj, yj As Double
            xi = fem_nod(nod1, 0)
            yi = fem_nod(nod1, 1)
            xj = fem_nod(nod2, 0)
            yj = fem_nod(nod2, 1)
            Dim xj_xi, yj_yi As Double
            xj_xi = xj - xi
            yj_yi = yj - yi
            fem_last(ast) = Math.Pow(xj_xi ^ 2 + yj_yi ^ 2, 0.5)
            ' Atan2 gives the direction from the first node to the second, within (−π, π]. When x
            ' changes by less than 1e-6, x is taken as zero and the sign of the rise gives ±π/2.
            If Math.Abs(xj_xi) < NULLOLOC_generico Then
                fem_ana(ast) = Math.Atan2(yj_yi, 0.0)

            Else
                fem_ana(ast) = Math.Atan2(yj_yi, xj_xi)

            End If
        Next

        For ast = 1 To fem_nast
            Dim cosal, sinal, ksz, kss As Double
            cosal = Math.Cos(fem_ana(ast))
            sinal = Math.Sin(fem_ana(ast))
            ' For a horizontal member (cos 1, sin 0) with L = 2, EJ = 8, EA = 100, the diagonal
            ' below is 16, 12, 50, so component 2 then carries bending translation and 3 axial.
            ksz = fem_E(ast) * fem_J(ast)
            kss = fem_E(ast) * fem_A(ast)

            ' matrice di rigidezza fem_kk1   '

            fem_kk1(ast, 1, 1) = 4 * ksz / fem_last(ast)
            fem_kk1(ast, 1, 2) = -6 * ksz / fem_last(ast) / fem_last(ast) * cosal
            fem_kk1(ast, 1, 3) = 6 * ksz / fem_last(ast) / fem_last(ast) * sinal
            fem_kk1(ast, 1, 4) = 2 * ksz / fem_last(ast)
            fem_kk1(ast, 1, 5) = 6 * ksz / fem_last(ast) / fem_last(ast) * cosal
            fem_kk1(ast, 1, 6) = -6 * ksz / fem_last(ast) / fem_last(ast) * sinal

            ' Lower triangle copies the upper one, keeping the matrix symmetric.
            fem_kk1(ast, 2, 1) = fem_kk1(ast, 1, 2)
            fem_kk1(ast, 2, 2) = 12 * ksz * cosal * cosal / fem_last(ast) / fem_last(ast) / fem_last(ast) + kss * sinal * sinal / fem_last(ast)
            fem_kk1(ast, 2, 3) = (-12 * ksz / fem_last(ast) / fem_last(ast) / fem_last(ast) + kss / fem_last(ast)) * sinal * cosal
            fem_kk1(ast, 2, 4) = -6 * ksz * cosal / fem_last(ast) / fem_last(ast)
            fem_kk1(ast, 2, 5) = -12 * ksz * cosal * cosal / fem_last(ast) / fem_last(ast) / fem_last(ast) - kss * sinal * sinal / fem_last(ast)
            fem_kk1(ast, 2, 6) = (12 * ksz / fem_last(ast) / fem_last(ast) / fem_last(ast) - kss / fem_last(ast)) * sinal * cosal

            fem_kk1(ast, 3, 1) = fem_kk1(ast, 1, 3)
            fem_kk1(ast, 3, 2) = fem_kk1(ast, 2, 3)
            fem_kk1(ast, 3, 3) = 12 * ksz * sinal * sinal / fem_last(ast) / fem_last(ast) / fem_last(ast) + kss * cosal * cosal / fem_last(ast)
            fem_kk1(ast, 3, 4) = 6 * ksz * sinal / fem_last(ast) / fem_last(ast)
            fem_kk1(ast, 3, 5) = (12 * ksz / fem_last(ast) / fem_last(ast) / fem_last(ast) - kss / fem_last(ast)) * sinal * cosal
            fem_kk1(ast, 3, 6) = -12 * ksz * sinal * sinal / fem_last(ast) / fem_last(ast) / fem_last(ast) - kss * cosal * cosal / fem_last(ast)

            fem_kk1(ast, 4, 1) = fem_kk1(ast, 1, 4)
            fem_kk1(ast, 4, 2) = fem_kk1(ast, 2, 4)
            fem_kk1(ast, 4, 3) = fem_kk1(ast, 3, 4)
            fem_kk1(ast, 4, 4) = 4 * ksz / fem_last(ast)
            fem_kk1(ast, 4, 5) = 6 * ksz * cosal / fem_last(ast) / fem_last(ast)
            fem_kk1(ast, 4, 6) = -6 * ksz * sinal / fem_last(ast) / fem_last(ast)

            fem_kk1(ast, 5, 1) = fem_kk1(ast, 1, 5)
            fem_kk1(ast, 5, 2) = fem_kk1(ast, 2, 5)
            fem_kk1(ast, 5, 3) = fem_kk1(ast, 3, 5)
            fem_kk1(ast, 5, 4) = fem_kk1(ast, 4, 5)
            fem_kk1(ast, 5, 5) = 12 * ksz * cosal * cosal / fem_last(ast) / fem_last(ast) / fem_last(ast) + kss * sinal * sinal / fem_last(ast)
            fem_kk1(ast, 5, 6) = (-12 * ksz / fem_last(ast) / fem_last(ast) / fem_last(ast) + kss / fem_last(ast)) * sinal * cosal

            fem_kk1(ast, 6, 1) = fem_kk1(ast, 1, 6)
            fem_kk1(ast, 6, 2) = fem_kk1(ast, 2, 6)
            fem_kk1(ast, 6, 3) = fem_kk1(ast, 3, 6)
            fem_kk1(ast, 6, 4) = fem_kk1(ast, 4, 6)
            fem_kk1(ast, 6, 5) = fem_kk1(ast, 5, 6)
            fem_kk1(ast, 6, 6) = 12 * ksz / fem_last(ast) / fem_last(ast) / fem_last(ast) * sinal * sinal + kss / fem_last(ast) * cosal * cosal

            ' matrice di trasformazione fem_W0   '

            fem_W0(ast, 1, 1) = 1
            ' Rotation on the translation pairs 2,3 and 5,6; rotations 1 and 4 pass through
            ' unchanged.
            fem_W0(ast, 2, 2) = cosal
            fem_W0(ast, 2, 3) = -sinal
            fem_W0(ast, 3, 2) = sinal
            fem_W0(ast, 3, 3) = cosal
            fem_W0(ast, 4, 4) = 1
            fem_W0(ast, 5, 5) = cosal
            fem_W0(ast, 5, 6) = -sinal
            fem_W0(ast, 6, 5) = sinal
            fem_W0(ast, 6, 6) = cosal

            ' matrice trasposta di trasformazione  fem_WT  '

            fem_WT(ast, 1, 1) = 1
            ' Transpose of fem_W0, used to turn member-axis fixed-end actions into the fem_kk1
            ' frame.
            fem_WT(ast, 2, 2) = cosal
            fem_WT(ast, 2, 3) = sinal
            fem_WT(ast, 3, 2) = -sinal
            fem_WT(ast, 3, 3) = cosal
            fem_WT(ast, 4, 4) = 1
            fem_WT(ast, 5, 5) = cosal
            fem_WT(ast, 5, 6) = sinal
            fem_WT(ast, 6, 5) = -sinal
            fem_WT(ast, 6, 6) = cosal
        Next

        ' creazione della matrice di rigidezza del sistema  fem_H   '

        For ast = 1 To fem_nast
            ' Member terms on a shared unknown add up; rows and columns with fem_minc 0 are
            ' dropped.
            For i = 1 To 6
                u = fem_minc(ast, i)
                If u <> 0 Then
                    For k = 1 To 6
                        v = fem_minc(ast, k)
                        If v <> 0 Then
                            fem_H(u, v) = fem_H(u, v) + fem_kk1(ast, i, k)
                        End If
                    Next
                End If
            Next
        Next

        ' Each spring adds its stiffness to the diagonal of its unknown.
        For kp = 1 To fem_mol_nro
            fem_H(fem_mol_inc(kp), fem_mol_inc(kp)) = fem_H(fem_mol_inc(kp), fem_mol_inc(kp)) + fem_mol_val(kp)
        Next

        ' fattorizzazione della matrice del sistema risolvente ( fem_H , fem_riga )  '

        matrSis.MatrSistemi.fattorizzazioneLu(fem_H, fem_H, fem_riga, fem_ninc, ritorno, 1)

        ' The value of ritorno comes from the factorization call and is left for the caller.
        If ritorno = 0 Then

            Exit Sub

        Else

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Shear as -EJ times the third derivative of the fem_ca quintic: 6ca3 + 24ca4 x + 60ca5 x².
    ''' </summary>
    Public Function fem_tag_(punastfem As Integer, proastfem As Double) As Double
        fem_tag_ = -(6 * fem_ca(punastfem, 3) + 24 * fem_ca(punastfem, 4) * proastfem + 60 * fem_ca(punastfem, 5) * proastfem ^ 2) * fem_E(punastfem) * fem_J(punastfem)
    End Function

    ''' <summary>
    ''' Uses the factors and member matrices from fem_risolvo_sistema_str; if the solve returns
    ''' ritorno = 0, none of the result arrays are updated.
    ''' </summary>
    Public Sub fem_risolvo_sistema_car(ByRef ritorno As Integer)

        ' risoluzione del sistema con il metodo della rigidezza   '

        ritorno = 1

        ' calcolo delle azioni di incastro perfetto   '

        Dim i, k, j As Integer

        ' Calcolo dei termini noti '

        For i = 1 To fem_ninc
            ' Slot 0 is not cleared here; it relies on the zero set by fem_risolvo_sistema_str.
            fem_X(i) = 0
        Next


        For ast = 1 To fem_nast
            ' These are fixed-end actions for transverse load varying linearly from qort1 to
            ' qort2, axial load from qpar1 to qpar2, imposed curvature muimp and imposed strain
            ' lamimp. The axial load goes to the ends as for a bar fixed at both. For a uniform 10 on
            ' L = 6, the end moments are −30 and +30 and both shears are 30.
            fem_S0(ast, 1) = -(3 * fem_qort1(ast) + 2 * fem_qort2(ast)) * fem_last(ast) ^ 2 / 60 - fem_E(ast) * fem_J(ast) * fem_muimp(ast)
            fem_S0(ast, 2) = (7 * fem_qort1(ast) + 3 * fem_qort2(ast)) * fem_last(ast) / 20
            ' Axial ends share the load as a bar fixed at both ends: uniform qpar 3 on L = 6 gives
            ' -9 at each end, and imposed strain adds EA*lamimp with opposite signs.
            fem_S0(ast, 3) = -(2 * fem_qpar1(ast) + fem_qpar2(ast)) * fem_last(ast) / 6 + fem_E(ast) * fem_A(ast) * fem_lamimp(ast)
            fem_S0(ast, 4) = (2 * fem_qort1(ast) + 3 * fem_qort2(ast)) * fem_last(ast) ^ 2 / 60 + fem_E(ast) * fem_J(ast) * fem_muimp(ast)
            fem_S0(ast, 5) = (3 * fem_qort1(ast) + 7 * fem_qort2(ast)) * fem_last(ast) / 20
            fem_S0(ast, 6) = -(fem_qpar1(ast) + 2 * fem_qpar2(ast)) * fem_last(ast) / 6 - fem_E(ast) * fem_A(ast) * fem_lamimp(ast)
        Next

        ' azioni di incastro perfetto sistema locale  fem_R0  '

        For ast = 1 To fem_nast

            ' trasformazione azioni di incastro perfetto da sistema globale a sistema locale   '

            fem_R0(ast, 1) = fem_WT(ast, 1, 1) * fem_S0(ast, 1)
            ' fem_WT applied block by block, skipping its zero entries.
            fem_R0(ast, 2) = fem_WT(ast, 2, 2) * fem_S0(ast, 2) + fem_WT(ast, 2, 3) * fem_S0(ast, 3)
            fem_R0(ast, 3) = fem_WT(ast, 3, 2) * fem_S0(ast, 2) + fem_WT(ast, 3, 3) * fem_S0(ast, 3)

            fem_R0(ast, 4) = fem_WT(ast, 4, 4) * fem_S0(ast, 4)
            fem_R0(ast, 5) = fem_WT(ast, 5, 5) * fem_S0(ast, 5) + fem_WT(ast, 5, 6) * fem_S0(ast, 6)
            fem_R0(ast, 6) = fem_WT(ast, 6, 5) * fem_S0(ast, 5) + fem_WT(ast, 6, 6) * fem_S0(ast, 6)
        Next

        ' trasformata delle componenti dei vincoli imposti ( fem_R0 )  '

        ' R0 = WT * R00 = WT * ( S0 - K * vi ) '

        For ast = 1 To fem_nast
            ' Imposed end displacements fem_vi, taken in the fem_kk1 frame, act like a prior
            ' displacement whose restoring forces join the fixed-end actions.
            For i = 1 To 6
                For k = 1 To 6
                    fem_R0(ast, i) = fem_R0(ast, i) - fem_kk1(ast, i, k) * fem_vi(ast, k)
                Next
            Next
        Next

        ' azione di incastro perfetto delle componenti del sistema globale  ( fem_F0 )  '

        For inc = 1 To fem_ninc
            ' Each unknown collects every member component numbered to it; restrained components
            ' (0) never match.
            fem_F0(inc) = 0
            For ast = 1 To fem_nast
                For i = 1 To 6
                    If fem_minc(ast, i) = inc Then fem_F0(inc) = fem_F0(inc) + fem_R0(ast, i)
                Next
            Next
        Next

        ' inserimento nelle F0 delle eventuali molle   '

        For kp = 1 To fem_mol_nro
            ' A spring's imposed value moves k*imp to the load side: k = 1000, imp = 0.01 lowers
            ' F0 by 10, so fem_BB rises by 10.
            fem_F0(fem_mol_inc(kp)) = fem_F0(fem_mol_inc(kp)) - fem_mol_val(kp) * fem_mol_imp(kp)
        Next

        ' inserimento nelle F0 dei cedimenti vincolari imposti   '

        For kp = 1 To fem_cvi_nro
            ' A settlement reuses its spring's unknown and stiffness, acting as a further imposed
            ' value added to fem_mol_imp.
            fem_F0(fem_mol_inc(fem_cvi_mol(kp))) = fem_F0(fem_mol_inc(fem_cvi_mol(kp))) - fem_cvi_val(kp) * fem_mol_val(fem_cvi_mol(kp))
        Next

        ' vettore primo membro del sistema risolvente  fem_BB   '



        For i = 1 To fem_ninc
            ' Right-hand side of fem_H * fem_X = fem_BB.
            fem_BB(i) = fem_ft(i) - fem_F0(i)
        Next

        ' risoluzione del sistema risolvente   '

        matrSis.MatrSistemi.fattorizzLuSoluzione(fem_H, fem_riga, fem_BB, fem_X, fem_ninc, ritorno, 1)

        If ritorno = 0 Then

            Exit Sub

        Else

            ' inserimento nella matrice globale fem_V degli spostamenti di ogni asta '


            For ast = 1 To fem_nast
                For j = 1 To 6
                    ' Restrained components read fem_X(0) = 0.
                    fem_V(ast, j) = fem_X(fem_minc(ast, j))
                Next
            Next

            ' calcolo delle componenti delle forze agenti sui nodi in coordinate locali    '

            ' fem_rt = fem_kk1 * fem_V + fem_R0                                             '


            For ast = 1 To fem_nast
                ' End actions = fem_kk1 times solved end displacements plus the fixed-end actions,
                ' all in the fem_kk1 frame.
                For i = 1 To 6
                    fem_rt(ast, i) = 0
                    For k = 1 To 6
                        fem_rt(ast, i) = fem_rt(ast, i) + fem_kk1(ast, i, k) * fem_V(ast, k)
                    Next
                    fem_rt(ast, i) = fem_R0(ast, i) + fem_rt(ast, i)
                Next
            Next

            ' calcolo delle sollecitazioni 'fem_ST' ' in coordinate locali

            For ast = 1 To fem_nast
                ' Turned back onto member axes; fem_nor_, fem_mom_ and fem_tag_ read columns 3, 1
                ' and 2 of the first end.
                For i = 1 To 6
                    fem_ST(ast, i) = 0
                    For k = 1 To 6
                        fem_ST(ast, i) = fem_ST(ast, i) + fem_W0(ast, i, k) * fem_rt(ast, k)
                    Next
                Next
            Next

            ' impostazione forze nodali  'fem_FRR'  in coordinate globali

            For ast = 1 To fem_nast
                ' End displacements turned onto member axes: 1 is the first-end rotation, 2 the
                ' transverse translation.
                For inc = 1 To 6
                    fem_FRR(ast, inc) = 0
                    For i = 1 To 6
                        fem_FRR(ast, inc) = fem_FRR(ast, inc) + fem_W0(ast, inc, i) * fem_V(ast, i)
                    Next
                Next
            Next




            For ast = 1 To fem_nast

                ' calcolo dei coefficienti polinomiali '


                fem_ca(ast, 0) = -fem_FRR(ast, 2) + fem_vi(ast, 2)
                ' fem_ca is the Taylor series of deflection from the first end: slope, then
                ' curvature -M/(2EJ), shear term, and loads satisfying EJ v'''' = qort1 + (qort2 -
                ' qort1) x / L.
                fem_ca(ast, 1) = fem_FRR(ast, 1) - fem_vi(ast, 1)
                fem_ca(ast, 2) = -fem_ST(ast, 1) / 2 / fem_E(ast) / fem_J(ast)
                fem_ca(ast, 3) = -fem_ST(ast, 2) / 6 / fem_E(ast) / fem_J(ast)
                fem_ca(ast, 4) = fem_qort1(ast) / 24 / fem_E(ast) / fem_J(ast)
                fem_ca(ast, 5) = (fem_qort2(ast) - fem_qort1(ast)) / 120 / fem_last(ast) / fem_E(ast) / fem_J(ast)
                Dim theta, steta As Double
                ' Imposed curvature muimp turns into an end rotation and end translation added to
                ' the second-end imposed values.
                theta = fem_vi(ast, 4) - fem_muimp(ast) * fem_last(ast)
                steta = fem_vi(ast, 5) + fem_muimp(ast) * fem_last(ast) ^ 2 / 2
                ' fem_ka is the cubic with value -fem_vi(2) and slope fem_vi(1) at 0, and value
                ' -steta and slope theta at L; substituting x = L into the four coefficients gives
                ' exactly these.
                fem_ka(ast, 0) = -fem_vi(ast, 2)
                fem_ka(ast, 1) = fem_vi(ast, 1)
                fem_ka(ast, 2) = 3 * (-steta + fem_vi(ast, 2)) / fem_last(ast) ^ 2 - (2 * fem_vi(ast, 1) + theta) / fem_last(ast)
                fem_ka(ast, 3) = 2 * (-fem_vi(ast, 2) + steta) / fem_last(ast) ^ 3 + (fem_vi(ast, 1) + theta) / fem_last(ast) ^ 2

            Next

        End If

    End Sub

End Class
