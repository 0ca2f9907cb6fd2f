' Builds and inspects a plane finite-element model held in an fem2d object, whose 1-based arrays
' hold nodes, members with their end nodes and six unknown pointers in fem_minc, section data,
' distributed and nodal loads, unknowns, springs and imposed settlements. The add routines write
' the next free slot and bump the matching counter; when a limit (FEM001, FEM002, FEM003 or an
' array's upper bound) is reached they show a message box or return 0 and write nothing. Nodes
' must exist before AggiungiAsta and the load routines, because both read node coordinates. The
' search, print and info routines only read these arrays, and the reset routines clear counters or
' whole arrays before a model is rebuilt.
Imports p_fem2d.matrBan
Imports p_fem2d.v2d
Imports p_fem2d.VarBan

Namespace utl
Public Module Utili

    ''' <summary>
    ''' Caption for every message box raised in this module.
    ''' </summary>
    Private Const TITOLOLOC As String = "FEM 2D - UTILITA'"
    ''' <summary>
    ''' Holds the same value as the default spring stiffness of aggiungi_cedimp_.
    ''' </summary>
    Private Const FEM_RIGIDPERCEDIMPOSTI As Double = 100000000.0#
    ''' <summary>
    ''' Geometric tolerance used by three tests: node coincidence in Puntanodo_, the vertical-member
    ''' test in AggiungiAsta, and the minimum distance from a member end in spezza_asta.
    ''' </summary>
    Private Const NULLOLOC_geom = 0.001

    ''' <summary>
    ''' Returns the index of the node at (Xn, Yn), or 0 on failure. With SoloSeNonEsiste = 1 an
    ''' existing node within TollCm is reused and its info is merged in. Otherwise the node goes at
    ''' PosizioneFissa, or is appended when that is 0. Example: with 3 nodes and PosizioneFissa = 2,
    ''' nodes 3 and 2 move to 4 and 3, the new node becomes 2, and 2 is returned. Members in fem_ast
    ''' keep the node numbers they already hold, because this routine does not touch fem_ast.
    ''' </summary>
    Public Function AggiungiNodo_(ByVal f2d As fem2d, ByVal Xn As Double, ByVal Yn As Double, Optional ByVal InfoNod As String = "", Optional ByVal SoloSeNonEsiste As Integer = 1, Optional ByVal PosizioneFissa As Integer = 0, Optional ByVal TollCm As Double = NULLOLOC_geom, Optional ByVal InfoAesistente As Integer = 1) As Integer

        Dim p As Integer
        Dim Punnod1 As Integer, Punnod2 As Integer

        ' Any value other than 1 skips the search, so duplicate coordinates can then be stored.
        If SoloSeNonEsiste = 1 Then
            p = Puntanodo_(f2d, Xn, Yn, TollCm)
            If p > 0 Then ' esiste gia`
                If InfoAesistente = 1 Then
                    ' Merging goes through AggiungiInfo_, so a token already present is not added
                    ' twice.
                    f2d.fem_InfoNod(p) = Utili.AggiungiInfo_(InfoNod, f2d.fem_InfoNod(p))
                End If
                Return p
            End If
        End If

        ' individuo la posizione
        If PosizioneFissa > 0 Then
            ' fem_nnod + 1 is allowed and means append; anything beyond it would leave a gap in
            ' the array.
            If PosizioneFissa > f2d.fem_nnod + 1 Then
                MsgBox("Errore in AggiungiNodo_: la posizione richiesta non e' disponibile.", MsgBoxStyle.Exclamation, TITOLOLOC)
                Return 0
            End If
        Else
            PosizioneFissa = f2d.fem_nnod + 1
        End If

        'aggiungi nel vettore
        If f2d.fem_nnod >= f2d.FEM001 Then
            MsgBox("Fem: superato il numero massimo di nodi.", MsgBoxStyle.Exclamation, TITOLOLOC)
            Return 0
        End If

        ' Runs from the last node downward so that each entry is copied before it is overwritten.
        ' When appending, the start is below the end and the loop runs zero times.
        For Punnod2 = f2d.fem_nnod To PosizioneFissa Step -1
            f2d.fem_nod(Punnod2 + 1, 0) = f2d.fem_nod(Punnod2, 0)
            f2d.fem_nod(Punnod2 + 1, 1) = f2d.fem_nod(Punnod2, 1)
            f2d.fem_InfoNod(Punnod2 + 1) = f2d.fem_InfoNod(Punnod2)
        Next

        f2d.fem_nod(PosizioneFissa, 0) = Xn
        f2d.fem_nod(PosizioneFissa, 1) = Yn
        ' On a fresh slot the info is only wrapped in separators: "A" becomes "|A|".
        f2d.fem_InfoNod(PosizioneFissa) = AggiungiInfo_(InfoNod)

        f2d.fem_nnod += 1
        ' This is the new node's index, whether it was appended or inserted.
        Return PosizioneFissa

    End Function

    ''' <summary>
    ''' Models an imposed settlement as a spring of stiffness rigmolla with zero imposed deformation
    ''' on unknown puninc, plus a settlement record whose fem_cvi_mol points at that spring. ritorno
    ''' is 1 on success and 0 on failure.
    ''' </summary>
    Public Sub aggiungi_cedimp_(ByVal f2d As fem2d, ByVal puninc As Integer, ByVal cedim As Double, ByRef ritorno As Integer, Optional ByVal rigmolla As Double = 100000000.0#)

        ritorno = 1

        ' Both capacity checks run before any write, so a failure never leaves a spring without
        ' its settlement record. Slots run from 1 to UBound, and slot 0 is not used.
        If f2d.fem_mol_nro >= UBound(f2d.fem_mol_imp) Then
            MsgBox("Si è raggiunto il numero massimo di molle ai nodi.", MsgBoxStyle.Exclamation, TITOLOLOC)
            ritorno = 0
            Exit Sub
        End If

        If f2d.fem_cvi_nro >= UBound(f2d.fem_cvi_val) Then
            MsgBox("Si è raggiunto il numero massimo di cedimenti vincolari.", MsgBoxStyle.Exclamation, TITOLOLOC)
            ritorno = 0
            Exit Sub
        End If

        '*** Assegnazione degli elementi all'interno dei vettori
        f2d.fem_mol_nro = f2d.fem_mol_nro + 1
        f2d.fem_mol_val(f2d.fem_mol_nro) = rigmolla
        f2d.fem_mol_imp(f2d.fem_mol_nro) = 0
        f2d.fem_mol_inc(f2d.fem_mol_nro) = puninc

        f2d.fem_cvi_nro = f2d.fem_cvi_nro + 1
        f2d.fem_cvi_val(f2d.fem_cvi_nro) = cedim
        ' Links the settlement to the spring created just above, which is why the spring is added
        ' first.
        f2d.fem_cvi_mol(f2d.fem_cvi_nro) = f2d.fem_mol_nro

    End Sub

    '** funzione che aggiunge una deformazione impressa nella locazione
    '   vettori e strutture di programma
    '   
    '   Notare che al puntatore della deformazione impressa andranno
    '   aggiunte le corrette deformazioni di pre-caricamento (introdotte
    '   con il secondo comando)
    '
    ' INPUT: puninc = puntatore dell'incognita "impressa"
    '        kmolla = costante elastica della molla generica,
    '                 generalmente = 0
    '
    ' OUTPUT: restituisce il puntatore della funzione impressa
    Public Function aggiungi_molla_(ByVal f2d As fem2d, ByVal puninc As Integer, ByVal kmolla As Double, ByVal defimpressa As Double) As Integer

        ' Returns 0 silently when the spring arrays are full. Otherwise it returns the new
        ' spring's index, which callers use to add pre-load deformations to fem_mol_imp.
        If UBound(f2d.fem_mol_val) <= f2d.fem_mol_nro Then Return 0
        f2d.fem_mol_nro = f2d.fem_mol_nro + 1
        f2d.fem_mol_inc(f2d.fem_mol_nro) = puninc
        f2d.fem_mol_val(f2d.fem_mol_nro) = kmolla
        f2d.fem_mol_imp(f2d.fem_mol_nro) = defimpressa

        Return f2d.fem_mol_nro
    End Function

    ''' <summary>
    ''' Writes a fixed-width text dump of the model to Nomfil, replacing any existing file: nodes,
    ''' member incidences, member loads and section data, unknowns with load and solution,
    ''' settlements and springs. decimali is passed to StringaLungFissa_ only for real-valued node,
    ''' load, section and unknown columns, while settlement and spring columns use its default.
    ''' </summary>
    Sub StampaDataBase(ByVal f2d As fem2d, ByVal Nomfil As String, Optional ByVal decimali As Integer = -1)
        Dim filusc As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Nomfil, False)
        Dim Punnod As Integer, Puninc As Integer, i As Integer, riga As String, Punast As Integer

        filusc.WriteLine("fem2d - data-base - variabili di input -" & System.DateTime.Now)
        filusc.WriteLine("")

        '** Stampa dei nodi
        filusc.WriteLine("Numero nodi=" & f2d.fem_nnod)
        filusc.WriteLine("       |     X             |     Y             |")
        For Punnod = 1 To f2d.fem_nnod
            riga = StringaLungFissa_(Punnod, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_nod(Punnod, 0), 19, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_nod(Punnod, 1), 19, decimali) & "|"
            filusc.WriteLine(riga)
        Next

        '** Stampa delle aste
        '** stampa 1: puntatori
        filusc.WriteLine("")
        filusc.WriteLine("Numero aste=" & f2d.fem_nast)
        ' The six columns are fem_minc(…, 1..6): the first three belong to end node 1 and the last
        ' three to end node 2, as CercaIncogniteSuNodo reads them.
        filusc.WriteLine("       | nodo 1 | nodo 2 | R 1 | V 2 | O 3 | R 4 | V 5 | O 6 |")
        For Punast = 1 To f2d.fem_nast
            riga = StringaLungFissa_(Punast, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_ast(Punast, 0), 8) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_ast(Punast, 1), 8) & "|"
            For i = 1 To 6
                riga = riga & StringaLungFissa_(f2d.fem_minc(Punast, i), 5) & "|"
            Next
            filusc.WriteLine(riga)
        Next

        '** Stampa delle aste
        '** stampa 2: componenti carichi, caratteristiche geometriche
        filusc.WriteLine("")
        filusc.WriteLine("       |q1 ort.        |q2 ort.        |q1 par.        |q2 par.        |  A            |  J            |  E            |")
        For Punast = 1 To f2d.fem_nast
            riga = StringaLungFissa_(Punast, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_qort1(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_qort2(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_qpar1(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_qpar2(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_A(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_J(Punast), 15, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_E(Punast), 15, decimali) & "|"
            filusc.WriteLine(riga)
        Next

        '** Stampa delle incognite
        filusc.WriteLine("")
        filusc.WriteLine("Numero incognite=" & f2d.fem_ninc)
        filusc.WriteLine("       |     ft            |     X             |")
        For Puninc = 1 To f2d.fem_ninc
            riga = StringaLungFissa_(Puninc, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_ft(Puninc), 19, decimali) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_X(Puninc), 19, decimali) & "|"
            filusc.WriteLine(riga)
        Next

        '** Indici di cedimenti vincolari imposti
        filusc.WriteLine("")
        filusc.WriteLine("Numero cedimenti vincolari imposti=" & f2d.fem_cvi_nro)
        filusc.WriteLine("       |   cedimento       | puntatore a molla |")
        For i = 1 To f2d.fem_cvi_nro
            riga = StringaLungFissa_(i, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_cvi_val(i), 19) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_cvi_mol(i), 19) & "|"
            filusc.WriteLine(riga)
        Next

        '** Indici alle molle
        filusc.WriteLine("")
        filusc.WriteLine("Numero molle=" & f2d.fem_mol_nro)
        filusc.WriteLine("       |   K molla         | punt. a incognita | deform. impressa  |")
        For i = 1 To f2d.fem_mol_nro
            riga = StringaLungFissa_(i, 7) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_mol_val(i), 19) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_mol_inc(i), 19) & "|"
            riga = riga & StringaLungFissa_(f2d.fem_mol_imp(i), 19) & "|"
            filusc.WriteLine(riga)
        Next

        filusc.Close()
    End Sub

    ''' <summary>
    ''' Returns "" when PunAst is outside 1..fem_nast. Otherwise it returns a line of key=value
    ''' pairs that starts and ends with CarSep, e.g. "|PunAst=3|n1=2|n2=5|i1=…|ana =…|".
    ''' </summary>
    Public Function InfoAsta_(ByVal f2d As fem2d, ByVal PunAst As Integer, Optional ByVal CarSep As String = "|") As String
        Dim i As Integer
        Dim stringa As String = ""

        If (PunAst < 1) Or (PunAst > f2d.fem_nast) Then Return ""
        stringa = CarSep & "PunAst=" & PunAst

        stringa = stringa & CarSep & "n1=" & f2d.fem_ast(PunAst, 0)
        stringa = stringa & CarSep & "n2=" & f2d.fem_ast(PunAst, 1)

        For i = 1 To 6
            stringa = stringa & CarSep & "i" & i & "=" & f2d.fem_minc(PunAst, i)
        Next

        stringa = stringa & CarSep & "Qort1=" & f2d.fem_qort1(PunAst)
        stringa = stringa & CarSep & "Qort2=" & f2d.fem_qort2(PunAst)
        stringa = stringa & CarSep & "Qpar1=" & f2d.fem_qpar1(PunAst)
        stringa = stringa & CarSep & "Qpar2=" & f2d.fem_qpar2(PunAst)

        stringa = stringa & CarSep & "LamImp=" & f2d.fem_lamimp(PunAst)
        stringa = stringa & CarSep & "MuImp =" & f2d.fem_muimp(PunAst)

        stringa = stringa & CarSep & "J=" & f2d.fem_J(PunAst)
        stringa = stringa & CarSep & "A=" & f2d.fem_A(PunAst)
        stringa = stringa & CarSep & "E=" & f2d.fem_E(PunAst)

        stringa = stringa & CarSep & "last=" & f2d.fem_last(PunAst)
        stringa = stringa & CarSep & "ana =" & f2d.fem_ana(PunAst)

        stringa = stringa & CarSep
        Return stringa
    End Function

    ''' <summary>
    ''' Lists the node's coordinates, then each distinct unknown at the node with its type letter
    ''' and its load fem_ft. The work arrays span 0..FEM006, and CercaIncogniteSuNodo stops at their
    ''' upper bound, so at most FEM006 unknowns are listed.
    ''' </summary>
    Public Function InfoNodo_(ByVal f2d As fem2d, ByVal PunNod As Integer, Optional ByVal CarSep As String = "|") As String
        Dim riga As String, NroInc As Integer, PunInc() As Integer
        ReDim PunInc(f2d.FEM006)
        Dim TipInc() As Integer, i As Integer, ContX_Y_R As String
        ReDim TipInc(f2d.FEM006)

        If PunNod < 0 Then Return ""
        riga = CarSep & "PunNod=" & PunNod
        riga = riga & CarSep & "X=" & f2d.fem_nod(PunNod, 0)
        riga = riga & CarSep & "Y=" & f2d.fem_nod(PunNod, 1)

        Call CercaIncogniteSuNodo(f2d, PunNod, NroInc, PunInc, TipInc)
        For i = 0 To NroInc - 1
            ' Follows the TipInc coding set by CercaIncogniteSuNodo: 0 rotation, 1 Y, 2 X.
            If TipInc(i) = 0 Then
                ContX_Y_R = "R"
            ElseIf TipInc(i) = 1 Then
                ContX_Y_R = "Y"
            Else
                ContX_Y_R = "X"
            End If
            riga = riga & CarSep & "ft(" & PunInc(i) & ")." & ContX_Y_R & "=" & f2d.fem_ft(PunInc(i))
        Next
        riga = riga & CarSep
        Return riga
    End Function

    ''' <summary>
    ''' Collects the distinct unknown pointers at node PunNod across all members. A member whose end
    ''' 1 is the node contributes fem_minc 1..3, and one whose end 2 is the node contributes 4..6.
    ''' Zero pointers are skipped. PunInc and TipInc are arrays, so writes made through these ByVal
    ''' parameters reach the caller's arrays. NroInc is 0 for an out-of-range node.
    ''' </summary>
    Sub CercaIncogniteSuNodo(ByVal f2d As fem2d, ByVal PunNod As Integer, ByRef NroInc As Integer, ByVal PunInc() As Integer, ByVal TipInc() As Integer, Optional ByRef ritorno As Integer = 1)
        Dim Punast As Integer, lato As Integer, id As Integer, trovato As Integer, di As Integer

        ritorno = 1
        NroInc = 0

        If (PunNod < 1) Or (PunNod > f2d.fem_nnod) Then Exit Sub

        '** ricerca delle aste a cui afferisce un vincolo in questo nodo
        For Punast = 1 To f2d.fem_nast
            ' Controlla prima di tutto che l'asta abbia a che fare con il nodo
            ' dato in input
            lato = 0
            ' If both ends of a member are this node, only the end 1 triple is read, because of
            ' the ElseIf.
            If f2d.fem_ast(Punast, 0) = PunNod Then
                lato = 1
            ElseIf f2d.fem_ast(Punast, 1) = PunNod Then
                lato = 4
            End If
            ' in caso positivo
            If lato > 0 Then
                For id = lato To lato + 2
                    If (f2d.fem_minc(Punast, id) > 0) Then
                        '** verifica se il puntatore all'incognita è già inserito
                        '   all'interno del vettore verificando quelli già 
                        '   verificati
                        trovato = 0
                        For di = 0 To NroInc - 1
                            'Se trova il puntatore all'incognita nel vettore, lo
                            ' segnala ed esce dal ciclo
                            If (f2d.fem_minc(Punast, id) = PunInc(di)) Then
                                trovato = 1
                                Exit For
                            End If
                        Next
                        '   se non lo ha trovato, lo inserisce all'interno della lista
                        '   di puntatori (insieme al tipo di puntatore)                   
                        If (trovato = 0) Then
                            ' On overflow NroInc still counts the entries gathered so far, and
                            ' ritorno signals that the list is incomplete.
                            If (NroInc >= UBound(PunInc, 1)) Then
                                ' si è superato il numero massimo di incognite
                                ritorno = 0
                                Exit Sub
                            End If
                            'PunInc(0 -> UBound(PunInc,1)) = Incognite per nodo
                            ' TipInc (0 -> UBound(PunInc,1)) = Tipo incognite. 0=Rot, 
                            '   1=Y, 2=X
                            NroInc = NroInc + 1
                            PunInc(NroInc - 1) = f2d.fem_minc(Punast, id)
                            ' The type is the offset inside the end's triple: id 1 or 4 gives 0, 2
                            ' or 5 gives 1, 3 or 6 gives 2.
                            If (id < 4) Then
                                TipInc(NroInc - 1) = id - 1
                            Else
                                TipInc(NroInc - 1) = id - 4
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps the coordinates and info of two nodes and renumbers every member reference, so each
    ''' member keeps the same physical endpoints. Example: member (2,7) becomes (5,7) after swapping
    ''' nodes 2 and 5. The ElseIf changes each reference at most once, and fem_minc is left as it
    ''' is.
    ''' </summary>
    Sub ScambiaNodo(ByVal f2d As fem2d, ByVal PunNo1 As Integer, ByVal PunNo2 As Integer)
        Dim Punast As Integer, id As Integer
        scambio(f2d.fem_nod(PunNo1, 0), f2d.fem_nod(PunNo2, 0))
        scambio(f2d.fem_nod(PunNo1, 1), f2d.fem_nod(PunNo2, 1))
        scambio(f2d.fem_InfoNod(PunNo1), f2d.fem_InfoNod(PunNo2))

        For Punast = 1 To f2d.fem_nast
            For id = 0 To 1
                If (f2d.fem_ast(Punast, id) = PunNo1) Then
                    f2d.fem_ast(Punast, id) = PunNo2
                ElseIf (f2d.fem_ast(Punast, id) = PunNo2) Then
                    f2d.fem_ast(Punast, id) = PunNo1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Splits the first member that contains node punnod, at a point farther than NULLOLOC_geom
    ''' from both of its ends. The new last member runs from the old end 1 to the node, and the old
    ''' member is cut down to run from the node to its end 2, so both pieces keep the original
    ''' direction. Only A, J and E are copied to the new member.
    ''' </summary>
    Sub spezza_asta(ByVal f2d As fem2d, ByVal punnod As Integer)
        Dim Punast As Integer

        For Punast = 1 To f2d.fem_nast
            If punto_su_segmento_(f2d.fem_nod(f2d.fem_ast(Punast, 0), 0), f2d.fem_nod(f2d.fem_ast(Punast, 0), 1), f2d.fem_nod(f2d.fem_ast(Punast, 1), 0), f2d.fem_nod(f2d.fem_ast(Punast, 1), 1), f2d.fem_nod(punnod, 0), f2d.fem_nod(punnod, 1)) = 1 Then
                If lunghezza_segmento_piano_(f2d.fem_nod(punnod, 0), f2d.fem_nod(punnod, 1), f2d.fem_nod(f2d.fem_ast(Punast, 0), 0), f2d.fem_nod(f2d.fem_ast(Punast, 0), 1)) > NULLOLOC_geom And lunghezza_segmento_piano_(f2d.fem_nod(punnod, 0), f2d.fem_nod(punnod, 1), f2d.fem_nod(f2d.fem_ast(Punast, 1), 0), f2d.fem_nod(f2d.fem_ast(Punast, 1), 1)) > NULLOLOC_geom Then
                    ' On the member limit it returns with no change to the model.
                    If (f2d.fem_nast >= f2d.FEM002) Then
                        MsgBox("E' stato raggiunto il numero massimo di aste.", MsgBoxStyle.Exclamation, TITOLOLOC)
                        Exit Sub
                    End If
                    f2d.fem_nast = f2d.fem_nast + 1
                    f2d.fem_ast(f2d.fem_nast, 0) = f2d.fem_ast(Punast, 0)
                    f2d.fem_ast(f2d.fem_nast, 1) = punnod

                    f2d.fem_A(f2d.fem_nast) = f2d.fem_A(Punast)
                    f2d.fem_J(f2d.fem_nast) = f2d.fem_J(Punast)
                    f2d.fem_E(f2d.fem_nast) = f2d.fem_E(Punast)

                    f2d.fem_ast(Punast, 0) = punnod
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first node lying within TollCm of (Xn, Yn) in both X and Y, a square box rather
    ''' than a circle, or 0 when none does. Example: with TollCm = 0.001, a node at (1.0005, 2)
    ''' matches the query (1, 2).
    ''' </summary>
    Public Function Puntanodo_(ByVal f2d As fem2d, ByVal Xn As Double, Optional ByVal Yn As Double = 0, Optional ByVal TollCm As Double = NULLOLOC_geom) As Integer
        Dim Punnod As Integer, x As Double, y As Double
        Dim rit As Integer

        rit = 0
        For Punnod = 1 To f2d.fem_nnod
            x = f2d.fem_nod(Punnod, 0) - Xn
            y = f2d.fem_nod(Punnod, 1) - Yn
            ' The comparison is strict, so a difference exactly equal to the tolerance does not
            ' match.
            If Math.Abs(x) < TollCm And Math.Abs(y) < TollCm Then
                rit = Punnod
                GoTo finito
            End If
        Next
        '** qui arriva solo quando non trova coincidenze

finito:
        Return rit

    End Function
    ''' <summary>
    ''' Appends a member after ordering its ends: the node with the smaller X becomes end 1, and for
    ''' a vertical member (X within NULLOLOC_geom) the node with the smaller Y does. Example: nodes
    ''' at (5,0) and (0,0) are swapped, so end 1 is (0,0). CercaAsta_ matches ends in order, so it
    ''' depends on this ordering. ritorno is 0 when the member limit is reached.
    ''' </summary>
    Public Sub AggiungiAsta(ByVal f2d As fem2d, ByVal PunNo1 As Integer, ByVal PunNo2 As Integer, ByVal J As Double, ByVal A As Double, ByVal E As Double, ByRef ritorno As Integer, Optional ByVal InfoAst As String = "", Optional ByVal lamimp As Double = 0, Optional ByVal muimp As Double = 0)

        Dim i As Integer, nsup As Integer

        ritorno = 1

        If (f2d.fem_nast >= f2d.FEM002) Then
            ritorno = 0
            MsgBox("E' stato raggiunto il numero massimo di aste.", MsgBoxStyle.Exclamation, TITOLOLOC)
            Exit Sub
        End If

        f2d.fem_nast += 1
        nsup = 0
        If (Math.Abs(f2d.fem_nod(PunNo1, 0) - f2d.fem_nod(PunNo2, 0)) < Utili.NULLOLOC_geom) Then
            '*******   questo è il caso di asta verticale
            If (f2d.fem_nod(PunNo1, 1) > f2d.fem_nod(PunNo2, 1)) Then nsup = 1
        Else
            '*******   Caso generale
            If (f2d.fem_nod(PunNo1, 0) > f2d.fem_nod(PunNo2, 0)) Then nsup = 1
        End If
        If (nsup = 1) Then
            ' li inverte
            nsup = PunNo1
            PunNo1 = PunNo2
            PunNo2 = nsup
        End If

        f2d.fem_ast(f2d.fem_nast, 0) = PunNo1
        f2d.fem_ast(f2d.fem_nast, 1) = PunNo2

        f2d.fem_InfoAst(f2d.fem_nast) = InfoAst
        '**** aggiunta del 16.11.2003
        f2d.fem_lamimp(f2d.fem_nast) = lamimp
        f2d.fem_muimp(f2d.fem_nast) = muimp

        f2d.fem_J(f2d.fem_nast) = J
        f2d.fem_A(f2d.fem_nast) = A
        f2d.fem_E(f2d.fem_nast) = E

        '**** si inizializza a 0 per l'asta ponendo indici di incognite a zero
        '**** per sapere poi quali sono vincolate...
        For i = 1 To 6
            f2d.fem_minc(f2d.fem_nast, i) = 0
            f2d.fem_vi(f2d.fem_nast, i) = 0
        Next
        f2d.fem_qort1(f2d.fem_nast) = 0
        f2d.fem_qpar1(f2d.fem_nast) = 0
        f2d.fem_qort2(f2d.fem_nast) = 0
        f2d.fem_qpar2(f2d.fem_nast) = 0
    End Sub

    ''' <summary>
    ''' Only reserves the next unknown index and stores its info. Callers read the new index from
    ''' fem_ninc. ritorno is 0 when FEM003 unknowns already exist.
    ''' </summary>
    Sub AggiungiIncognita(ByVal f2d As fem2d, ByRef ritorno As Integer, Optional ByVal InfoInc As String = "")

        ritorno = 1
        '******* controllo del numero massimo di incognite

        If Not (f2d.fem_ninc < f2d.FEM003) Then
            ritorno = 0
            MsgBox("E' stato raggiunto il numero massimo di incognite.", MsgBoxStyle.Exclamation, TITOLOLOC)
            Exit Sub
        End If
        f2d.fem_ninc += 1
        f2d.fem_InfoInc(f2d.fem_ninc) = InfoInc
    End Sub

    ''' <summary>
    ''' Loads add to the values already there, so repeated calls accumulate until
    ''' ResettaCarichiAgenti clears them.
    ''' </summary>
    Sub AggiungiCaricoAstaOrtogonaleLocale(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Ort1 As Double, ByVal Ort2 As Double)
        '***** aggiunta dei carichi ortogonali
        '*******************************************************************************
        f2d.fem_qort1(Punast) += Ort1
        f2d.fem_qort2(Punast) += Ort2
    End Sub

    Sub AggiungiCaricoAstaParalleloLocale(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Par1 As Double, ByVal Par2 As Double)
        '***************   CARICHI AGENTI PARALLELI ALL'ASSE   ************************
        '*******************************************************************************
        '*** qpar1 e qpar2 sono obbligatoriamente perpendicolari a qort1 e qort2;
        '*** ovvero non si puo' assegnare il carico ortogonale a 30 gradi e andare
        '*** a controllare che a 30 gradi sull'altra sezione ci sia per forza
        '*** meta' carico
        f2d.fem_qpar1(Punast) += Par1
        f2d.fem_qpar2(Punast) += Par2
    End Sub

    ''' <summary>
    ''' Concentrated loads also accumulate, on the unknown's entry in fem_ft.
    ''' </summary>
    Sub AggiungiCaricoConcentratoSuIncognita(ByVal f2d As fem2d, ByVal Puninc As Integer, ByVal valore As Double)
        '** aggiunta dei carichi concentrati agenti sui gradi di libertà
        '*******************************************************************************
        f2d.fem_ft(Puninc) += valore

    End Sub

    ''' <summary>
    ''' A vertical load given per horizontal projection is scaled by |cos a| to a per-length value,
    ''' then resolved: the orthogonal part gets cos a and the parallel part gets -sin a. Example a =
    ''' 60°: ort += 0.25·V and par -= 0.433·V. For a = 0 the whole load is orthogonal.
    ''' </summary>
    Sub AggiungiCaricoAstaVerticaleProiettato(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Vert1 As Double, ByVal Vert2 As Double)
        '***************   CARICHI VERTICALI AGENTI PROIETTATI   **********************
        '*******************************************************************************

        Dim a As Double, b As Double, sa As Double, ca As Double, sb As Double, cb As Double
        a = AngoloAsta_(f2d, Punast)
        sa = Math.Sin(a) * Math.Abs(Math.Cos(a))
        ca = Math.Cos(a) * Math.Abs(Math.Cos(a))

        f2d.fem_qort1(Punast) += Vert1 * ca
        f2d.fem_qort2(Punast) += Vert2 * ca
        f2d.fem_qpar1(Punast) += -Vert1 * sa
        f2d.fem_qpar2(Punast) += -Vert2 * sa

    End Sub

    ''' <summary>
    ''' Same as the vertical case but scaled by |sin a|, the member's vertical projection. Example a
    ''' = 90°: ort += Oriz and par += 0, while for a horizontal member (a = 0) nothing is added.
    ''' </summary>
    Sub AggiungiCaricoAstaOrizzontaleProiettato(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Oriz1 As Double, ByVal Oriz2 As Double)
        '***************   CARICHI ORIZZONTALI AGENTI PROIETTATI   ********************
        '*******************************************************************************
        Dim a As Double, b As Double, sa As Double, ca As Double, sb As Double, cb As Double

        a = AngoloAsta_(f2d, Punast)
        sa = Math.Sin(a) * Math.Abs(Math.Sin(a))
        ca = Math.Cos(a) * Math.Abs(Math.Sin(a))
        f2d.fem_qort1(Punast) += Oriz1 * sa
        f2d.fem_qort2(Punast) += Oriz2 * sa
        f2d.fem_qpar1(Punast) += Oriz1 * ca
        f2d.fem_qpar2(Punast) += Oriz2 * ca

    End Sub

    ''' <summary>
    ''' Resolves a vertical per-length load into member axes without scaling. Example a = 30°: ort
    ''' += 0.866·V and par -= 0.5·V.
    ''' </summary>
    Sub AggiungiCaricoAstaVerticaleGlobale(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Vert1 As Double, ByVal Vert2 As Double)
        '***************   CARICHI VERTICALI AGENTI GLOBALI   *************************
        '*******************************************************************************
        Dim a As Double, b As Double, sa As Double, ca As Double, sb As Double, cb As Double
        a = AngoloAsta_(f2d, Punast)
        sa = Math.Sin(a)
        ca = Math.Cos(a)
        f2d.fem_qort1(Punast) += Vert1 * ca
        f2d.fem_qort2(Punast) += Vert2 * ca
        f2d.fem_qpar1(Punast) += -Vert1 * sa
        f2d.fem_qpar2(Punast) += -Vert2 * sa

    End Sub

    ''' <summary>
    ''' The horizontal counterpart: the orthogonal part gets sin a and the parallel part gets cos a,
    ''' so for a = 0 the whole load goes to qpar.
    ''' </summary>
    Sub AggiungiCaricoAstaOrizzontaleGlobale(ByVal f2d As fem2d, ByVal Punast As Integer, ByVal Oriz1 As Double, ByVal Oriz2 As Double)
        '***************   CARICHI ORIZZONTALI AGENTI GLOBALI   ***********************
        '*******************************************************************************
        Dim a As Double, b As Double, sa As Double, ca As Double, sb As Double, cb As Double
        a = AngoloAsta_(f2d, Punast)
        sa = Math.Sin(a)
        ca = Math.Cos(a)
        f2d.fem_qort1(Punast) += Oriz1 * sa
        f2d.fem_qort2(Punast) += Oriz2 * sa
        f2d.fem_qpar1(Punast) += Oriz1 * ca
        f2d.fem_qpar2(Punast) += Oriz2 * ca

    End Sub

    ''' <summary>
    ''' Angle of the vector from end 1 to end 2, which makes it depend on the end order set by
    ''' AggiungiAsta.
    ''' </summary>
    Function AngoloAsta_(ByVal f2d As fem2d, ByVal Punast As Integer) As Double
        Dim vetta(1) As Double
        vettore_da_segmento(f2d.fem_nod(f2d.fem_ast(Punast, 0), 0), _
                            f2d.fem_nod(f2d.fem_ast(Punast, 0), 1), _
                            f2d.fem_nod(f2d.fem_ast(Punast, 1), 0), _
                            f2d.fem_nod(f2d.fem_ast(Punast, 1), 1), vetta)
        Return angolo_vettore_(vetta)
    End Function

    ''' <summary>
    ''' Finds the first member whose end 1 is n1 and whose end 2 is n2. The reversed pair is not
    ''' matched, and 0 means none.
    ''' </summary>
    Public Function CercaAsta_(ByVal f2d As fem2d, ByVal n1 As Integer, ByVal n2 As Integer) As Integer
        Dim Punast As Integer

        CercaAsta_ = 0
        For Punast = 1 To f2d.fem_nast
            If f2d.fem_ast(Punast, 0) = n1 And f2d.fem_ast(Punast, 1) = n2 Then
                CercaAsta_ = Punast
                GoTo finito
            End If
        Next
        '** qui arriva solo quando non trova coincidenze

finito:
        Exit Function
    End Function
    ''' <summary>
    ''' Clears only the counters. Array contents stay until the add routines overwrite them slot by
    ''' slot.
    ''' </summary>
    Public Sub ResettaContatori(ByVal f2d As fem2d)
        f2d.fem_nnod = 0
        f2d.fem_nast = 0
        f2d.fem_ninc = 0
        f2d.fem_cvi_nro = 0
        f2d.fem_mol_nro = 0
    End Sub

    ''' <summary>
    ''' Clears the member loads and nodal loads, so the accumulating load routines start again from
    ''' zero.
    ''' </summary>
    Public Sub ResettaCarichiAgenti(ByVal f2d As fem2d)
        '** resetta i carichi
        azzera(f2d.fem_qort1, 0.0)
        azzera(f2d.fem_qpar1, 0.0)
        azzera(f2d.fem_qort2, 0.0)
        azzera(f2d.fem_qpar2, 0.0)
        azzera(f2d.fem_ft, 0.0)
    End Sub

    ''' <summary>
    ''' Clears counters, loads, geometry, incidences, springs, settlements and every result array,
    ''' leaving an empty model.
    ''' </summary>
    Public Sub ResettaTutto(ByVal f2d As fem2d)
        Call ResettaContatori(f2d)
        Call ResettaCarichiAgenti(f2d)

        ' resetta le matrici di incidenza, i nodi, ecc...
        azzera(f2d.fem_nod, 0.0, 0)
        azzera(f2d.fem_InfoNod, "", 0)

        azzera(f2d.fem_ast, 0, 0)
        azzera(f2d.fem_InfoAst, "", 0)

        azzera(f2d.fem_InfoInc, "", 0)
        azzera(f2d.fem_minc, 0, 0)

        azzera(f2d.fem_lamimp, 0.0)
        azzera(f2d.fem_muimp, 0.0)

        azzera(f2d.fem_J, 0.0)
        azzera(f2d.fem_A, 0.0)
        azzera(f2d.fem_E, 0.0)

        ' ** resetta i cedimenti impressi e le molle
        azzera(f2d.fem_cvi_val, 0.0)
        azzera(f2d.fem_cvi_mol, 0, 0, -1)
        azzera(f2d.fem_mol_val, 0.0)
        azzera(f2d.fem_mol_inc, 0, 0, -1)
        azzera(f2d.fem_mol_imp, 0.0)

        ' ** Resetta tutte le variabili di output
        azzera(f2d.fem_vi, 0.0, 0)
        azzera(f2d.fem_last, 0.0)
        azzera(f2d.fem_ana, 0.0)

        azzera(f2d.fem_S0, 0.0, 0)
        azzera(f2d.fem_R0, 0.0, 0)
        azzera(f2d.fem_V, 0.0, 0)
        azzera(f2d.fem_rt, 0.0, 0)
        azzera(f2d.fem_ST, 0.0, 0)
        azzera(f2d.fem_kk1, 0.0, 0)
        azzera(f2d.fem_W0, 0.0, 0)
        azzera(f2d.fem_WT, 0.0, 0)
        azzera(f2d.fem_FRR, 0.0, 0)
        azzera(f2d.fem_X, 0.0)
        azzera(f2d.fem_F0, 0.0)

        ' ** Riporta gli indici alle incognite di ogni termine di matrice a
        ' ** valori zero
        azzera(f2d.fem_riga, 0, 0, -1)
        azzera(f2d.fem_BB, 0.0)

        '** matrice semielastica
        azzera(f2d.fem_H, 0.0, 0)

        ' ** Svuota le matrici ca e ka
        azzera(f2d.fem_ca, 0.0, 0)
        azzera(f2d.fem_ka, 0.0, 0)
    End Sub

    ''' <summary>
    ''' Returns the largest translation found at any member end. It reads the solution fem_X at
    ''' fem_minc 2 and 3 for end 1 and at 5 and 6 for end 2, taking each pair as the two components.
    ''' Example: 3 and 4 give 5. It returns 0 when there are no members.
    ''' </summary>
    Public Function MassimoSpostamentoNodale_(ByVal f2d As fem2d) As Double
        Dim MassSpostNod As Double, dist As Double, X As Double, Y As Double, Punast As Integer

        '** Individua il massimo spostamento nodale
        MassSpostNod = 0
        For Punast = 1 To f2d.fem_nast
            X = f2d.fem_X(f2d.fem_minc(Punast, 2))
            Y = f2d.fem_X(f2d.fem_minc(Punast, 3))
            dist = Math.Sqrt(X * X + Y * Y)
            MassSpostNod = Math.Max(MassSpostNod, dist)

            X = f2d.fem_X(f2d.fem_minc(Punast, 5))
            Y = f2d.fem_X(f2d.fem_minc(Punast, 6))
            dist = Math.Sqrt(X * X + Y * Y)
            MassSpostNod = Math.Max(MassSpostNod, dist)
        Next

        Return MassSpostNod
    End Function

    ''' <summary>
    ''' Aggiunge nuova informazione alla stringa InfoEsistente.<br></br>
    ''' Gestisce in automatico la stringa da aggiungere con i separatori per
    ''' permettere la ricerca con utility temporali. InfoDaAgg deve contenere
    ''' le informazioni senza separatori.
    ''' </summary>
    Public Function AggiungiInfo_(ByVal InfoDaAgg As String, Optional ByVal InfoEsistente As String = "") As String
        ' ** Toglie gli spazi a sinistra e destra della frase
        InfoDaAgg = Trim(InfoDaAgg)

        ' ** Se len(InfoDaAgg)=0 esce senza aggiungere null'altro
        If InfoDaAgg.Length = 0 Then Return InfoEsistente

        Dim InfoIniziale As String = InfoEsistente

        ' ** Toglie l'ultimo separatore
        If InfoEsistente.Length > 0 Then
            ' Removes the existing trailing separator so that joining the new token, which starts
            ' with "|", leaves a single separator between tokens.
            InfoEsistente = Left(InfoEsistente, InfoEsistente.Length - 1)
        End If

        ' ** controlla l'inizio della frase nuova con il separatore, che nel nostro caso è "|"
        ' ** e aggiunge il separatore iniziale se manca
        If Not Left(InfoDaAgg, 1) = "|" Then
            InfoDaAgg = "|" + InfoDaAgg
        End If

        ' ** Controlla che il fondo della stringa contenga il separatore. Nel caso, ag-
        ' ** giunge il separatore che manca
        If Not Right(InfoDaAgg, 1) = "|" Then
            InfoDaAgg = InfoDaAgg + "|"
        End If

        ' ** Il controllo controlla che la stringa non sia già scritta nell'informazione
        ' ** esistente. Se la trova, esce prima della scrittura, senza aggiungere nulla
        If InStr(InfoIniziale, InfoDaAgg) > 0 Then Return InfoIniziale

        ' ** Aggiunge all'informazione esistente la frase
        InfoEsistente = InfoEsistente + InfoDaAgg

        Return InfoEsistente
    End Function

End Module
End Namespace
