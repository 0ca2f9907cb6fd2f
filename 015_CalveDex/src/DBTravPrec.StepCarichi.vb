' Keeps a precast beam model's tables in shared parallel arrays, each paired with a count:
' life-cycle steps, support positions and types, loads and load conditions. Adding writes at the
' slot given by the count and then increments it. Deleting copies each later entry down one slot,
' then renumbers the indices other tables keep: loads point to conditions through cr2_pcond,
' combinations through cs2_puncd, and cases and conditions point to steps. User loads start at
' index 0 and automatic loads at index 100 of the same arrays. The remaining members build labels,
' colours, support abscissae, loss factors and load resultants from these tables.
Imports CalveDex.Module1
Imports MideVan
Partial Friend Class DBTravPrec

    'DATI Appoggi e loro collegamento con le zone della trave
#Region "DATI Appoggi e loro collegamento con le zone della trave"

#End Region

    'CICLO DI VITA DELLA STRUTTURA
#Region "CICLO DI VITA DELLA STRUTTURA"

    'Geometria e appoggi 
    'Numero dell'appoggi (indici da 0 a n-1)
    'appoggi

#End Region

    'CARICHI 
#Region "CARICHI"

    'Univoco per carichi utente ed automatici

#End Region

    'CONDIZIONI
#Region "CONDIZIONI"

    'Polinomio condizione

#End Region

    'RISULTATI
#Region "RISULTATI"

#End Region

    'PARAMETRI
#Region "PARAMETRI"

    'Risultati calcolati 
    'Reso non modificabile dall'utente solo per le deformazioni

#End Region

    'GESTIONE DISPENSE
#Region "GESTIONE DISPENSE"

#End Region

    ''' <summary>
    ''' Verifica se la posizione x è ammissibile ad una staffa (è ammessa qualche distanza)
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="coprif"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ps3_zona_staffa_(ByVal x As Double, ByVal coprif As Double) As Boolean
        ' Gives True when x is inside the beam less coprif at each end and is not within coprif of
        ' an internal joint whose two sections fail se3_sezioni_compatibili_. At a joint,
        ' ln2_punse2(i) is the section ending interval i and ln2_punse1(i + 1) the one starting
        ' interval i + 1. Example: progr 0, 300, 600 with coprif 5 rejects x = 2, and accepts x =
        ' 298 only if the two sections meeting at 300 are compatible.
        Dim xi As Double
        Dim xf As Double
        Dim i As Int32

        'verifico nella trave 
        xi = ln2_progr(0) + coprif
        ' ln2_progr holds ln2_ninter + 1 abscissae, so index ln2_ninter is the far end of the
        ' beam.
        xf = ln2_progr(ln2_ninter) - coprif
        If x < xi OrElse x > xf Then Return False

        ' Only the ln2_ninter - 1 internal joints are checked. With a single interval the loop
        ' does not run, and any x inside the shortened beam passes.
        For i = 0 To ln2_ninter - 2
            xi = ln2_progr(i + 1) - coprif
            xf = ln2_progr(i + 1) + coprif
            If x >= xi AndAlso x <= xf Then
                If Not se3_sezioni_compatibili_(ln2_punse2(i), ln2_punse1(i + 1)) Then
                    Return False
                End If
            End If
        Next

        Return True

    End Function


    'GESTIONE DEGLI STEP
