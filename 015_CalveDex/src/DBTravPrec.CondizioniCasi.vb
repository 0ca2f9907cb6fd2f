' Works on the load conditions and load cases of a beam model, held as parallel arrays indexed by
' position, and supplies the text, counting and editing routines that use them. A condition is
' active over a range of steps and owns the loads whose cr2_pcond points to it. Those loads can be
' summed, or split into disjoint height levels. A case is an ordered list of condition indices
' with multipliers, tied to one step. Loads sit in two index ranges, one from 0 with cr2_nroute
' entries and one from 100 with cr2_nroaut entries, and every per-condition routine walks both.
' The level routines must run before cd3_livello_altezza_carico_ and cd3_livello_altezza_, which
' read the scale factors and level numbers those routines store.
Partial Friend Class DBTravPrec

#Region "Variabili per 'CaricoInTrave'"

#End Region

#Region "Variabili per 'CondizioneDiCarico'"

    ' cd2_pundgr(i, j, k)   coinvolgimento delle singole condizioni dell'i-esima
    ' condizione nelle diverse UndGeo nelle diverse fasi
    '	i	indice della condizione
    '	j	indice dello step
    '	k	indice dell'UndGeo (max 16)

    'Livelli di disgiunzione tra carichi-------------------
    '--------------------------------------------------------------

#End Region

#Region "Variabili per 'CondizioneSLU'"

    'condizioni del singolo caso nelle diverse UndGeo
#End Region

