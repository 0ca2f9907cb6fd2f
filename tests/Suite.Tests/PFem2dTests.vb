Imports System.IO
Imports Xunit
Imports p_fem2d
Imports p_fem2d.utl

''' <summary>
''' Each test builds a small plane frame through Utili, solves it with fem_risolvo_sistema_str and
''' then fem_risolvo_sistema_car, and checks member forces, displacements and reactions against
''' closed-form beam results. Each solve is expected to return 1 in ritorno.
''' </summary>
Public Class PFem2dTests

    ''' <summary>
    ''' These properties are shared by every member. With them, the 600 span under 0.1 sags
    ''' 5*0.1*600^4/(384*E*J) = 0.005625.
    ''' </summary>
    Private Const E As Double = 300000, J As Double = 100000, A As Double = 1500

    ''' <summary>A 600 cm beam on a hinge (left) and a roller (right), unknowns numbered as 015 does.</summary>
    Private Shared Function TraveAppoggiata(ByRef ritorno As Integer) As fem2d
        ' The first three arguments bound nodes, members and unknowns. FullTablesAreRefused shows
        ' this with 2, 1 and 1.
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Dim n1 As Integer = Utili.AggiungiNodo_(f, 0, 0)
        Dim n2 As Integer = Utili.AggiungiNodo_(f, 600, 0)
        Utili.AggiungiAsta(f, n1, n2, J, A, E, ritorno)
        ' Unknowns are created first and then tied to member slots. fem_minc slots 1 to 3 belong
        ' to the start node and 4 to 6 to the end node (rotation, vertical, horizontal). A slot
        ' left at 0 is held, so the hinge keeps both translations and the roller keeps its
        ' vertical one.
        For i = 1 To 3
            Utili.AggiungiIncognita(f, ritorno)
        Next
        f.fem_minc(1, 1) = 1      ' rotation at the hinge
        f.fem_minc(1, 4) = 2      ' rotation at the roller
        f.fem_minc(1, 6) = 3      ' horizontal slide at the roller
        Return f
    End Function

    <Fact>
    Public Sub SimplySupportedBeamUnderUniformLoad()
        Using d As New Dialogs()
            Dim ritorno As Integer
            Dim f As fem2d = TraveAppoggiata(ritorno)
            ' The load is uniform at 0.1 on member 1, with equal start and end values, 60 in all.
            ' Each support takes 30, and the midspan moment is 0.1*600^2/8 = 4500.
            Utili.AggiungiCaricoAstaVerticaleGlobale(f, 1, 0.1, 0.1)
            ' The stiffness solve must run before the load solve. The second block below calls
            ' only the load solve again, with new loads.
            f.fem_risolvo_sistema_str(ritorno)
            Assert.Equal(1, ritorno)
            f.fem_risolvo_sistema_car(ritorno)
            Assert.Equal(1, ritorno)

            Assert.Equal(4500, f.fem_mom_(1, 300), 6)
            ' Shear sign follows the member convention, so only the magnitude qL/2 = 30 is
            ' checked.
            Assert.Equal(30, Math.Abs(f.fem_tag_(1, 0)), 6)
            Assert.Equal(0, f.fem_nor_(1, 300), 6)
            Dim sx, sy As Double
            f.fem_spostam(1, 300, 1, sx, sy)
            Assert.Equal(-5 * 0.1 * 600.0 ^ 4 / (384 * E * J), sy, 9)
            ' fem_deform_ reports the same sag with the opposite sign.
            Assert.Equal(-f.fem_deform_(1, 300), sy, 9)
            Dim rv(3) As Double
            ' rv is filled from index 1, and index 2 holds the vertical reaction, half of the 60
            ' load.
            f.fem_reazioni(rv, 1)
            Assert.Equal(30, Math.Abs(rv(2)), 6)

            ' New loads only: a couple of 1200 on the left end's rotation, on the same factorised stiffness.
            Utili.ResettaCarichiAgenti(f)
            ' Unknown 1 is the hinge rotation. The couple gives a moment falling linearly from
            ' 1200 at x = 0 to 0 at the roller: 600 at midspan, with a constant shear of 1200/600
            ' = 2.
            Utili.AggiungiCaricoConcentratoSuIncognita(f, 1, 1200)
            f.fem_risolvo_sistema_car(ritorno)
            Assert.Equal(1, ritorno)
            Assert.Equal(600, Math.Abs(f.fem_mom_(1, 300)), 6)
            Assert.Equal(1200, Math.Abs(f.fem_mom_(1, 0)), 6)
            Assert.Equal(0, f.fem_mom_(1, 600), 6)
            Assert.Equal(2, Math.Abs(f.fem_tag_(1, 450)), 6)

            Dim dump As String = Path.Combine(TestRoot.Make(), "temp/fem.txt")
            Utili.StampaDataBase(f, dump)
            Dim righe As String() = File.ReadAllLines(dump)
            Assert.Contains("Numero nodi=2", righe)
            Assert.Contains("Numero aste=1", righe)
            Assert.Contains("Numero incognite=3", righe)
            ' The second line after the member count is member 1: its number, its start and end
            ' nodes, then its six fem_minc slots, 1 0 0 2 0 3 as set in TraveAppoggiata.
            Assert.Equal("1      |1       |2       |1    |0    |0    |2    |0    |3    |", righe(Array.IndexOf(righe, "Numero aste=1") + 2))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub VerticalCantileverCarriesTipLoadsAndReportsReactions()
        ' A column fixed at the base: the vertical member takes the pi/2 branch of the solver.
        Dim ritorno As Integer
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Utili.AggiungiNodo_(f, 0, 300)
        Utili.AggiungiNodo_(f, 0, 0)
        ' The member is given top to bottom, so slots 4 to 6 belong to the top node after the
        ' reordering checked next.
        Utili.AggiungiAsta(f, 1, 2, J, A, E, ritorno)
        Assert.Equal(2, f.fem_ast(1, 0))               ' the lower node comes first
        ' Unknowns 1 to 3 become rotation, vertical and horizontal movement at the top. The base
        ' slots stay 0, so the base is clamped.
        For i = 1 To 3
            Utili.AggiungiIncognita(f, ritorno)
            f.fem_minc(1, 3 + i) = i
        Next
        Utili.AggiungiCaricoConcentratoSuIncognita(f, 3, 10)     ' horizontal at the top
        Utili.AggiungiCaricoConcentratoSuIncognita(f, 2, -20)    ' vertical at the top
        f.fem_risolvo_sistema_str(ritorno)
        f.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)

        ' Tip sway is P L^3/(3EJ) = 10*27000000/(9*10^10) = 0.003, and axial shortening is N L/(E
        ' A) = -6000/450000000, about -1.33e-5.
        Assert.Equal(10 * 300.0 ^ 3 / (3 * E * J), f.fem_X(3), 12)
        Assert.Equal(-20 * 300 / (E * A), f.fem_X(2), 12)
        ' x runs from the start node, the base. The moment is 10*300 = 3000 there and 0 at the
        ' top.
        Assert.Equal(3000, Math.Abs(f.fem_mom_(1, 0)), 6)
        Assert.Equal(0, f.fem_mom_(1, 300), 6)
        Assert.Equal(10, Math.Abs(f.fem_tag_(1, 150)), 6)
        Assert.Equal(20, Math.Abs(f.fem_nor_(1, 150)), 6)

        Dim rv(3) As Double
        ' At the clamped base, index 1 holds the moment 3000. The two force reactions equal the
        ' fem_ft entries with opposite sign.
        f.fem_reazioni(rv, 2)
        Assert.Equal(3000, Math.Abs(rv(1)), 6)
        Assert.Equal(-f.fem_ft(2), rv(2), 6)
        Assert.Equal(-f.fem_ft(3), rv(3), 6)
        ' At the loaded free node the member end forces balance the applied loads.
        f.fem_reazioni(rv, 1, 1)
        Assert.Equal(0, rv(2), 6)
        Assert.Equal(0, rv(3), 6)
        ' Without the third argument, the horizontal end force equals fem_ft(3) itself.
        f.fem_reazioni(rv, 1)
        Assert.Equal(f.fem_ft(3), rv(3), 6)
    End Sub

    <Fact>
    Public Sub SettlementAndImposedCurvatureActOnTheBeam()
        Dim ritorno As Integer
        ' Both ends clamped; the right end may move vertically on a stiff spring that settles 0.1.
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Utili.AggiungiNodo_(f, 0, 0)
        Utili.AggiungiNodo_(f, 600, 0)
        Utili.AggiungiAsta(f, 1, 2, J, A, E, ritorno)
        Utili.AggiungiIncognita(f, ritorno)
        ' Slot 5 is the vertical movement of the right end. Every other slot stays 0, so both ends
        ' stay clamped in rotation.
        f.fem_minc(1, 5) = 1
        ' The settlement of 0.1 on unknown 1 comes back in fem_X(1) only to four decimals.
        Utili.aggiungi_cedimp_(f, 1, 0.1, ritorno)
        Assert.Equal(1, ritorno)
        f.fem_risolvo_sistema_str(ritorno)
        f.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(0.1, Math.Abs(f.fem_X(1)), 4)
        ' The fixed-end moment is 6EJδ/L^2 = 6*3e5*1e5*0.1/360000 = 50000, with opposite signs at
        ' the two ends. The shear is 12EJδ/L^3 = 3.6e10/2.16e8, about 166.67.
        Assert.Equal(6 * E * J * 0.1 / 600 ^ 2, Math.Abs(f.fem_mom_(1, 0)), 1.0)
        Assert.Equal(f.fem_mom_(1, 0), -f.fem_mom_(1, 600), 6)
        Assert.Equal(12 * E * J * 0.1 / 600 ^ 3, Math.Abs(f.fem_tag_(1, 300)), 0.01)

        ' Simply supported beam with a uniform imposed curvature: no moment, midspan sag mu L^2 / 8.
        Dim g As fem2d = TraveAppoggiata(ritorno)
        ' A curvature of 1e-5 on this statically determinate beam bends it freely. There is no
        ' moment, and the midspan sag is 1e-5*360000/8 = 0.45.
        g.fem_muimp(1) = 0.00001
        g.fem_risolvo_sistema_str(ritorno)
        g.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(0, g.fem_mom_(1, 300), 6)
        Dim sx, sy As Double
        g.fem_spostam(1, 300, 1, sx, sy)
        Assert.Equal(0.00001 * 600 ^ 2 / 8, Math.Abs(sy), 9)
    End Sub

    <Fact>
    Public Sub LinearlyVaryingTransverseAndAxialLoads()
        ' Triangular transverse load from 0 to 0.1 and a uniform axial load of 0.05 towards the hinge.
        Dim ritorno As Integer
        Dim f As fem2d = TraveAppoggiata(ritorno)
        ' The triangular load totals 0.1*600/2 = 30, shared as 10 at the hinge and 20 at the
        ' roller. The moment peaks where shear is zero, at 600/√3, reaching 0.1*600^2/(9√3), about
        ' 2309.4.
        Utili.AggiungiCaricoAstaOrtogonaleLocale(f, 1, 0, 0.1)
        ' Only the hinge holds axially, because slot 6 at the roller is free. The whole 30 of
        ' axial load is taken there, so N runs from 30 through 15 at midspan to 0.
        Utili.AggiungiCaricoAstaParalleloLocale(f, 1, -0.05, -0.05)
        f.fem_risolvo_sistema_str(ritorno)
        f.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)
        Dim xm As Double = 600 / Math.Sqrt(3)
        Assert.Equal(0.1 * 600 ^ 2 / (9 * Math.Sqrt(3)), f.fem_mom_(1, xm), 6)
        Assert.Equal(0, f.fem_tag_(1, xm), 6)
        Assert.Equal(10, Math.Abs(f.fem_tag_(1, 0)), 6)
        Assert.Equal(20, Math.Abs(f.fem_tag_(1, 600)), 6)
        Assert.Equal(30, Math.Abs(f.fem_nor_(1, 0)), 6)
        Assert.Equal(15, Math.Abs(f.fem_nor_(1, 300)), 6)
        Assert.Equal(0, f.fem_nor_(1, 600), 6)
    End Sub

    <Fact>
    Public Sub AxialLoadRisingAlongABarHeldAtBothEnds()
        ' Axial load from 0 to 0.06 on the beam of 600, both ends held axially: N = 6 at the start, -12 at the end.
        Dim ritorno As Integer
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Utili.AggiungiNodo_(f, 0, 0)
        Utili.AggiungiNodo_(f, 600, 0)
        Utili.AggiungiAsta(f, 1, 2, J, A, E, ritorno)
        Utili.AggiungiIncognita(f, ritorno)
        Utili.AggiungiIncognita(f, ritorno)
        ' Only the two end rotations are unknown, so both ends hold axially. They share the 18 of
        ' rising load as 6 and 12, a third and two thirds.
        f.fem_minc(1, 1) = 1
        f.fem_minc(1, 4) = 2
        Utili.AggiungiCaricoAstaParalleloLocale(f, 1, 0, 0.06)
        f.fem_risolvo_sistema_str(ritorno)
        f.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(6, f.fem_nor_(1, 0), 6)
        Assert.Equal(-12, f.fem_nor_(1, 600), 6)
    End Sub

    <Fact>
    Public Sub CantileverWithAMemberDrawnRightToLeft()
        ' Clamped at x = 0, free at x = 600, load 10 down at the tip; the second member runs from the tip back to x = 300.
        Dim ritorno As Integer
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Utili.AggiungiNodo_(f, 0, 0)
        Utili.AggiungiNodo_(f, 300, 0)
        Utili.AggiungiNodo_(f, 600, 0)
        Utili.AggiungiAsta(f, 1, 2, J, A, E, ritorno)
        Utili.AggiungiAsta(f, 2, 3, J, A, E, ritorno)
        ' Swapping the stored nodes makes member 2 run from the tip back to node 2.
        f.fem_ast(2, 0) = 3
        f.fem_ast(2, 1) = 2
        For i = 1 To 6
            Utili.AggiungiIncognita(f, ritorno)
        Next
        ' Unknowns 1 to 3 are the middle node, reached through the end slots of both members,
        ' since member 2 now ends at node 2. Unknowns 4 to 6 are the tip, reached through member
        ' 2's start slots.
        For i = 1 To 3
            f.fem_minc(1, 3 + i) = i
            f.fem_minc(2, 3 + i) = i
            f.fem_minc(2, i) = 3 + i
        Next
        ' Unknown 5 is the tip's vertical movement. The sag is -10*600^3/(3EJ) = -0.024, as for a
        ' single member.
        Utili.AggiungiCaricoConcentratoSuIncognita(f, 5, -10)
        f.fem_risolvo_sistema_str(ritorno)
        f.fem_risolvo_sistema_car(ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(-10 * 600.0 ^ 3 / (3 * E * J), f.fem_X(5), 9)
        Assert.Equal(6000, Math.Abs(f.fem_mom_(1, 0)), 6)
    End Sub

    <Fact>
    Public Sub UnrestrainedFrameIsRefusedAsSingular()
        Dim ritorno As Integer
        Dim f As New fem2d(10, 10, 30, 5, 5, 20)
        Utili.AggiungiNodo_(f, 0, 0)
        Utili.AggiungiNodo_(f, 600, 0)
        Utili.AggiungiAsta(f, 1, 2, J, A, E, ritorno)
        ' Every slot is free, so nothing holds the member. The stiffness solve returns 0 and shows
        ' a message.
        For i = 1 To 6
            Utili.AggiungiIncognita(f, ritorno)
            f.fem_minc(1, i) = i
        Next
        Using d As New Dialogs()
            f.fem_risolvo_sistema_str(ritorno)
            Assert.Equal(0, ritorno)
            Assert.Contains(d.Seen, Function(s) s.Contains("SISTEMA SINGOLARE"))
        End Using
    End Sub

End Class

''' <summary>
''' These tests cover the rules of the model tables: node matching and placement, member ordering
''' and splitting, and refusal once a table is full.
''' </summary>
Public Class PFem2dModelRules

    <Fact>
    Public Sub NodesAreReusedOrPlacedAndMembersOrderedAndSplit()
        Dim ritorno As Integer
        Dim f As New fem2d(4, 3, 4, 2, 2, 20)
        Assert.Equal(1, Utili.AggiungiNodo_(f, 5, 0, "a"))
        Assert.Equal(2, Utili.AggiungiNodo_(f, 2, 3))
        ' A node within the tolerance is the same node, and its info grows.
        Assert.Equal(1, Utili.AggiungiNodo_(f, 5.0005, 0, "b"))
        ' The info of the matched node gains the new text between bars.
        Assert.Equal("|a|b|", f.fem_InfoNod(1))
        Assert.Equal(2, f.fem_nnod)
        ' A fixed position moves the later nodes up.
        Assert.Equal(2, Utili.AggiungiNodo_(f, 3.5, 1.5, "", 0, 2))
        ' Placing the node at position 2 returns 2 and moves the old node 2, at (2,3), up to
        ' position 3.
        Assert.Equal(3.5, f.fem_nod(2, 0))
        Assert.Equal(2, f.fem_nod(3, 0))

        ' The node with the smaller x starts the member.
        Utili.AggiungiAsta(f, 1, 3, 1, 1, 1, ritorno)
        ' Node 3 at x = 2 lies left of node 1 at x = 5, so it starts the member. CercaAsta_
        ' matches only that order.
        Assert.Equal(3, f.fem_ast(1, 0))
        Assert.Equal(1, Utili.CercaAsta_(f, 3, 1))
        Assert.Equal(0, Utili.CercaAsta_(f, 1, 3))
        ' The member runs 3 right and 3 down, -45 degrees, which is returned as 7π/4.
        Assert.Equal(Math.PI * 7 / 4, Utili.AngoloAsta_(f, 1), 9)
        ' A node on the member splits it: the new member runs from the old start to the node.
        Utili.spezza_asta(f, 2)
        ' Node 2 at (3.5,1.5) lies on the line from (2,3) to (5,0). Member 1 keeps its end node 1
        ' and now starts at node 2.
        Assert.Equal(2, f.fem_nast)
        Assert.Equal(2, f.fem_ast(1, 0))
        Assert.Equal(1, f.fem_ast(1, 1))
        Assert.Equal(3, f.fem_ast(2, 0))
        Assert.Equal(2, f.fem_ast(2, 1))
    End Sub

    <Fact>
    Public Sub FullTablesAreRefused()
        Dim ritorno As Integer
        ' The tables are sized for 2 nodes, 1 member and 1 unknown. Each refusal returns 0 and
        ' shows a message, while the stored counts stay as they were, as the final asserts check.
        Dim f As New fem2d(2, 1, 1, 1, 1, 20)
        Using d As New Dialogs()
            Utili.AggiungiNodo_(f, 0, 0)
            Utili.AggiungiNodo_(f, 1, 0)
            Assert.Equal(0, Utili.AggiungiNodo_(f, 2, 0))
            Assert.Equal(0, Utili.AggiungiNodo_(f, 2, 0, "", 1, 4))
            Utili.AggiungiAsta(f, 1, 2, 1, 1, 1, ritorno)
            Assert.Equal(1, ritorno)
            Utili.AggiungiAsta(f, 1, 2, 1, 1, 1, ritorno)
            Assert.Equal(0, ritorno)
            Utili.AggiungiIncognita(f, ritorno)
            Utili.AggiungiIncognita(f, ritorno)
            Assert.Equal(0, ritorno)
            ' aggiungi_molla_ returns 1 for the first spring and 0 once its table is full.
            Assert.Equal(1, Utili.aggiungi_molla_(f, 1, 10, 0))
            Assert.Equal(0, Utili.aggiungi_molla_(f, 1, 10, 0))
            ' The settlement is refused as well, and none is counted in fem_cvi_nro.
            Utili.aggiungi_cedimp_(f, 1, 0.1, ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(0, f.fem_cvi_nro)
            ' Splitting a member when the members are full.
            Dim g As New fem2d(3, 1, 1, 1, 1, 20)
            Utili.AggiungiNodo_(g, 0, 0)
            Utili.AggiungiNodo_(g, 2, 0)
            Utili.AggiungiNodo_(g, 1, 0)
            Utili.AggiungiAsta(g, 1, 2, 1, 1, 1, ritorno)
            ' The only member slot is taken, so the split is refused and member 1 still ends at
            ' node 2.
            Utili.spezza_asta(g, 3)
            Assert.Equal(1, g.fem_nast)
            Assert.Equal(2, g.fem_ast(1, 1))
            For Each t As String In {"superato il numero massimo di nodi", "posizione richiesta non e' disponibile",
                                     "numero massimo di aste", "numero massimo di incognite", "numero massimo di molle"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using
        Assert.Equal(2, f.fem_nnod)
        Assert.Equal(1, f.fem_nast)
        Assert.Equal(1, f.fem_ninc)
    End Sub

End Class