#Region "GESTIONE DEGLI STEP"

    ''' <summary>
    ''' The index is doubled so that consecutive steps take entries two apart in the palette.
    ''' cd3_colore_ uses the same mapping, so step k and condition k share a colour.
    ''' </summary>
    Friend Function sp3_colore_(ByVal pstep As Int32) As Color
        Return Col.Arcobaleno15(2 * pstep, False, False)
    End Function

    ''' <summary>
    ''' Same colour as the one-argument overload, with its alpha multiplied by ca.
    ''' </summary>
    Friend Function sp3_colore_(ByVal pstep As Int32, ByVal ca As Single) As Color
        Return Col.MoltiplicaAlpha(sp3_colore_(pstep), ca)
    End Function

    ''' <summary>
    ''' Names are 1-based. Step 0 becomes "Step 1", or "Step 1 (text)" when desc is True and the
    ''' description is not empty.
    ''' </summary>
    Friend Function sp3_nome_step_(ByVal pstep As Int32, ByVal desc As Boolean) As String
        If desc Then
            If sp2_descr(pstep).Length > 0 Then
                Return String.Format("Step {0} ({1})", pstep + 1, sp2_descr(pstep))
            Else
                Return String.Format("Step {0}", pstep + 1)
            End If
        Else
            Return String.Format("Step {0}", pstep + 1)
        End If
    End Function

    ''' <summary>
    ''' Label of the form "n) type", using the long or short type text. Example: step 0 of type
    ''' Taglio with est False gives "1) Taglio".
    ''' </summary>
    Friend Function sp3_etichetta_step_(ByVal pstep As Int32,
                                       ByVal est As Boolean) As String

        If est Then
            Return String.Format("{0}) {1}", pstep + 1, sp3_testo_esteso_tipo_(sp2_tipo(pstep)))
        Else
            Return String.Format("{0}) {1}", pstep + 1, sp3_testo_ristretto_tipo_(sp2_tipo(pstep)))
        End If

    End Function

    ''' <summary>
    ''' Any value not listed gives an empty string, so callers get a blank label rather than an
    ''' error.
    ''' </summary>
    Friend Function sp3_testo_esteso_tipo_(ByVal ts As TipoStep) As String

        Select Case ts
            Case TipoStep.Taglio
                Return "Taglio cavi pretesi"
            Case TipoStep.Stoccaggio
                Return "Stoccaggio"
            Case TipoStep.Sollevamento
                Return "Sollevamento"
            Case TipoStep.Trasporto
                Return "Trasporto"
            Case TipoStep.InOperaSenzaSoletta
                Return "In Opera prima del getto."
            Case TipoStep.InOperaSolettaGettata
                Return "In Opera con getto fresco"
            Case TipoStep.InOperaStrutturaDefinitiva
                Return "In Opera a tempo determinato"
            Case TipoStep.TempoInfinito
                Return "In Opera a tempo infinito"
            Case Else
                Return String.Empty

        End Select

    End Function

    ''' <summary>
    ''' Short forms of the texts in sp3_testo_esteso_tipo_. Unlisted values give an empty string.
    ''' </summary>
    Friend Function sp3_testo_ristretto_tipo_(ByVal ts As TipoStep) As String

        Select Case ts
            Case TipoStep.Taglio
                Return "Taglio"
            Case TipoStep.Stoccaggio
                Return "Stocc."
            Case TipoStep.Sollevamento
                Return "Soll."
            Case TipoStep.Trasporto
                Return "Trasp."
            Case TipoStep.InOperaSenzaSoletta
                Return "NoGett"
            Case TipoStep.InOperaSolettaGettata
                Return "GettFr"
            Case TipoStep.InOperaStrutturaDefinitiva
                Return "OpeDet"
            Case TipoStep.TempoInfinito
                Return "OpeInf"
            Case Else
                Return String.Empty
        End Select

    End Function

    ''' <summary>
    ''' Sets default supports 100 in from each end when the beam is longer than 200, otherwise at
    ''' the ends. Example: a beam from 0 to 1000 gives supports at 100 and 900, which the overload
    ''' stores as offsets of 100 and 100.
    ''' </summary>
    Friend Sub sp3_aggiungi_step(ByVal tp As TipoStep, ByVal tem As Int32, ByVal des As String)
        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        If (x0 + 200.0 < x1) Then
            x0 += 100.0
            x1 -= 100.0

        End If
        Call sp3_aggiungi_step(tp, tem, des, x0, x1)
    End Sub

    ''' <summary>
    ''' Appends the step at slot sp2_numero, so the arrays must already have room for it. Supports
    ''' are kept as distances from the beam ends (xv0 - x0 and x1 - xv1). sp3_xapp_sx_ and
    ''' sp3_xapp_dx_ turn them back into abscissae, so they follow the beam ends if those change.
    ''' </summary>
    Friend Sub sp3_aggiungi_step(ByVal tp As TipoStep, ByVal tem As Int32, ByVal des As String, ByVal xv0 As Double, ByVal xv1 As Double)

        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)

        sp2_tipo(sp2_numero) = tp
        sp2_descr(sp2_numero) = des
        sp2_tempo(sp2_numero) = tem
        ' Only row 0 of the loss tables is set: 1 for a step at infinite time and 0 for every
        ' other type.
        If tp = TipoStep.TempoInfinito Then
            sp2_pertot(0, sp2_numero) = 1.0
            sp2_ritiro(0, sp2_numero) = 1.0
            sp2_fluage(0, sp2_numero) = 1.0
            sp2_rilass(0, sp2_numero) = 1.0

        Else
            sp2_pertot(0, sp2_numero) = 0.0
            sp2_ritiro(0, sp2_numero) = 0.0
            sp2_fluage(0, sp2_numero) = 0.0
            sp2_rilass(0, sp2_numero) = 0.0

        End If

        sp2_XAppSX(sp2_numero) = xv0 - x0
        sp2_XAppDX(sp2_numero) = x1 - xv1
        ' Both support-type pointers start at type 0 of the ap2_ tables.
        sp2_PAppSX(sp2_numero) = 0
        sp2_PAppDX(sp2_numero) = 0
        sp2_numero += 1

    End Sub


    ''' <summary>
    ''' Deletes a step. First it removes its cases and the conditions that start there and span at
    ''' most one step. Then it renumbers the references to later steps, and only after that shifts
    ''' the step table. The deletions compare against the old numbering, so they must run before the
    ''' renumbering.
    ''' </summary>
    Friend Sub sp3_elimina_step(ByVal pstep As Int32)
        Dim ist As Int32     'indice temporaneo step

        'carichi
        ist = 0
        ' A While loop is needed because cs3_elimina_caso moves the next case into slot ist, so
        ' the index advances only when nothing was removed.
        While ist < cs2_numero    'indice 0
            If cs2_pstep(ist) = pstep Then
                cs3_elimina_caso(ist)
            Else
                ist += 1
            End If
        End While
        'condizioni
        ist = 0
        While ist < cd2_numero    'indice 0
            ' A condition that starts here but spans more steps, according to cd3_numero_step_, is
            ' kept and renumbered below rather than deleted.
            If cd2_pstep1(ist) = pstep AndAlso cd3_numero_step_(ist) <= 1 Then
                cd3_elimina_condizione(ist)
            Else
                ist += 1
            End If
        End While
        'i casi e le condizioni degli step successivi scalano di uno
        For ist = 0 To cs2_numero - 1
            If cs2_pstep(ist) > pstep Then cs2_pstep(ist) -= 1
        Next
        For ist = 0 To cd2_numero - 1
            If cd2_pstep1(ist) > pstep Then cd2_pstep1(ist) -= 1
            ' The end step is also decremented when it equals the removed step, so such a
            ' condition then ends on the step before it.
            If cd2_pstep2(ist) >= pstep Then cd2_pstep2(ist) -= 1
        Next
        'Step
        For ist = pstep To sp2_numero - 1
            sp3_copia_step(ist + 1, ist)
        Next

        'diminuisco il numero degli STEP
        sp2_numero -= 1

    End Sub

    ''' <summary>
    ''' Copies a whole step record. Only row 0 of the four loss arrays is copied.
    ''' </summary>
    Friend Sub sp3_copia_step(ByVal indori As Int32,
                             ByVal inddes As Int32)
        'Step
        sp2_tipo(inddes) = sp2_tipo(indori)
        sp2_descr(inddes) = sp2_descr(indori)     'descrizione 20
        sp2_tempo(inddes) = sp2_tempo(indori)     'giorni trascorsi dal precedente
        sp2_pertot(0, inddes) = sp2_pertot(0, indori)     'perdite
        sp2_ritiro(0, inddes) = sp2_ritiro(0, indori)     'perdite
        sp2_fluage(0, inddes) = sp2_fluage(0, indori)     'perdite
        sp2_rilass(0, inddes) = sp2_rilass(0, indori)     'perdite
        'Geometria e appoggi 
        sp2_XAppSX(inddes) = sp2_XAppSX(indori)     'appoggio sinistro
        sp2_XAppDX(inddes) = sp2_XAppDX(indori)     'appoggio destro
        'appoggi
        sp2_PAppSX(inddes) = sp2_PAppSX(indori)     'appoggio sinistro
        sp2_PAppDX(inddes) = sp2_PAppDX(indori)     'appoggio destro

    End Sub

#End Region

    'GESTIONE APPOGGI
#Region "GESTIONE APPOGGI"

    ''' <summary>
    ''' Returns one of six abscissae for the step. For a support of type Ralla, the support point is
    ''' split into two points half of ap2_DisRal before and after its position. Example: x0 = 0,
    ''' XAppSX = 100 and a Ralla with DisRal 40 give 80 for indice 1 and 120 for indice 2. A simple
    ''' support gives 100 for both. Any index other than 0 to 4 returns the beam end x1.
    ''' </summary>
    Public Function sp3_xappoggio_(ByVal indice As Int32,
                                  ByVal pstep As Int32) As Double
        Dim dx As Double
        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        '0 inizio trave
        '1 appoggio sinistro
        '2 appoggio sinistro est.
        '3 appoggio destro
        '4 appoggio destro est.
        '5 fine trave
        If indice = 0 Then
            Return x0

        ElseIf indice = 1 Then
            dx = x0 + sp2_XAppSX(pstep)
            If g_db.ap2_apptip(g_db.sp2_PAppSX(pstep)) = TipoAppoggio.Ralla Then
                dx -= g_db.ap2_DisRal(g_db.sp2_PAppSX(pstep)) / 2.0
            End If
            Return dx

        ElseIf indice = 2 Then
            dx = x0 + sp2_XAppSX(pstep)
            If g_db.ap2_apptip(g_db.sp2_PAppSX(pstep)) = TipoAppoggio.Ralla Then
                dx += g_db.ap2_DisRal(g_db.sp2_PAppSX(pstep)) / 2.0
            End If
            Return dx

        ElseIf indice = 3 Then
            dx = x1 - sp2_XAppDX(pstep)
            If g_db.ap2_apptip(g_db.sp2_PAppDX(pstep)) = TipoAppoggio.Ralla Then
                dx -= g_db.ap2_DisRal(g_db.sp2_PAppDX(pstep)) / 2.0
            End If
            Return dx

        ElseIf indice = 4 Then
            dx = x1 - sp2_XAppDX(pstep)
            If g_db.ap2_apptip(g_db.sp2_PAppDX(pstep)) = TipoAppoggio.Ralla Then
                dx += g_db.ap2_DisRal(g_db.sp2_PAppDX(pstep)) / 2.0
            End If
            Return dx

        Else
            Return x1

        End If

    End Function

    ''' <summary>
    ''' Turns the stored left offset back into an abscissa from the beam start.
    ''' </summary>
    Public Function sp3_xapp_sx_(ByVal pstep As Int32) As Double
        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        Return x0 + sp2_XAppSX(pstep)
    End Function

    ''' <summary>
    ''' Turns the stored right offset back into an abscissa measured back from the beam end.
    ''' </summary>
    Public Function sp3_xapp_dx_(ByVal pstep As Int32) As Double
        Dim x0, x1 As Double
        Call ln3_estremi_x_intera_trave(x0, x1)
        Return x1 - sp2_XAppDX(pstep)
    End Function

    '*****************************************************************
    'Nuvi verifiche ai 26 Febbraio 2014 -
    '*****************************************************************

    Public Function sp3_ritiro_(ByVal pstep As Int32) As Double
        ' sp2_perdite(0) chooses the source of the factor. Mode 0 returns the total-loss value for
        ' the step, and mode 1 the shrinkage value. In mode 2 with nr2_attiva = 0, the result is 1
        ' for a step at infinite time and 0 otherwise. Every other path reaches the final Return
        ' 1.
        Select Case sp2_perdite(0)
            Case 0
                Return sp2_pertot(0, pstep)
            Case 1
                Return sp2_ritiro(0, pstep)
            Case 2
                If nr2_attiva = 1 Then

                ElseIf nr2_attiva = 0 Then
                    If sp2_tipo(pstep) = TipoStep.TempoInfinito Then
                        Return 1
                    Else
                        Return 0
                    End If
                End If
        End Select
        Return 1
    End Function

    Public Function sp3_fluage_(ByVal pstep As Int32) As Double
        ' Same selection as sp3_ritiro_, with mode 1 reading the creep table sp2_fluage.
        Select Case sp2_perdite(0)
            Case 0
                Return sp2_pertot(0, pstep)
            Case 1
                Return sp2_fluage(0, pstep)
            Case 2
                If nr2_attiva = 1 Then

                ElseIf nr2_attiva = 0 Then
                    If sp2_tipo(pstep) = TipoStep.TempoInfinito Then
                        Return 1
                    Else
                        Return 0
                    End If
                End If
        End Select
        Return 1
    End Function

    Public Function sp3_rilass_(ByVal pstep As Int32) As Double
        ' Same selection as sp3_ritiro_, with mode 1 reading the relaxation table sp2_rilass.
        Select Case sp2_perdite(0)
            Case 0
                Return sp2_pertot(0, pstep)
            Case 1
                Return sp2_rilass(0, pstep)
            Case 2
                If nr2_attiva = 1 Then

                ElseIf nr2_attiva = 0 Then
                    If sp2_tipo(pstep) = TipoStep.TempoInfinito Then
                        Return 1
                    Else
                        Return 0
                    End If
                End If
        End Select
        Return 1
    End Function

#End Region

    'APPOGGI
#Region "APPOGGI"

    ''' <summary>
    ''' With tipo True and a listed support type, gives "Tipo n (kind)". Otherwise, including
    ''' unlisted types, gives "Appoggio n". Numbering is 1-based.
    ''' </summary>
    Friend Function ap3_nome_appoggio_(ByVal papp As Int32, ByVal tipo As Boolean) As String
        If tipo Then
            Select Case ap2_apptip(papp)
                Case TipoAppoggio.Semplice
                    Return String.Format("Tipo {0} (App. Semplice)", papp + 1)
                Case TipoAppoggio.Ralla
                    Return String.Format("Tipo {0} (Ralla)", papp + 1)
                Case TipoAppoggio.Cavo
                    Return String.Format("Tipo {0} (Cavo)", papp + 1)
            End Select
        End If
        Return String.Format("Appoggio {0}", papp + 1)
    End Function

    Friend Function ap3_descr_appoggio_(ByVal papp As Int32) As String
        Select Case ap2_apptip(papp)
            Case TipoAppoggio.Semplice
                Return String.Format("{0} (App. Semplice)", papp + 1)
            Case TipoAppoggio.Ralla
                ' The Ralla width is printed rounded with no decimals by the N0 format.
                Return String.Format("{0} (Ralla {1:N0}cm)", papp + 1, ap2_DisRal(papp))
            Case TipoAppoggio.Cavo
                Return String.Format("{0} (Cavo)", papp + 1)
            Case Else
                Return String.Format("Appoggio {0}", papp + 1)
        End Select
    End Function

#End Region

    'GESTIONE DEI CASI E DELLE CONDIZIONI 
#Region "GESTIONE DEI CASI E DELLE CONDIZIONI"

    'Gestione dei carichi
#Region "Carichi"

    ''' <summary>
    ''' Counts only user loads, which occupy slots 0 to cr2_nroute - 1.
    ''' </summary>
    Friend Function cr3_numero_ute_(ByVal tc As TipoCarico) As Int32
        Dim nc As Int32 = 0
        For i As Int32 = 0 To cr2_nroute - 1
            If cr2_tipo(i) = tc Then nc += 1
        Next
        Return nc
    End Function

    Friend Function cr3_numero_aut_(ByVal tc As TipoCarico) As Int32
        Dim nc As Int32 = 0
        ' Automatic loads occupy slots 100 to 100 + cr2_nroaut - 1 of the same arrays.
        For i As Int32 = 100 To 100 + cr2_nroaut - 1
            If cr2_tipo(i) = tc Then nc += 1
        Next
        Return nc
    End Function

    ''' <summary>
    ''' Returns the absolute slot of the ic-th (0-based) user load of type tc, or -1 when ic is
    ''' negative or there are too few. Example: with types Concentrato, Distribuito, Concentrato,
    ''' the call with ic = 1 and tc = Concentrato returns 2.
    ''' </summary>
    Friend Function cr3_indice_da_tipo_ute_(ByVal ic As Int32, ByVal tc As TipoCarico) As Int32
        If ic < 0 Then Return -1

        Dim nc As Int32 = 0
        For i As Int32 = 0 To cr2_nroute - 1
            If cr2_tipo(i) = tc Then
                If nc = ic Then
                    Return i
                Else
                    nc += 1
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Same search over the automatic loads. A match is returned as its absolute slot, which is 100
    ''' or more.
    ''' </summary>
    Friend Function cr3_indice_da_tipo_aut_(ByVal ic As Int32, ByVal tc As TipoCarico) As Int32
        If ic < 0 Then Return -1
        Dim nc As Int32 = 0
        For i As Int32 = 100 To 100 + cr2_nroaut - 1
            If cr2_tipo(i) = tc Then
                If nc = ic Then
                    Return i
                Else
                    nc += 1
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Slots below 100 are user loads. Automatic loads are numbered from 1 by subtracting 100, so
    ''' slot 102 becomes "Car. auto. 3".
    ''' </summary>
    Friend Function cr3_nome_carico_(ByVal pcar As Int32, ByVal desc As Boolean) As String
        If pcar < 100 Then
            If desc Then
                If cr2_descr(pcar).Length > 0 Then
                    Return String.Format("Carico {0} ({1})", pcar + 1, cr2_descr(pcar))
                Else
                    Return String.Format("Carico {0}", pcar + 1)
                End If
            Else
                Return String.Format("Carico {0}", pcar + 1)
            End If
        Else
            If desc Then
                If cr2_descr(pcar).Length > 0 Then
                    Return String.Format("Car. auto. {0} ({1})", pcar - 100 + 1, cr2_descr(pcar))
                Else
                    Return String.Format("Car. auto. {0}", pcar - 100 + 1)
                End If
            Else
                Return String.Format("Car. auto. {0}", pcar - 100 + 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Gives the resultant force and moment of one load. Types not listed leave both at 0. A
    ''' trapezoid's force is its area. Example: values 2 and 4 over 100 to 300 give 0.5 × 6 × 200 =
    ''' 600. A couple gives only a moment.
    ''' </summary>
    Friend Sub cr3_totale(ByVal pcar As Int32,
                         ByRef foy As Double,
                         ByRef mom As Double)

        foy = 0.0
        mom = 0.0
        Select Case cr2_tipo(pcar)
            Case TipoCarico.Concentrato
                foy = cr2_val1(pcar)
                mom = 0.0

            Case TipoCarico.Distribuito
                Dim x0, x1 As Double
                Call ln3_estremi_x_intera_trave(x0, x1)
                ' A distributed load always acts over the whole beam, so its stored positions are
                ' not used here.
                foy = cr2_val1(pcar) * (x1 - x0)
                mom = 0.0

            Case TipoCarico.Trapezio
                foy = 0.5 * (cr2_val1(pcar) + cr2_val2(pcar)) * (cr2_xca2(pcar) - cr2_xca1(pcar))
                mom = 0.0

            Case TipoCarico.CoppiaConcentrata
                foy = 0.0
                mom = cr2_val1(pcar)

        End Select

    End Sub

    ''' <summary>
    ''' The blank slot must be added first, because that call increments cr2_nroute and the filler
    ''' then writes into the last slot, cr2_nroute - 1.
    ''' </summary>
    Friend Sub cr3_aggiungi_concentrato_ute(ByVal pcond As Int32,
                                           ByVal x As Double,
                                           ByVal v As Double,
                                           ByVal des As String)
        Call cr3_aggiungi_carico_ute()
        Call cr3_imposta_concentrato(cr2_nroute - 1, pcond, x, v, des)
    End Sub

    Friend Sub cr3_aggiungi_distribuito_ute(ByVal pcond As Int32,
                                           ByVal v As Double,
                                           ByVal des As String)
        Call cr3_aggiungi_carico_ute()
        Call cr3_imposta_distribuito(cr2_nroute - 1, pcond, v, des)
    End Sub

    Friend Sub cr3_aggiungi_trapezio_ute(ByVal pcond As Int32,
                                        ByVal x0 As Double, ByVal x1 As Double,
                                        ByVal v0 As Double, ByVal v1 As Double,
                                        ByVal des As String)
        Call cr3_aggiungi_carico_ute()
        Call cr3_imposta_trapezio(cr2_nroute - 1, pcond, x0, x1, v0, v1, des)
    End Sub

    Friend Sub cr3_aggiungi_coppia_ute(ByVal pcond As Int32,
                                      ByVal x As Double,
                                      ByVal v As Double,
                                      ByVal des As String)
        Call cr3_aggiungi_carico_ute()
        Call cr3_imposta_coppia(cr2_nroute - 1, pcond, x, v, des)
    End Sub

    ''' <summary>
    ''' Resets every field of the next user slot, so data left there by earlier deletions or by
    ''' cr3_svuota_carichi_ute is overwritten.
    ''' </summary>
    Friend Sub cr3_aggiungi_carico_ute()
        cr2_tipo(cr2_nroute) = TipoCarico.Concentrato
        cr2_descr(cr2_nroute) = String.Empty
        cr2_val1(cr2_nroute) = 0.0
        cr2_val2(cr2_nroute) = 0.0
        cr2_xca1(cr2_nroute) = 0.0
        cr2_xca2(cr2_nroute) = 0.0
        cr2_pcond(cr2_nroute) = 0
        cr2_livdis(cr2_nroute) = 0
        cr2_nroute += 1
    End Sub

    Friend Sub cr3_aggiungi_carico_aut()
        ' Same reset as cr3_aggiungi_carico_ute, at slot 100 + cr2_nroaut.
        cr2_tipo(100 + cr2_nroaut) = TipoCarico.Concentrato
        cr2_descr(100 + cr2_nroaut) = String.Empty
        cr2_val1(100 + cr2_nroaut) = 0.0
        cr2_val2(100 + cr2_nroaut) = 0.0
        cr2_xca1(100 + cr2_nroaut) = 0.0
        cr2_xca2(100 + cr2_nroaut) = 0.0
        cr2_pcond(100 + cr2_nroaut) = 0
        cr2_livdis(100 + cr2_nroaut) = 0
        cr2_nroaut += 1
    End Sub

    Friend Sub cr3_elimina_carico(ByVal pcar As Int32)
        ' The slot alone tells which list a load belongs to: below 100 for user loads, from 100
        ' for automatic ones.
        If pcar < 100 Then
            Call cr3_elimina_carico_ute(pcar)
        Else
            Call cr3_elimina_carico_aut(pcar)
        End If

    End Sub

    Friend Sub cr3_elimina_carico_ute(ByVal pcar As Int32)
        ' Shifts the later user loads down one slot. The old last slot keeps its data but falls
        ' outside the count.
        For i As Int32 = pcar To cr2_nroute - 2
            Call cr3_copia_carico(i + 1, i)
        Next
        cr2_nroute -= 1
    End Sub

    Friend Sub cr3_elimina_carico_aut(ByVal pcar As Int32)
        ' pcar is an absolute slot (100 or more), so the upper bound is also absolute.
        For i As Int32 = pcar To 100 + cr2_nroaut - 2
            Call cr3_copia_carico(i + 1, i)
        Next
        cr2_nroaut -= 1
    End Sub

    'svuota i carichi utente
    Friend Sub cr3_svuota_carichi_ute()
        ' Only the count is reset. Old values stay in the arrays until the add routines overwrite
        ' them.
        cr2_nroute = 0
    End Sub

    'svuota i carichi automatici
    Friend Sub cr3_svuota_carichi_aut()
        cr2_nroaut = 0
    End Sub

    'inserimento di un carico
    Friend Sub cr3_inserisci_carico_ute(ByVal ind As Int32)

        ' Copies from the top down so that no entry is overwritten before it moves. Example: with
        ' 3 loads and ind = 1, slot 2 moves to 3, then slot 1 moves to 2, and slot 1 is reset.
        For i As Int32 = cr2_nroute To ind + 1 Step -1
            Call cr3_copia_carico(i - 1, i)
        Next

        cr2_nroute += 1

        cr2_tipo(ind) = TipoCarico.Concentrato
        cr2_descr(ind) = String.Empty
        cr2_val1(ind) = 0.0
        cr2_val2(ind) = 0.0
        cr2_xca1(ind) = 0.0
        cr2_xca2(ind) = 0.0
        cr2_pcond(ind) = 0
        cr2_livdis(ind) = 0

    End Sub

    ''' <summary>
    ''' Copies every field of a load record, including cr2_livdis, which the imposta routines leave
    ''' untouched.
    ''' </summary>
    Friend Sub cr3_copia_carico(ByVal indori As Int32,
                               ByVal inddes As Int32)

        cr2_tipo(inddes) = cr2_tipo(indori)
        cr2_descr(inddes) = cr2_descr(indori)
        cr2_val1(inddes) = cr2_val1(indori)
        cr2_val2(inddes) = cr2_val2(indori)
        cr2_xca1(inddes) = cr2_xca1(indori)
        cr2_xca2(inddes) = cr2_xca2(indori)
        cr2_pcond(inddes) = cr2_pcond(indori)
        cr2_livdis(inddes) = cr2_livdis(indori)

    End Sub

    ''' <summary>
    ''' Value and position go into both slots, so code that reads val2 or xca2 sees the same point.
    ''' cr2_livdis keeps whatever the slot held.
    ''' </summary>
    Friend Sub cr3_imposta_concentrato(ByVal pcar As Int32,
                                        ByVal pcond As Int32,
                                        ByVal x As Double,
                                        ByVal v As Double,
                                        ByVal des As String)
        cr2_tipo(pcar) = TipoCarico.Concentrato
        cr2_descr(pcar) = des
        cr2_val1(pcar) = v
        cr2_val2(pcar) = v
        cr2_xca1(pcar) = x
        cr2_xca2(pcar) = x
        cr2_pcond(pcar) = pcond
    End Sub

    Friend Sub cr3_imposta_distribuito(ByVal pcar As Int32,
                                      ByVal pcond As Int32,
                                      ByVal v As Double,
                                      ByVal des As String)
        cr2_tipo(pcar) = TipoCarico.Distribuito
        cr2_descr(pcar) = des
        cr2_val1(pcar) = v
        cr2_val2(pcar) = v
        ' Positions are zeroed because cr3_estremi and cr3_totale take a distributed load over the
        ' whole beam.
        cr2_xca1(pcar) = 0.0
        cr2_xca2(pcar) = 0.0
        cr2_pcond(pcar) = pcond
    End Sub

    Friend Sub cr3_imposta_trapezio(ByVal pcar As Int32,
                                   ByVal pcond As Int32,
                                   ByVal x0 As Double, ByVal x1 As Double,
                                   ByVal v0 As Double, ByVal v1 As Double,
                                   ByVal des As String)
        cr2_tipo(pcar) = TipoCarico.Trapezio
        cr2_descr(pcar) = des
        ' Keeps xca1 <= xca2 and swaps the values together. Example: x0 = 300, x1 = 100, v0 = 5,
        ' v1 = 2 are stored as xca1 = 100, val1 = 2 and xca2 = 300, val2 = 5.
        If x0 > x1 Then
            cr2_val1(pcar) = v1
            cr2_val2(pcar) = v0
            cr2_xca1(pcar) = x1
            cr2_xca2(pcar) = x0
        Else
            cr2_val1(pcar) = v0
            cr2_val2(pcar) = v1
            cr2_xca1(pcar) = x0
            cr2_xca2(pcar) = x1
        End If
        cr2_pcond(pcar) = pcond
    End Sub

    Friend Sub cr3_imposta_coppia(ByVal pcar As Int32,
                                 ByVal pcond As Int32,
                                 ByVal x As Double,
                                 ByVal v As Double,
                                 ByVal des As String)
        cr2_tipo(pcar) = TipoCarico.CoppiaConcentrata
        cr2_descr(pcar) = des
        cr2_val1(pcar) = v
        cr2_val2(pcar) = v
        cr2_xca1(pcar) = x
        cr2_xca2(pcar) = x
        cr2_pcond(pcar) = pcond
    End Sub

    ''' <summary>
    ''' Removes every user and automatic load of condition pcond. When elicond is True, it also
    ''' decrements larger condition pointers, to match a condition table from which pcond has been
    ''' removed. While loops are used because each deletion moves the next load into slot i.
    ''' </summary>
    Friend Sub cr3_elimina_carichi_cond(ByVal pcond As Int32,
                                       ByVal elicond As Boolean)
        Dim i As Int32

        i = 0
        While i < cr2_nroute   'indice 0
            If cr2_pcond(i) = pcond Then
                Call cr3_elimina_carico_ute(i)
            Else
                If elicond AndAlso cr2_pcond(i) > pcond Then
                    cr2_pcond(i) -= 1
                End If
                i += 1
            End If
        End While

        i = 100
        While i < 100 + cr2_nroaut   'indice 0
            If cr2_pcond(i) = pcond Then
                ' i is the absolute slot, which is what cr3_elimina_carico_aut expects.
                Call cr3_elimina_carico_aut(i)
            Else
                If elicond AndAlso cr2_pcond(i) > pcond Then
                    cr2_pcond(i) -= 1
                End If
                i += 1
            End If
        End While

    End Sub

    ''' <summary>
    ''' Tells whether two loads' x ranges overlap. A distributed load overlaps everything. When
    ''' either range is a single point, the test is inclusive, so touching counts. For two proper
    ''' spans it is strict. Example: a point at 200 overlaps the span 100 to 200, but the spans 100
    ''' to 200 and 200 to 300 do not overlap.
    ''' </summary>
    Friend Function cr3_interseca_(ByVal pcar0 As Int32, ByVal pcar1 As Int32) As Boolean
        Dim x0, x1, y0, y1 As Double

        If cr2_tipo(pcar0) = TipoCarico.Distribuito OrElse
            cr2_tipo(pcar1) = TipoCarico.Distribuito Then Return True

        Call cr3_estremi(pcar0, x0, y0)
        Call cr3_estremi(pcar1, x1, y1)

        If x0 = y0 OrElse x1 = y1 Then
            If x0 > y1 OrElse y0 < x1 Then Return False
        Else
            If x0 >= y1 OrElse y0 <= x1 Then Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Gives the x range a load occupies. A couple has no length of its own, so it is given a width
    ''' d equal to a global parameter times the beam's x extent from ln3_estremi_xy, centred on its
    ''' position. Example: a factor of 0.02 on a 1000-long beam puts a couple at 400 over 390 to
    ''' 410.
    ''' </summary>
    Friend Sub cr3_estremi(ByVal pcar As Int32,
                          ByRef x0 As Double, ByRef x1 As Double)

        Dim a, b As G2dPunto
        Dim d As Double

        Call ln3_estremi_xy(False, a, b)
        d = g_dp.ParGlo(0).ParDouble(5) * (b.x - a.x)

        Select Case cr2_tipo(pcar)
            Case TipoCarico.Concentrato
                x0 = cr2_xca1(pcar)
                x1 = cr2_xca1(pcar)

            Case TipoCarico.Distribuito
                Call ln3_estremi_x_intera_trave(x0, x1)

            Case TipoCarico.Trapezio
                x0 = cr2_xca1(pcar)
                x1 = cr2_xca2(pcar)

            Case TipoCarico.CoppiaConcentrata
                x0 = cr2_xca1(pcar) - d * 0.5
                x1 = cr2_xca1(pcar) + d * 0.5

        End Select

    End Sub

    ''' <summary>
    ''' A load counts as used exactly when its condition is used.
    ''' </summary>
    Friend Function cr3_utilizzato_(ByVal pcar As Int32) As Boolean
        Return cd3_utilizzata_(cr2_pcond(pcar))
    End Function

    Friend Function cr3_numero_utilizzati_() As Int32
        ' Counts used loads across both the user and the automatic ranges.
        Dim ni As Int32 = 0
        For i As Int32 = 0 To cr2_nroute - 1
            If cr3_utilizzato_(i) Then ni += 1
        Next
        For i As Int32 = 100 To 100 + cr2_nroaut - 1
            If cr3_utilizzato_(i) Then ni += 1
        Next
        Return ni
    End Function