#Region "Metodi per 'Condizione di carico'"


    ''' <summary>
    ''' Builds a condition's display name from its zero-based index pcond, shown one-based. With
    ''' indi set and a non-empty description, pcond 2 gives "Condizione 3 (Neve)". With indi alone,
    ''' or with desc but an empty description, it gives "Condizione 3". With desc alone it gives the
    ''' bare description. With both flags False it returns an empty string.
    ''' </summary>
    Friend Function cd3_nome_condizione_(ByVal pcond As Integer, ByVal indi As Boolean, ByVal desc As Boolean) As String

        Dim testo As String = ""

        If indi Then
            If desc Then
                If Me.cd2_descr(pcond).Length > 0 Then
                    testo = String.Format("Condizione {0} ({1})",
                                          pcond + 1, Me.cd2_descr(pcond))
                Else
                    testo = String.Format("Condizione {0}",
                                          pcond + 1)
                End If
            Else
                testo = String.Format("Condizione {0}", pcond + 1)
            End If
        Else
            If desc Then
                If Me.cd2_descr(pcond).Length > 0 Then
                    testo = Me.cd2_descr(pcond)
                Else
                    testo = String.Format("Condizione {0}",
                                          pcond + 1)
                End If
            End If
        End If

        Return testo

    End Function

    ''' <summary>
    ''' Prefixes the one-based index to the long or short type label chosen by est; for pcond 2 of
    ''' type Vento it gives "3) Vento", or "3) Vento  " with the short label's padding.
    ''' </summary>
    Friend Function cd3_etichetta_condizione_(ByVal pcond As Integer, ByVal est As Boolean) As String
        If est Then
            Return String.Format("{0}) {1}", pcond + 1,
                                 cd3_testo_esteso_tipo_(Me.cd2_tipo(pcond)))
        Else
            Return String.Format("{0}) {1}", pcond + 1,
                       cd3_testo_ristretto_tipo_(Me.cd2_tipo(pcond)))
        End If
    End Function

    ''' <summary>
    ''' Maps each listed TipoCondizione value to a full Italian label; any other value falls through
    ''' to an empty string.
    ''' </summary>
    Friend Function cd3_testo_esteso_tipo_(ByVal tc As TipoCondizione) As String
        Select Case tc
            Case TipoCondizione.Permanenti
                Return "Permanenti"
            Case TipoCondizione.Peso_Proprio_Trave
                Return "Peso proprio Trave"
            Case TipoCondizione.Peso_Proprio_Soletta
                Return "Peso proprio Getto Integrativo"
            Case TipoCondizione.Var_A_Abitazione
                Return "Ambienti ad uso residenziale"
            Case TipoCondizione.Var_B_Uffici
                Return "Uffici"
            Case TipoCondizione.Var_C_Ambienti_Affollati
                Return "Ambienti suscettibili di affollamento"
            Case TipoCondizione.Var_D_Uso_Commerciale
                Return "Ambienti ad uso commerciale"
            Case TipoCondizione.Var_E_Biblioteche_Magazzini_Archivi
                Return "Biblioteche archivi magazzini"
            Case TipoCondizione.Var_F_Parcheggi_minore30kN
                Return "Parcheggi autoveicoli meno di 30 kN"
            Case TipoCondizione.Var_G_Parcheggi_maggiore30kN
                Return "Parcheggi autoveicoli maggiori di 30kN"
            Case TipoCondizione.Vento
                Return "Vento"
            Case TipoCondizione.Neve_sotto1000m
                Return "Neve sotto i 1000 m"
            Case TipoCondizione.Neve_sopra1000m
                Return "Neve sopra i 1000 m"
            Case TipoCondizione.Altro
                Return "Altro"
            Case TipoCondizione.Deformazioni_impresse
                Return "Deformazioni Impresse"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Short counterpart of cd3_testo_esteso_tipo_. Most labels are seven characters and several
    ''' end in spaces, which stay in any text built from them. Unlisted values give an empty string.
    ''' </summary>
    Friend Function cd3_testo_ristretto_tipo_(ByVal tc As TipoCondizione) As String
        Select Case tc
            Case TipoCondizione.Permanenti
                Return "Perman."
            Case TipoCondizione.Peso_Proprio_Trave
                Return "PPtrave"
            Case TipoCondizione.Peso_Proprio_Soletta
                Return "PPgetto"
            Case TipoCondizione.Var_A_Abitazione
                Return "A_Abit."
            Case TipoCondizione.Var_B_Uffici
                Return "B_Uff. "
            Case TipoCondizione.Var_C_Ambienti_Affollati
                Return "C_Aff. "
            Case TipoCondizione.Var_D_Uso_Commerciale
                Return "D_Comm."
            Case TipoCondizione.Var_E_Biblioteche_Magazzini_Archivi
                Return "E_Bibl."
            Case TipoCondizione.Var_F_Parcheggi_minore30kN
                Return "F_Inf30"
            Case TipoCondizione.Var_G_Parcheggi_maggiore30kN
                Return "G_Sup30"
            Case TipoCondizione.Vento
                Return "Vento  "
            Case TipoCondizione.Neve_sotto1000m
                Return "NevInf."
            Case TipoCondizione.Neve_sopra1000m
                Return "NevSup."
            Case TipoCondizione.Altro
                Return "Altro "
            Case TipoCondizione.Deformazioni_impresse
                Return "DefImp"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' A condition is active from step cd2_pstep1 on and, unless cd2_pstep2 is -1 (open-ended), up
    ''' to cd2_pstep2 inclusive. With bounds 2 and 4, steps 2 to 4 give True while 1 and 5 give
    ''' False; with bounds 2 and -1, every step from 2 gives True.
    ''' </summary>
    Friend Function cd3_presente_(ByVal pcond As Integer, ByVal pstep As Integer) As Boolean
        If (pstep < Me.cd2_pstep1(pcond)) OrElse
            ((Me.cd2_pstep2(pcond) <> -1) AndAlso
             (pstep > Me.cd2_pstep2(pcond))) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Counts active steps with the same bounds as cd3_presente_, taking an open end as the last
    ''' step sp2_numero - 1. With 6 steps and a start of 2, the result is 6 - 2 = 4 (steps 2 to 5),
    ''' matching cd3_step_.
    ''' </summary>
    Friend Function cd3_numero_step_(ByVal pcond As Integer) As Integer
        If Me.cd2_pstep2(pcond) = -1 Then
            Return Me.sp2_numero - Me.cd2_pstep1(pcond)
        End If
        Return (Me.cd2_pstep2(pcond) - Me.cd2_pstep1(pcond) + 1)
    End Function

    ''' <summary>
    ''' Returns the first and last active step of the condition through the ByRef arguments.
    ''' </summary>
    Friend Sub cd3_step_(ByVal pcond As Integer, ByRef pstep0 As Integer,
                              ByRef pstep1 As Integer)
        pstep0 = Me.cd2_pstep1(pcond)
        pstep1 = Me.cd2_pstep2(pcond)
        ' A negative end marks an open range and becomes the last step index, so callers get a
        ' closed interval.
        If pstep1 < 0 Then pstep1 = Me.sp2_numero - 1
    End Sub

    ''' <summary>
    ''' Counts the loads whose cr2_pcond equals pcond, scanning both storage ranges.
    ''' </summary>
    Friend Function cd3_numero_carichi_(ByVal pcond As Integer) As Integer
        Dim ncar As Integer = 0
        For i As Integer = 0 To Me.cr2_nroute - 1
            If Me.cr2_pcond(i) = pcond Then ncar += 1
        Next
        For i As Integer = 100 To 100 + Me.cr2_nroaut - 1
            If Me.cr2_pcond(i) = pcond Then ncar += 1
        Next
        Return ncar
    End Function

    ''' <summary>
    ''' Same count, restricted to loads whose cr2_tipo equals tc.
    ''' </summary>
    Friend Function cd3_numero_carichi_(ByVal pcond As Integer, ByVal tc As TipoCarico) As Integer
        Dim ncar As Integer = 0
        For i As Integer = 0 To Me.cr2_nroute - 1
            If Me.cr2_pcond(i) = pcond AndAlso Me.cr2_tipo(i) = tc Then ncar += 1
        Next
        For i As Integer = 100 To 100 + Me.cr2_nroaut - 1
            If Me.cr2_pcond(i) = pcond AndAlso Me.cr2_tipo(i) = tc Then ncar += 1
        Next
        Return ncar
    End Function

    ''' <summary>
    ''' Adds up the two totals that cr3_totale returns for each load of the condition. Both outputs
    ''' start at zero, so a condition with no loads yields 0 and 0.
    ''' </summary>
    Friend Sub cd3_somma_carichi(ByVal pcond As Integer,
                                 ByRef foy As Double, ByRef mom As Double)

        foy = 0
        mom = 0
        For i As Integer = 0 To Me.cr2_nroute - 1
            If Me.cr2_pcond(i) = pcond Then
                Dim lfy As Double, lmom As Double
                Me.cr3_totale(i, lfy, lmom)
                foy += lfy
                mom += lmom
            End If
        Next

        For i As Integer = 100 To 100 + Me.cr2_nroaut - 1
            If Me.cr2_pcond(i) = pcond Then
                Dim lfy As Double, lmom As Double
                Me.cr3_totale(i, lfy, lmom)
                foy += lfy
                mom += lmom
            End If
        Next

    End Sub

#Region " Livelli di disgiunzione tra carichi "

    '*******************************************************************************
    ' Cicla sulle Condizioni di Carico .
    ' Determina, per ogni condizione, il numero massimo di carichi che possono essere 
    ' disgiunti, dal punto di vista dell'altezza.
    ' Determina i livelli di disgiunzione tra i diversi carichi.
    '*******************************************************************************
    Friend Sub cd3_livelli_carichi()
        ' Rebuilds the levels of each condition in index order; each pass writes only that
        ' condition's entries and its own loads' cr2_livdis.
        For i As Integer = 0 To Me.cd2_numero - 1
            cd3_livelli_carichi(i)
        Next
    End Sub

    '*******************************************************************************
    ' Determina, per una certa condizione 'pcond' di carico, il numero massimo 
    ' di carichi che possono essere disgiunti, dal punto di vista dell'altezza.
    '
    ' Gli argomenti sono:
    '	pcond	sono il puntatore alla condizione di carico.
    '
    '*******************************************************************************
    Friend Sub cd3_livelli_carichi(ByVal pcond As Integer)
        'pcond .ge. 0
        'pcond .le. Me.cd2_numero - 1
        Dim ncar As Integer = Me.cd3_numero_carichi_(pcond)
        ' With no loads there is nothing to separate, so the condition gets zero levels and unit
        ' scale factors.
        If ncar <= 0 Then
            Me.cd2_livdis(pcond) = 0
            Me.cd2_ccodis(pcond) = 1
            Me.cd2_cdidis(pcond) = 1
        Else
            'Inizializza le informazioni necessarie per la disgiunzione dell'altezza
            'della linea di carico.
            Dim lliv As New List(Of List(Of Integer))
            'Ciclo iniziale per i carichi distribuiti (dummy, per la verità).
            Me.cd3_livelli_carichi_0(0, Me.cr2_nroute - 1, pcond, lliv)
            ' Each distributed load opens a level of its own. The first nlcd levels therefore hold
            ' one distributed load each, and the later passes never add to them.
            Me.cd3_livelli_carichi_0(100, 100 + Me.cr2_nroaut - 1, pcond, lliv)
            'Disgiunzione dei carichi concentrati e trapezoidali
            Dim nlcd As Integer = lliv.Count
            ' Trapezoidal loads from both ranges are placed first, so they take the lowest shared
            ' levels before the remaining types are fitted around them.
            Me.cd3_livelli_carichi_1(0, Me.cr2_nroute - 1, pcond, lliv, nlcd)
            Me.cd3_livelli_carichi_1(100, 100 + Me.cr2_nroaut - 1, pcond, lliv, nlcd)
            'Disgiunzione dei carichi diversi da distribuiti e trapezoidali
            Me.cd3_livelli_carichi_2(0, Me.cr2_nroute - 1, pcond, lliv, nlcd)
            ' All other load types join the same shared levels, beside trapezoids they do not
            ' intersect.
            Me.cd3_livelli_carichi_2(100, 100 + Me.cr2_nroaut - 1, pcond, lliv, nlcd)
            'Trasferisce nei puntatori nelle linee di carico le informazioni
            'determinate
            For i As Integer = 0 To lliv.Count - 1
                ' A level's position in lliv becomes the level number stored on each of its loads.
                ' With one distributed load d and two intersecting concentrated loads c1 and c2,
                ' lliv is [[d], [c1], [c2]], so the loads get 0, 1 and 2.
                For j As Integer = 0 To lliv(i).Count - 1
                    Me.cr2_livdis(lliv(i)(j)) = i
                Next
            Next
            ' The level count is stored on the condition and bounds the iliv values that
            ' cd3_livello_altezza_ can find loads for.
            Me.cd2_livdis(pcond) = lliv.Count
            'Determinazione delle altezze e coefficienti massimi per i diversi
            'livelli
            Me.cd2_ccodis(pcond) = 0
            ' Both maxima start at zero so cd3_livelli_carichi_3 can raise them with Math.Max.
            Me.cd2_cdidis(pcond) = 0
            Me.cd3_livelli_carichi_3(0, Me.cr2_nroute - 1, pcond)
            Me.cd3_livelli_carichi_3(100, 100 + Me.cr2_nroaut - 1, pcond)
            ' Each maximum is turned into its reciprocal, so the largest load of each kind maps to
            ' 1. The maxima are absolute values, so the Epsilon test only catches zero and avoids
            ' dividing by it. Concentrated loads of 10 and -25 give a maximum of 25 and a factor
            ' of 0.04.
            If Me.cd2_ccodis(pcond) < Double.Epsilon Then
                Me.cd2_ccodis(pcond) = 1
            Else
                Me.cd2_ccodis(pcond) = 1 / Me.cd2_ccodis(pcond)
            End If
            If Me.cd2_cdidis(pcond) < Double.Epsilon Then
                Me.cd2_cdidis(pcond) = 1
            Else
                Me.cd2_cdidis(pcond) = 1 / Me.cd2_cdidis(pcond)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a new single-load level to lliv, in place, for each distributed load of pcond in
    ''' pcar0..pcar1.
    ''' </summary>
    Private Sub cd3_livelli_carichi_0(ByVal pcar0 As Integer, ByVal pcar1 As Integer,
                                     ByVal pcond As Integer, ByVal lliv As List(Of List(Of Integer)))
        'pcar0 .ge. 0
        'pcar1 .le. Me.cr2_nroute - 1
        For i As Integer = pcar0 To pcar1
            If Me.cr2_pcond(i) = pcond AndAlso
                    Me.cr2_tipo(i) = TipoCarico.Distribuito Then
                lliv.Add(New List(Of Integer))
                lliv(lliv.Count - 1).Add(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places the trapezoidal loads of pcond in pcar0..pcar1 into shared levels. The outcome
    ''' depends on load order, since earlier loads claim lower levels.
    ''' </summary>
    Private Sub cd3_livelli_carichi_1(ByVal pcar0 As Integer, ByVal pcar1 As Integer,
                                     ByVal pcond As Integer, ByVal lliv As List(Of List(Of Integer)),
                                     ByVal nlcd As Integer)
        'pcar0 .ge. 0
        'pcar1 .le. Me.cr2_nroute - 1
        For ip As Integer = pcar0 To pcar1
            If Me.cr2_pcond(ip) = pcond AndAlso
                    Me.cr2_tipo(ip) = TipoCarico.Trapezio Then
                Dim iflag As Boolean = False
                ' First fit: the load joins the first shared level in which cr3_interseca_ reports
                ' no intersection with any member, so lower levels fill before new ones open.
                For i As Integer = nlcd To lliv.Count - 1
                    'Cicla prima su tutti i livelli diversi dai distribuiti
                    Dim iin As Boolean = False
                    For j As Integer = 0 To lliv(i).Count - 1
                        'Cicla su tutti i carichi presenti nel livello i
                        If Me.cr3_interseca_(ip, lliv(i)(j)) Then
                            iin = True
                            Exit For
                        End If
                    Next
                    If Not iin Then
                        'Il carico puntato da ip non interseca neanche uno dei carichi
                        'appartenenti al livello di disgiunzione i
                        lliv(i).Add(ip)
                        iflag = True
                        Exit For
                    End If
                Next
                ' No shared level can take the load, so it opens a new level at the end. While
                ' there are no shared levels yet, the search loop does not run and every load ends
                ' up here.
                If Not iflag Then
                    'Il carico puntato da ip non può appartenere a nessuno dei
                    'livelli esistenti
                    lliv.Add(New List(Of Integer))
                    lliv(lliv.Count - 1).Add(ip)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same first-fit placement as cd3_livelli_carichi_1, applied to every load type other than
    ''' distributed and trapezoidal, into the levels from nlcd on that trapezoids may already
    ''' occupy.
    ''' </summary>
    Private Sub cd3_livelli_carichi_2(ByVal pcar0 As Integer, ByVal pcar1 As Integer,
                                     ByVal pcond As Integer, ByVal lliv As List(Of List(Of Integer)),
                                     ByVal nlcd As Integer)
        'pcar0 .ge. 0
        'pcar1 .le. Me.cr2_nroute - 1
        For ip As Integer = pcar0 To pcar1
            If Me.cr2_pcond(ip) = pcond AndAlso
                Me.cr2_tipo(ip) <> TipoCarico.Distribuito AndAlso
                Me.cr2_tipo(ip) <> TipoCarico.Trapezio Then
                Dim iflag As Boolean = False
                For i As Integer = nlcd To lliv.Count - 1
                    'Cicla prima su tutti i livelli diversi dai distribuiti
                    Dim iin As Boolean = False
                    For j As Integer = 0 To lliv(i).Count - 1
                        'Cicla su tutti i carichi presenti nel livello i
                        If Me.cr3_interseca_(ip, lliv(i)(j)) Then
                            iin = True
                            Exit For
                        End If
                    Next
                    If Not iin Then
                        'Il carico puntato da ip non interseca neanche uno dei carichi
                        'appartenenti al livello di disgiunzione i
                        lliv(i).Add(ip)
                        iflag = True
                        Exit For
                    End If
                Next
                If Not iflag Then
                    'Il carico puntato da ip non può appartenere a nessuno dei
                    'livelli esistenti
                    lliv.Add(New List(Of Integer))
                    lliv(lliv.Count - 1).Add(ip)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Raises the condition's maxima. Concentrated loads feed cd2_ccodis with |val1|, and
    ''' distributed loads and both ends of trapezoids feed cd2_cdidis. Other types change neither.
    ''' </summary>
    Private Sub cd3_livelli_carichi_3(ByVal pcar0 As Integer, ByVal pcar1 As Integer,
                                     ByVal pcond As Integer)
        'pcar0 .ge. 0
        'pcar1 .le. Me.cr2_nroute - 1
        For ip As Integer = pcar0 To pcar1
            If Me.cr2_pcond(ip) = pcond Then
                Select Case Me.cr2_tipo(ip)
                    Case TipoCarico.Concentrato
                        Me.cd2_ccodis(pcond) = Math.Max(Me.cd2_ccodis(pcond), Math.Abs(Me.cr2_val1(ip)))
                    Case TipoCarico.Distribuito
                        Me.cd2_cdidis(pcond) = Math.Max(Me.cd2_cdidis(pcond), Math.Abs(Me.cr2_val1(ip)))
                    Case TipoCarico.Trapezio
                        Me.cd2_cdidis(pcond) = Math.Max(Me.cd2_cdidis(pcond), Math.Abs(Me.cr2_val1(ip)))
                        Me.cd2_cdidis(pcond) = Math.Max(Me.cd2_cdidis(pcond), Math.Abs(Me.cr2_val2(ip)))
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scales a base height alc by the load's size relative to the largest load of its kind in its
    ''' condition, using the reciprocals stored by cd3_livelli_carichi. Other types start from a
    ''' factor of 1.
    ''' </summary>
    Friend Function cd3_livello_altezza_carico_(ByVal pcar As Integer, ByVal alc As Double) As Double
        'pcar .ge. 0
        'pcar .le. Me.cr2_nroute - 1
        Dim coef As Double = 1
        Select Case Me.cr2_tipo(pcar)
            Case TipoCarico.Concentrato
                coef = Math.Abs(Me.cr2_val1(pcar)) * Me.cd2_ccodis(Me.cr2_pcond(pcar))
            Case TipoCarico.Distribuito
                coef = Math.Abs(Me.cr2_val1(pcar)) * Me.cd2_cdidis(Me.cr2_pcond(pcar))
            Case TipoCarico.Trapezio
                coef = Math.Max(Math.Abs(Me.cr2_val1(pcar)), Math.Abs(Me.cr2_val2(pcar))) * Me.cd2_cdidis(Me.cr2_pcond(pcar))
        End Select
        ' The factor is clamped to 0.2..1. With a stored factor of 0.04, a load of 10 gives 0.4
        ' and a height of 0.4*alc, while a load of 2 gives 0.08, raised to 0.2.
        coef = Math.Min(coef, 1)
        coef = Math.Max(coef, 0.2)
        Return (alc * coef)
    End Function

    ''' <summary>
    ''' Returns the tallest scaled height among the condition's loads at level iliv, or 0 when no
    ''' load has that level. It relies on the cr2_livdis values set by cd3_livelli_carichi.
    ''' </summary>
    Friend Function cd3_livello_altezza_(ByVal pcond As Integer, ByVal iliv As Integer, ByVal alc As Double) As Double
        Dim altm As Double = 0
        For i As Integer = 0 To Me.cr2_nroute - 1
            If Me.cr2_pcond(i) = pcond AndAlso Me.cr2_livdis(i) = iliv Then
                altm = Math.Max(altm, Me.cd3_livello_altezza_carico_(i, alc))
            End If
        Next
        For i As Integer = 100 To 100 + Me.cr2_nroaut - 1
            If Me.cr2_pcond(i) = pcond AndAlso Me.cr2_livdis(i) = iliv Then
                altm = Math.Max(altm, Me.cd3_livello_altezza_carico_(i, alc))
            End If
        Next
        Return altm
    End Function

#End Region

    ''' <summary>
    ''' Returns True as soon as any case lists pcond among its first cs2_numcd entries; slots past
    ''' that count are not examined.
    ''' </summary>
    Friend Function cd3_utilizzata_(ByVal pcond As Integer) As Boolean
        For i As Integer = 0 To Me.cs2_numero - 1
            For j As Integer = 0 To Me.cs2_numcd(i) - 1
                If Me.cs2_puncd(i, j) = pcond Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Counts the conditions referenced by at least one case. Each condition triggers a full scan
    ''' of all cases' entries.
    ''' </summary>
    Friend Function cd3_numero_utilizzate_() As Integer
        Dim nc As Integer = 0
        For i As Integer = 0 To Me.cd2_numero - 1
            If Me.cd3_utilizzata_(i) Then
                nc += 1
            End If
        Next
        Return nc
    End Function

#End Region

#Region "Metodi per 'Caso_di_Carico'"

    ''' <summary>
    ''' Takes the MideVan.Col.Arcobaleno15 entry at twice the case index, so consecutive cases sit
    ''' two entries apart.
    ''' </summary>
    Friend Function cs3_colore_(ByVal pcas As Integer) As Drawing.Color
        Return MideVan.Col.Arcobaleno15(2 * pcas, False, False)
    End Function

    ''' <summary>
    ''' Passes the base case colour and ca to MideVan.Col.MoltiplicaAlpha.
    ''' </summary>
    Friend Function cs3_colore_(ByVal pcas As Integer, ByVal ca As Single) As Drawing.Color
        Return MideVan.Col.MoltiplicaAlpha(Me.cs3_colore_(pcas), ca)
    End Function

    ''' <summary>
    ''' Writes the new case into slot cs2_numero and then advances the count. The case starts with
    ''' no conditions, and its 16 pundgr entries are set to -1.
    ''' </summary>
    Friend Sub cs3_aggiungi_caso(ByVal tc As TipoCaso,
                                  ByVal pstep As Integer, ByVal des As String)

        Me.cs2_tipo(Me.cs2_numero) = tc
        Me.cs2_descr(Me.cs2_numero) = des
        Me.cs2_pstep(Me.cs2_numero) = pstep
        Me.cs2_numcd(Me.cs2_numero) = 0
        ' Slot 0 gets multiplier 1 and condition 0 although the count is zero, so readers bounded
        ' by cs2_numcd skip it until cs3_aggiungi_condizione overwrites it.
        Me.cs2_molcd(Me.cs2_numero, 0) = 1
        Me.cs2_puncd(Me.cs2_numero, 0) = 0
        For j As Integer = 0 To 15
            Me.cs2_pundgr(Me.cs2_numero, j) = -1
        Next
        'Incrementa
        Me.cs2_numero += 1

    End Sub

    ''' <summary>
    ''' Removes a case by copying each later case one slot down. With four cases, deleting case 1
    ''' copies 2 to 1 and 3 to 2, leaving three. The last slot keeps its old data but lies past the
    ''' new count.
    ''' </summary>
    Friend Sub cs3_elimina_caso(ByVal pcas As Integer)

        For j As Integer = pcas To Me.cs2_numero - 2
            Me.cs3_copia_caso(j + 1, j)
        Next
        Me.cs2_numero -= 1

    End Sub

    ''' <summary>
    ''' Only the count is reset; the old data stays in the arrays until later cs3_aggiungi_caso
    ''' calls overwrite it.
    ''' </summary>
    Friend Sub cs3_svuota_casi()

        Me.cs2_numero = 0

    End Sub

    ''' <summary>
    ''' Copies every field of one case slot to another. Only the source's first cs2_numcd condition
    ''' entries are copied, so destination slots beyond that count keep their previous contents.
    ''' </summary>
    Friend Sub cs3_copia_caso(ByVal indori As Integer, ByVal inddes As Integer)

        Me.cs2_tipo(inddes) = Me.cs2_tipo(indori)
        Me.cs2_descr(inddes) = Me.cs2_descr(indori)
        Me.cs2_numcd(inddes) = Me.cs2_numcd(indori)
        For i As Integer = 0 To Me.cs2_numcd(indori) - 1
            Me.cs2_puncd(inddes, i) = Me.cs2_puncd(indori, i)
            Me.cs2_molcd(inddes, i) = Me.cs2_molcd(indori, i)
        Next
        Me.cs2_pstep(inddes) = Me.cs2_pstep(indori)
        For j As Integer = 0 To 15
            Me.cs2_pundgr(inddes, j) = Me.cs2_pundgr(indori, j)
        Next

    End Sub

    ''' <summary>
    ''' Case counterpart of cd3_nome_condizione_, with the same flag rules and "Caso" in place of
    ''' "Condizione"; both flags False give an empty string.
    ''' </summary>
    Friend Function cs3_nome_caso_(ByVal pcas As Integer, ByVal indi As Boolean, ByVal desc As Boolean) As String

        Dim testo As String = ""

        If indi Then
            If desc Then
                If Me.cs2_descr(pcas).Length > 0 Then
                    testo = String.Format("Caso {0} ({1})", pcas + 1, Me.cs2_descr(pcas))
                Else
                    testo = String.Format("Caso {0}", pcas + 1)
                End If
            Else
                testo = String.Format("Caso {0}", pcas + 1)
            End If
        Else
            If desc Then
                If Me.cs2_descr(pcas).Length > 0 Then
                    testo = Me.cs2_descr(pcas)
                Else
                    testo = String.Format("Caso {0}", pcas + 1)
                End If
            End If
        End If

        Return testo

    End Function

    ''' <summary>
    ''' Prefixes the one-based case index to its long or short type label; for pcas 1 of type
    ''' Quasi_Permanente this gives "2) Quasi permanente" or "2) QPerm".
    ''' </summary>
    Friend Function cs3_etichetta_caso_(ByVal pcas As Integer, ByVal est As Boolean) As String
        If est Then
            Return String.Format("{0}) {1}", pcas + 1,
                                 cs3_testo_esteso_tipo_(Me.cs2_tipo(pcas)))
        Else
            Return String.Format("{0}) {1}", pcas + 1,
                       cs3_testo_ristretto_tipo_(Me.cs2_tipo(pcas)))
        End If
    End Function

    ''' <summary>
    ''' Unlisted TipoCaso values fall through to an empty string.
    ''' </summary>
    Friend Function cs3_testo_esteso_tipo_(ByVal tc As TipoCaso) As String
        Select Case tc
            Case TipoCaso.SLU
                Return "SLU"
            Case TipoCaso.Rara
                Return "Rara"
            Case TipoCaso.Frequente
                Return "Frequente"
            Case TipoCaso.Quasi_Permanente
                Return "Quasi permanente"
            Case TipoCaso.SLD
                Return "SLD"
            Case TipoCaso.Altro
                Return "Altro"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Short labels for the case types; unlisted values give an empty string.
    ''' </summary>
    Friend Function cs3_testo_ristretto_tipo_(ByVal tc As TipoCaso) As String
        Select Case tc
            Case TipoCaso.SLU
                Return "SLU"
            Case TipoCaso.Rara
                Return "Rara"
            Case TipoCaso.Frequente
                Return "Freq."
            Case TipoCaso.Quasi_Permanente
                Return "QPerm"
            Case TipoCaso.SLD
                Return "SLD"
            Case TipoCaso.Altro
                Return "Altro"
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Writes the case as multiplier-times-condition terms joined by "+". Conditions 0 and 2 with
    ''' multipliers 1.3 and 1.5 give "1.30x1+1.50x3(!)" when condition 2 is inactive at the case's
    ''' step. A case with no entries gives "nessuna".
    ''' </summary>
    Friend Function cs3_testo_lista_condizioni_(ByVal pcas As Integer) As String
        If Me.cs2_numcd(pcas) <= 0 Then
            Return "nessuna"
        End If
        Dim sbs As New System.Text.StringBuilder
        For i As Integer = 0 To Me.cs2_numcd(pcas) - 1
            If i > 0 Then
                sbs.Append("+")
            End If
            ' "(!)" marks a condition that cd3_presente_ reports inactive at the case's cs2_pstep;
            ' the N2 format uses the current culture's separators.
            If Me.cd3_presente_(Me.cs2_puncd(pcas, i), Me.cs2_pstep(pcas)) Then
                sbs.AppendFormat("{0:N2}x{1}", Me.cs2_molcd(pcas, i), Me.cs2_puncd(pcas, i) + 1)
            Else
                sbs.AppendFormat("{0:N2}x{1}(!)", Me.cs2_molcd(pcas, i), Me.cs2_puncd(pcas, i) + 1)
            End If
        Next
        Return sbs.ToString
    End Function

    ''' <summary>
    ''' Returns the slot of the first entry in the case that refers to pcond, or -1 when there is
    ''' none.
    ''' </summary>
    Friend Function cs3_indice_condizione_(ByVal pcas As Integer, ByVal pcond As Integer) As Integer
        'pcas .ge. 0
        'pcas .le. Me.cs2_numero - 1
        For k As Integer = 0 To Me.cs2_numcd(pcas) - 1
            If Me.cs2_puncd(pcas, k) = pcond Then Return k
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Adds pcond with multiplier coef to the case. With con True, an existing entry for pcond has
    ''' its multiplier replaced instead; with con False, a new entry is appended even if pcond is
    ''' already listed.
    ''' </summary>
    Friend Sub cs3_aggiungi_condizione(ByVal pcas As Integer, ByVal pcond As Integer, ByVal coef As Double, ByVal con As Boolean)
        'pcas .ge. 0
        'pcas .le. Me.cs2_numero - 1
        'pcond .ge. 0
        'pcond .le. Me.cd2_numero - 1
        Dim ipc As Integer = -1
        If con Then ipc = Me.cs3_indice_condizione_(pcas, pcond)
        If ipc < 0 Then
            Me.cs2_puncd(pcas, Me.cs2_numcd(pcas)) = pcond
            Me.cs2_molcd(pcas, Me.cs2_numcd(pcas)) = coef
            Me.cs2_numcd(pcas) += 1
        Else
            Me.cs2_molcd(pcas, ipc) = coef
        End If
    End Sub

    ''' <summary>
    ''' Deletes every entry for pcond, searching again after each removal because the shift moves
    ''' later entries into the freed slot and duplicates can exist.
    ''' </summary>
    Friend Sub cs3_elimina_condizione(ByVal pcas As Integer, ByVal pcond As Integer)
        'pcas .ge. 0
        'pcas .le. Me.cs2_numero - 1
        Dim ipc As Integer = cs3_indice_condizione_(pcas, pcond)
        Do While ipc >= 0
            cs3_elimina_condizione_ind(pcas, ipc)
            ipc = cs3_indice_condizione_(pcas, pcond)
        Loop
    End Sub

    ''' <summary>
    ''' Closes the gap at slot icnd by moving each later entry down one place and shrinking the
    ''' count; entries [a, b, c] with icnd 0 become [b, c].
    ''' </summary>
    Friend Sub cs3_elimina_condizione_ind(ByVal pcas As Integer, ByVal icnd As Integer)
        'pcas .ge. 0
        'pcas .le. Me.cs2_numero - 1
        'icnd .ge. 0
        'icnd .le. Me.cs2_numcd - 1
        For i As Integer = icnd To Me.cs2_numcd(pcas) - 2
            Me.cs2_puncd(pcas, i) = Me.cs2_puncd(pcas, i + 1)
            Me.cs2_molcd(pcas, i) = Me.cs2_molcd(pcas, i + 1)
        Next
        Me.cs2_numcd(pcas) -= 1
    End Sub

    ''' <summary>
    ''' Fills the used slots with condition 0 and multiplier -1, then sets the count to zero, so
    ''' loops bounded by cs2_numcd no longer reach them.
    ''' </summary>
    Friend Sub cs3_svuota_condizioni(ByVal pcas As Integer)
        'pcas .ge. 0
        'pcas .le. Me.cs2_numero - 1
        For i As Integer = 0 To Me.cs2_numcd(pcas) - 1
            Me.cs2_puncd(pcas, i) = 0
            Me.cs2_molcd(pcas, i) = -1
        Next
        Me.cs2_numcd(pcas) = 0
    End Sub

#End Region

End Class
