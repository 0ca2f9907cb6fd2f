' Builds result objects for each profile segment and each terrain group, then fills them in two
' phases. CreaDati sizes one DatiSegmento per profile segment and one DatiGruppoSegmenti per
' terrain entry. CalcolaDatiProfilo then runs every segment's own Calcola through UtilPar.Esegui
' and folds the finished segments into profile-wide minima and maxima. Last, it runs every group's
' Calcola over the whole segment array, with a predicate that picks the segments assigned to that
' terrain. The group phase reads the segment results, so it must follow the segment phase. Both
' arrays are replaced on each Calcola, and the read-only properties expose them and the extremes.
Partial Public NotInheritable Class GeoCadutaMassi2D

    Public NotInheritable Class DatiAnalisiSegmenti
        ''' <summary>
        ''' One result object per profile segment, in the same order as the segments of the
        ''' DatiProfilo passed to Calcola, so entry k describes segment k.
        ''' </summary>
        Private m_pro() As DatiSegmento
        ''' <summary>
        ''' Profile-wide extremes of NumTr and NumFe, taken only over segments whose count is above
        ''' zero; they stay 0 when no segment qualifies.
        ''' </summary>
        Private m_pro_ntr_tr_max As Integer
        Private m_pro_ntr_tr_min As Integer
        Private m_pro_ntr_fe_max As Integer
        Private m_pro_ntr_fe_min As Integer
        ''' <summary>
        ''' Extremes of TrMaxEcin/TrMinEcin, TrMaxVtr/TrMinVtr and TrMaxHpr/TrMinHpr, taken only
        ''' over segments with at least one trajectory.
        ''' </summary>
        Private m_pro_emax As Double
        Private m_pro_emin As Double
        Private m_pro_vmax As Double
        Private m_pro_vmin As Double
        Private m_pro_hmax As Double
        Private m_pro_hmin As Double
        ''' <summary>
        ''' One group per terrain entry, in the same order as the terrain list, so group k gathers
        ''' the segments whose terrain index is k.
        ''' </summary>
        Private m_grt() As DatiGruppoSegmenti

        ''' <summary>
        ''' Starts with empty arrays and zero extremes, so the count properties return 0 and the
        ''' indexers throw until Calcola has run.
        ''' </summary>
        Friend Sub New()
            m_pro = New DatiSegmento() {}
            m_grt = New DatiGruppoSegmenti() {}
            m_pro_ntr_tr_max = 0
            m_pro_ntr_tr_min = 0
            m_pro_ntr_fe_max = 0
            m_pro_ntr_fe_min = 0
            m_pro_emax = 0
            m_pro_emin = 0
            m_pro_vmax = 0
            m_pro_vmin = 0
            m_pro_hmax = 0
            m_pro_hmin = 0
        End Sub

        ''' <summary>
        ''' Computes at once, passing Err.PattumieraErrori as the error listener instead of a
        ''' caller-supplied one.
        ''' </summary>
        Friend Sub New(ByVal dg As DatiAnalisiGeometria, ByVal dtr As DatiAnalisiTraiettorie, ByVal ter As IList(Of DatiTerreno), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
            Me.New()
            Calcola(dg, dtr, ter, dpr, bar, opz, Err.PattumieraErrori)
        End Sub

        ''' <summary>
        ''' Index runs from 0 to NumeroSegmentiProfilo - 1; any other value raises the array's
        ''' out-of-range exception.
        ''' </summary>
        Default Public ReadOnly Property SegmentoProfilo(ByVal ind As Integer) As DatiSegmento
            Get
                Return m_pro(ind)
            End Get
        End Property

        Public ReadOnly Property NumeroSegmentiProfilo As Integer
            Get
                Return m_pro.Length
            End Get
        End Property

        Public ReadOnly Property ProMaxNumTr As Integer
            Get
                Return m_pro_ntr_tr_max
            End Get
        End Property

        Public ReadOnly Property ProMinNumTr As Integer
            Get
                Return m_pro_ntr_tr_min
            End Get
        End Property

        Public ReadOnly Property ProMaxNumFe As Integer
            Get
                Return m_pro_ntr_fe_max
            End Get
        End Property

        Public ReadOnly Property ProMinNumFe As Integer
            Get
                Return m_pro_ntr_fe_min
            End Get
        End Property

        Public ReadOnly Property ProMaxEcin As Double
            Get
                Return m_pro_emax
            End Get
        End Property

        Public ReadOnly Property ProMinEcin As Double
            Get
                Return m_pro_emin
            End Get
        End Property

        Public ReadOnly Property ProMaxVtr As Double
            Get
                Return m_pro_vmax
            End Get
        End Property

        Public ReadOnly Property ProMinVtr As Double
            Get
                Return m_pro_vmin
            End Get
        End Property

        Public ReadOnly Property ProMaxHpr As Double
            Get
                Return m_pro_hmax
            End Get
        End Property

        Public ReadOnly Property ProMinHpr As Double
            Get
                Return m_pro_hmin
            End Get
        End Property

        ''' <summary>
        ''' Index runs from 0 to NumeroGruppiTerreno - 1 and matches the position of the terrain in
        ''' the list given to Calcola.
        ''' </summary>
        Public ReadOnly Property GruppoTerreno(ByVal ind As Integer) As DatiGruppoSegmenti
            Get
                Return m_grt(ind)
            End Get
        End Property

        Public ReadOnly Property NumeroGruppiTerreno As Integer
            Get
                Return m_grt.Length
            End Get
        End Property

        ''' <summary>
        ''' Esegue i calcoli dei dati sul profilo e sulle traiettorie
        ''' </summary>
        ''' <param name="dg"> dati analisi geometria </param>
        ''' <param name="dtr"> dati analisi traiettorie </param>
        ''' <param name="ter"> dati sui terreni (simbology) </param>
        ''' <param name="dpr"> dati sul profilo (dati output) </param>
        ''' <param name="bar"> dati sulle barriere </param>
        ''' <param name="opz">dati di opzione del calcolo</param>
        ''' <returns>True in caso di successo</returns>
        Friend Function Calcola(ByVal dg As DatiAnalisiGeometria, ByVal dtr As DatiAnalisiTraiettorie, ByVal ter As IList(Of DatiTerreno), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean

            '-----------------------------------------------------------------------
            'crea dati e collegamenti
            CreaDati(ter, dpr, bar)

            '-----------------------------------------------------------------------
            'esegue calcolo dati segmenti profilo
            Dim ok1 As Boolean = CalcolaDatiProfilo(dg, dtr, dpr, bar, opz, erras)

            ' The result is that of CalcolaDatiProfilo; CreaDati's return value is not checked.
            Return ok1

        End Function

        Private Function CreaDati(ByVal ter As IList(Of DatiTerreno), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera)) As Boolean

            ' With zero segments this gives an empty array, because the upper bound becomes -1.
            ' Any results from an earlier call are discarded here.
            ReDim m_pro(0 To dpr.NumSegmenti - 1)
            For k As Integer = 0 To m_pro.Length - 1
                m_pro(k) = New DatiSegmento
            Next

            ReDim m_grt(0 To ter.Count - 1)
            For k As Integer = 0 To m_grt.Length - 1
                ' Each group is named after its terrain, which keeps group k and ter(k) aligned
                ' for the predicate built in CalcolaDatiProfilo.
                m_grt(k) = New DatiGruppoSegmenti(ter(k).Nome)
            Next

            Return True
        End Function

        ''' <summary>
        ''' Esegue i calcoli dii dati sul profilo
        ''' </summary>
        Private Function CalcolaDatiProfilo(ByVal dg As DatiAnalisiGeometria, ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean

            'il primo è eseguibile in parallelo
            Dim ok1 As Boolean

            '-----------------------------------------------------------------------
            'dati profilo
            Dim axs(0 To dpr.NumSegmenti - 1) As System.Action
            For k As Integer = 0 To axs.Length - 1
                ' kt is declared inside the loop body, so each lambda captures its own segment
                ' index.
                Dim kt As Integer = k
                axs(k) = Sub() m_pro(kt).Calcola(kt, dg, dtr, dpr, bar, opz)
            Next
            ' Every segment writes only to its own m_pro entry, so the actions do not share
            ' output. The parallel flag and timeout come from opz, and a False result is kept in
            ' ok1 while the steps below still run.
            ok1 = UtilPar.Esegui(axs, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

            '-----------------------------------------------------------------------
            'dati profilo
            Dim ntr_max_ok As Boolean = False
            ' Each flag marks that its extremes have been seeded from a first qualifying segment;
            ' ntr_min_ok guards the NumFe pair.
            Dim ntr_min_ok As Boolean = False
            Dim emax_ok As Boolean = False
            Dim vmax_ok As Boolean = False
            Dim hmax_ok As Boolean = False

            ' Reset before folding, so a segment that is left out on this run cannot keep values
            ' from a previous call.
            m_pro_ntr_tr_max = 0
            m_pro_ntr_tr_min = 0
            m_pro_ntr_fe_max = 0
            m_pro_ntr_fe_min = 0
            m_pro_emax = 0
            m_pro_emin = 0
            m_pro_vmax = 0
            m_pro_vmin = 0
            m_pro_hmax = 0
            m_pro_hmin = 0

            ' Example: NumTr values 3, 0, 5 seed max and min from the first segment at 3, skip the
            ' 0, and then give max 5 and min 3. Zero counts never pull the minimum down.
            For i As Integer = 0 To m_pro.Length - 1
                If m_pro(i).NumTr > 0 Then
                    If ntr_max_ok Then
                        m_pro_ntr_tr_max = Math.Max(m_pro_ntr_tr_max, m_pro(i).NumTr)
                        m_pro_ntr_tr_min = Math.Min(m_pro_ntr_tr_min, m_pro(i).NumTr)
                    Else
                        m_pro_ntr_tr_max = m_pro(i).NumTr
                        m_pro_ntr_tr_min = m_pro(i).NumTr
                        ntr_max_ok = True
                    End If
                End If
                ' NumFe is folded separately, so a segment with fe entries but no trajectories
                ' still counts here.
                If m_pro(i).NumFe > 0 Then
                    If ntr_min_ok Then
                        m_pro_ntr_fe_max = Math.Max(m_pro_ntr_fe_max, m_pro(i).NumFe)
                        m_pro_ntr_fe_min = Math.Min(m_pro_ntr_fe_min, m_pro(i).NumFe)
                    Else
                        m_pro_ntr_fe_max = m_pro(i).NumFe
                        m_pro_ntr_fe_min = m_pro(i).NumFe
                        ntr_min_ok = True
                    End If
                End If

                ' Energy, velocity and height extremes use the segment's own Tr extremes, and only
                ' segments with at least one trajectory contribute.
                If m_pro(i).NumTr > 0 Then
                    If emax_ok Then
                        m_pro_emax = Math.Max(m_pro_emax, m_pro(i).TrMaxEcin)
                        m_pro_emin = Math.Min(m_pro_emin, m_pro(i).TrMinEcin)
                    Else
                        m_pro_emax = m_pro(i).TrMaxEcin
                        m_pro_emin = m_pro(i).TrMinEcin
                        emax_ok = True
                    End If
                End If
                If m_pro(i).NumTr > 0 Then
                    If vmax_ok Then
                        m_pro_vmax = Math.Max(m_pro_vmax, m_pro(i).TrMaxVtr)
                        m_pro_vmin = Math.Min(m_pro_vmin, m_pro(i).TrMinVtr)
                    Else
                        m_pro_vmax = m_pro(i).TrMaxVtr
                        m_pro_vmin = m_pro(i).TrMinVtr
                        vmax_ok = True
                    End If
                End If
                If m_pro(i).NumTr > 0 Then
                    If hmax_ok Then
                        m_pro_hmax = Math.Max(m_pro_hmax, m_pro(i).TrMaxHpr)
                        m_pro_hmin = Math.Min(m_pro_hmin, m_pro(i).TrMinHpr)
                    Else
                        m_pro_hmax = m_pro(i).TrMaxHpr
                        m_pro_hmin = m_pro(i).TrMinHpr
                        hmax_ok = True
                    End If
                End If
            Next

            '-----------------------------------------------------------------------
            ReDim axs(0 To m_grt.Length - 1)
            For k As Integer = 0 To axs.Length - 1
                Dim kt As Integer = k
                ' Selects the profile segments whose terrain index in dpr equals this group's
                ' position k.
                Dim prd As Predicate(Of Integer) = Function(itri As Integer) dpr.Terreno(itri) = kt
                ' Every group receives the complete m_pro array and filters it with its predicate,
                ' so all segment calculations must already be finished here.
                axs(k) = Sub() m_grt(kt).Calcola(m_pro, prd, opz)
            Next
            ' The group phase runs even when the segment phase returned False.
            Dim ok2 As Boolean = UtilPar.Esegui(axs, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

            ' Success needs both phases; the extremes and group results are filled in even when
            ' False is returned.
            If Not ok1 OrElse Not ok2 Then Return False

            Return True
        End Function

    End Class

End Class