#End Region

    'Gestione delle condizioni 
#Region "Gestione delle condizioni"

    ''' <summary>
    ''' Same palette mapping as sp3_colore_.
    ''' </summary>
    Friend Function cd3_colore_(ByVal pcond As Int32) As Color
        Return Col.Arcobaleno15(2 * pcond, False, False)
    End Function

    Friend Function cd3_colore_(ByVal pcond As Int32, ByVal ca As Single) As Color
        Return Col.MoltiplicaAlpha(cd3_colore_(pcond), ca)
    End Function

    Friend Function cd3_numero_(ByVal tc As TipoCondizione) As Int32
        'n°delle condizioni del tipo richiesto
        Dim nt As Int32 = 0
        For i As Int32 = 0 To cd2_numero - 1
            If cd2_tipo(i) = tc Then
                nt += 1
            End If
        Next
        Return nt
    End Function

    ''' <summary>
    ''' Maps a condition type to a 0-based index. Altro gives 13, Deformazioni_impresse gives 14,
    ''' and any other type gives its value minus 100. cd3_tipo_da_indice_ is the inverse. Example: a
    ''' type of value 103 maps to index 3 and back.
    ''' </summary>
    Friend Function cd3_indice_da_tipo_(ByVal tc As TipoCondizione) As Int32
        Select Case tc
            Case TipoCondizione.Altro
                Return 13
            Case TipoCondizione.Deformazioni_impresse
                Return 14
            Case Else
                Return tc - 100
        End Select
    End Function

    Friend Function cd3_tipo_da_indice_(ByVal ind As Int32) As TipoCondizione
        Select Case ind
            Case 13
                Return TipoCondizione.Altro
            Case 14
                Return TipoCondizione.Deformazioni_impresse
            Case Else
                Return CType(ind + 100, TipoCondizione)
        End Select
    End Function

    ''' <summary>
    ''' Leaves out only the two self-weight types. Deformazioni_impresse is still counted, even
    ''' though cd3_fissa_ treats it as fixed.
    ''' </summary>
    Friend Function cd3_numero_non_fisse_() As Int32
        'n°delle condizioni essenzialmente " normale"
        Dim nt As Int32 = 0
        For i As Int32 = 0 To cd2_numero - 1
            If cd2_tipo(i) <> TipoCondizione.Peso_Proprio_Trave AndAlso
                cd2_tipo(i) <> TipoCondizione.Peso_Proprio_Soletta Then
                nt += 1
            End If
        Next
        Return nt
    End Function

    Friend Function cd3_fissa_(ByVal pcond As Int32) As Boolean
        Return cd3_fissa_(cd2_tipo(pcond))
    End Function

    ''' <summary>
    ''' Self-weight of beam and slab and imposed deformations are the fixed types.
    ''' </summary>
    Friend Function cd3_fissa_(ByVal tcond As TipoCondizione) As Boolean
        If tcond = TipoCondizione.Peso_Proprio_Trave OrElse
            tcond = TipoCondizione.Peso_Proprio_Soletta OrElse
            tcond = TipoCondizione.Deformazioni_impresse Then
            Return True
        End If
        Return False
    End Function

    Friend Sub cd3_aggiungi_condizione(ByVal tc As TipoCondizione,
                                      ByVal pstep0 As Int32,
                                      ByVal pstep1 As Int32,
                                      ByVal des As String)

        ' Appends at slot cd2_numero. The first argument is stored as the start step and the
        ' second as the end step.
        cd2_tipo(cd2_numero) = tc
        cd2_descr(cd2_numero) = des
        cd2_pstep1(cd2_numero) = pstep0
        cd2_pstep2(cd2_numero) = pstep1

        ' Sets all 16 entries to -1 for each existing step. cd3_inserisci_condizione sets them to
        ' 0 instead.
        For i As Int32 = 0 To sp2_numero - 1
            For j As Int32 = 0 To 15
                cd2_pundgr(cd2_numero, i, j) = -1
            Next
        Next

        cd2_livdis(cd2_numero) = 0
        cd2_ccodis(cd2_numero) = 1.0
        cd2_cdidis(cd2_numero) = 1.0
        cd2_numero += 1

    End Sub

    'inserimento di una condizione
    Friend Sub cd3_inserisci_condizione(ByVal ind As Int32)
        Dim i As Int32
        Dim j As Int32

        ' Shifts from the top down, as cr3_inserisci_carico_ute does. The new slot then gets
        ' defaults: Permanenti, start step 0, end step -1, and all entries zero.
        For i = cd2_numero To ind + 1 Step -1
            Call cd3_copia_condizione(i - 1, i)
        Next

        cd2_numero += 1
        cd2_tipo(ind) = TipoCondizione.Permanenti
        cd2_descr(ind) = String.Empty
        cd2_pstep1(ind) = 0
        cd2_pstep2(ind) = -1
        For i = 0 To sp2_numero - 1
            For j = 0 To 15
                cd2_pundgr(ind, i, j) = 0
            Next
        Next
        cd2_livdis(ind) = 0
        cd2_ccodis(ind) = 1.0
        cd2_cdidis(ind) = 1.0

        'la copia delle risposte è sincronizzata col database
        'solo gli indici devono essere allineati

        'modifica indici carichi
        For i = 0 To cr2_nroute - 1
            ' Every reference at ind or above is incremented. Loads and combinations then keep
            ' pointing at the same condition after it has moved up one slot.
            If cr2_pcond(i) >= ind Then cr2_pcond(i) += 1
        Next
        For i = 100 To 100 + cr2_nroaut - 1
            If cr2_pcond(i) >= ind Then cr2_pcond(i) += 1
        Next

        'modifica indici combinazioni
        For i = 0 To cs2_numero - 1
            For j = 0 To cs2_numcd(i) - 1
                If cs2_puncd(i, j) >= ind Then cs2_puncd(i, j) += 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' First shifts the condition table and lowers the count. Then it deletes the loads of pcond
    ''' and decrements larger load pointers. Finally, cs3_elimina_condizione removes pcond from each
    ''' combination.
    ''' </summary>
    Friend Sub cd3_elimina_condizione(ByVal pcond As Int32)
        Dim i As Int32
        Dim j As Int32

        For i = pcond To cd2_numero - 2
            Call cd3_copia_condizione(i + 1, i)
        Next

        cd2_numero -= 1
        'carichi
        Call cr3_elimina_carichi_cond(pcond, True)

        'combinazioni
        For j = 0 To cs2_numero - 1
            Call cs3_elimina_condizione(j, pcond)
        Next

    End Sub

    'svuota le condizioni
    Friend Sub cd3_svuota_condizioni()
        ' Removes from the end, so the table needs no shifting. Each call still clears that
        ' condition's loads and its combination references.
        While cd2_numero > 0
            cd3_elimina_condizione(cd2_numero - 1)
        End While
    End Sub

    ''' <summary>
    ''' Copies a whole condition record. cd2_pundgr is copied only for the first sp2_numero steps,
    ''' with 16 entries each.
    ''' </summary>
    Friend Sub cd3_copia_condizione(ByVal indori As Int32, ByVal inddes As Int32)
        Dim i As Int32
        Dim j As Int32

        cd2_tipo(inddes) = cd2_tipo(indori)
        cd2_descr(inddes) = cd2_descr(indori)
        'link agli inizi e fine condizioni su OpOsSp
        cd2_pstep1(inddes) = cd2_pstep1(indori)
        cd2_pstep2(inddes) = cd2_pstep2(indori)
        'polinomio condizione
        For i = 0 To sp2_numero - 1
            For j = 0 To 15
                cd2_pundgr(inddes, i, j) = cd2_pundgr(indori, i, j)
            Next
        Next
        cd2_livdis(inddes) = cd2_livdis(indori)
        cd2_ccodis(inddes) = cd2_ccodis(indori)
        cd2_cdidis(inddes) = cd2_cdidis(indori)

    End Sub

#End Region

#End Region

End Class 'Fine DbTravPrec
