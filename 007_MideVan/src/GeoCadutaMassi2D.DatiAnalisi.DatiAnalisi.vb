Partial Public NotInheritable Class GeoCadutaMassi2D

    ''' <summary>
    ''' Dati sull'analisi
    ''' </summary>
    Partial Public NotInheritable Class DatiAnalisi
        ''' <summary>
        ''' These three input lists are held by reference and read back by zero-based index through
        ''' OriTerreno, OriBarriera and OriDisgaggio.
        ''' </summary>
        Private m_ter As List(Of DatiTerreno)
        Private m_bar As List(Of DatiBarriera)
        Private m_pud As List(Of DatiPuntoDisgaggio)
        Private m_dpr As DatiProfilo
        Private m_opz As OpzioniCalcolo
        ''' <summary>
        ''' The geometry and trajectory results come in through the constructor, while the barrier,
        ''' section and segment results are filled in later by the Calcola functions.
        ''' </summary>
        Private m_ris_dg As DatiAnalisiGeometria
        Private m_ris_dab As DatiAnalisiBarriere
        Private m_ris_das As DatiAnalisiSezioni
        Private m_ris_dat As DatiAnalisiSegmenti

        ''' <summary>
        ''' crea un oggetto non valido
        ''' </summary>
        Friend Sub New()
            ' Every field stays Nothing, so the indexed Ori properties raise
            ' NullReferenceException until the fields are assigned.
            m_ter = Nothing
            m_bar = Nothing
            m_pud = Nothing
            m_dpr = Nothing
            m_opz = Nothing
            m_ris_dg = Nothing
            m_ris_dt = Nothing
            m_ris_dab = Nothing
            m_ris_das = Nothing
            m_ris_dat = Nothing
        End Sub

        ''' <summary>
        ''' Barrier, section and segment results start empty and are built on request by the Calcola
        ''' methods.
        ''' </summary>
        Friend Sub New(ByVal ter As List(Of DatiTerreno), ByVal bar As List(Of DatiBarriera), ByVal pud As List(Of DatiPuntoDisgaggio), ByVal dpr As DatiProfilo, ByVal opz As OpzioniCalcolo, ByVal dg As DatiAnalisiGeometria, ByVal dt As DatiAnalisiTraiettorie)
            ' Only references are stored, so later changes the caller makes to these lists or
            ' objects are seen by every calculation run afterwards.
            m_ter = ter
            m_bar = bar
            m_pud = pud
            m_dpr = dpr
            m_opz = opz
            m_ris_dg = dg
            m_ris_dt = dt
            m_ris_dab = Nothing
            m_ris_das = Nothing
            m_ris_dat = Nothing
        End Sub

        ''' <summary>
        ''' As the default property, instance(i) returns terrain item i; an index outside 0 to Count
        ''' - 1 raises ArgumentOutOfRangeException from the List.
        ''' </summary>
        Default Friend ReadOnly Property OriTerreno(ByVal i As Integer) As DatiTerreno
            Get
                Return m_ter(i)
            End Get
        End Property

        Friend ReadOnly Property OriBarriera(ByVal i As Integer) As DatiBarriera
            Get
                Return m_bar(i)
            End Get
        End Property

        Friend ReadOnly Property OriDisgaggio(ByVal i As Integer) As DatiPuntoDisgaggio
            Get
                Return m_pud(i)
            End Get
        End Property

        Friend ReadOnly Property OriProfilo As DatiProfilo
            Get
                Return m_dpr
            End Get
        End Property

        Friend ReadOnly Property OriOpzioni As OpzioniCalcolo
            Get
                Return m_opz
            End Get
        End Property

        ''' <summary>
        ''' The Friend setters let the assembly replace a result, while outside code can only read
        ''' it.
        ''' </summary>
        Public Property DatiGeometria As DatiAnalisiGeometria
            Get
                Return m_ris_dg
            End Get
            Friend Set(ByVal value As DatiAnalisiGeometria)
                m_ris_dg = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning new trajectories does not clear the barrier, section and segment results, so
        ''' those keep describing the trajectories they were computed from until their Calcola
        ''' function runs again.
        ''' </summary>
        Public Property DatiTraiettorie As DatiAnalisiTraiettorie
            Get
                Return m_ris_dt
            End Get
            Friend Set(ByVal value As DatiAnalisiTraiettorie)
                m_ris_dt = value
            End Set
        End Property

        Public Property DatiBarriere As DatiAnalisiBarriere
            Get
                Return m_ris_dab
            End Get
            Friend Set(ByVal value As DatiAnalisiBarriere)
                m_ris_dab = value
            End Set
        End Property

        Public Property DatiSezioni As DatiAnalisiSezioni
            Get
                Return m_ris_das
            End Get
            Friend Set(ByVal value As DatiAnalisiSezioni)
                m_ris_das = value
            End Set
        End Property

        Public Property DatiSegmenti As DatiAnalisiSegmenti
            Get
                Return m_ris_dat
            End Get
            Friend Set(ByVal value As DatiAnalisiSegmenti)
                m_ris_dat = value
            End Set
        End Property

        Public Function CalcolaBarriere() As Boolean
            ' Errors are sent to Err.PattumieraErrori.
            Return CalcolaBarriere(Err.PattumieraErrori)
        End Function

        Public Function CalcolaBarriere(ByVal erras As IErrAscoltatore) As Boolean
            ' Each call discards the previous result. On failure the property becomes Nothing
            ' rather than exposing a partial result.
            m_ris_dab = New DatiAnalisiBarriere
            ' The barrier result is built from the trajectories, the barrier list and the options,
            ' so m_ris_dt must be set before this call.
            If Not m_ris_dab.Calcola(m_ris_dt, m_bar, m_opz, erras) Then
                m_ris_dab = Nothing
                Return False
            End If
            Return True
        End Function

        Public Function CalcolaSezioni() As Boolean
            ' Like the barrier overload, this sends errors to Err.PattumieraErrori.
            Return CalcolaSezioni(Err.PattumieraErrori)
        End Function

        Public Function CalcolaSezioni(ByVal erras As IErrAscoltatore) As Boolean
            m_ris_das = New DatiAnalisiSezioni
            ' Sections use the profile as well as the trajectories, barriers and options; on
            ' failure the property is set to Nothing, the same as for barriers.
            If Not m_ris_das.Calcola(m_ris_dt, m_dpr, m_bar, m_opz, erras) Then
                m_ris_das = Nothing
                Return False
            End If
            Return True
        End Function

        Public Function CalcolaSegmenti() As Boolean
            ' Errors go to Err.PattumieraErrori.
            Return CalcolaSegmenti(Err.PattumieraErrori)
        End Function

        Public Function CalcolaSegmenti(ByVal erras As IErrAscoltatore) As Boolean
            m_ris_dat = New DatiAnalisiSegmenti
            ' Of the three Calcola functions, this is the one that reads the geometry result and
            ' the terrain list, so both must be set along with the trajectories, profile, barriers
            ' and options.
            If Not m_ris_dat.Calcola(m_ris_dg, m_ris_dt, m_ter, m_dpr, m_bar, m_opz, erras) Then
                m_ris_dat = Nothing
                Return False
            End If
            Return True
        End Function

        Public Function PuntoSuTraiettoria(ByVal itr As Integer, ByVal t As Double, ByRef pt As G2dPunto, ByRef vt As G2dVettore, ByRef et As Double, ByRef iet As Integer) As Boolean
            ' The outputs are reset before validation, so on False the caller gets zero point and
            ' vector and iet = -1; et is left unchanged. m_ris_dt must already be set.
            pt = G2dPunto.Zero
            vt = G2dVettore.Zero
            iet = -1
            ' For example, with NumeroTraiettorie = 3 the valid values of itr are 0 to 2; itr = 3
            ' fails because 3 > 2. With zero trajectories, every itr fails.
            If itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1 Then Return False
            ' The trajectory computes the position at time t from the profile, barriers and
            ' options and fills pt, vt, et and iet; its Boolean result is returned unchanged.
            Return m_ris_dt(itr).Posizione(m_dpr, m_bar, t, pt, vt, et, iet, m_opz)
        End Function

        ''' <summary>
        ''' This overload adds an event index ie0 for the trajectory. Its outputs are reset in the
        ''' same way as in the first overload.
        ''' </summary>
        Public Function PuntoSuTraiettoria(ByVal itr As Integer, ByVal ie0 As Integer, ByVal t As Double, ByRef pt As G2dPunto, ByRef vt As G2dVettore, ByRef et As Double, ByRef iet As Integer) As Boolean
            pt = G2dPunto.Zero
            vt = G2dVettore.Zero
            iet = -1
            If itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1 Then Return False
            ' ie0 must be a valid event index of trajectory itr.
            If ie0 < 0 OrElse ie0 > m_ris_dt(itr).NumeroEventi - 1 Then Return False
            ' ie0 is passed to the trajectory's Posizione overload just before t.
            Return m_ris_dt(itr).Posizione(m_dpr, m_bar, ie0, t, pt, vt, et, iet, m_opz)
        End Function

        ''' <summary>
        ''' This variant evaluates time t within event ie and has no iet output, so there is no
        ''' event index to reset.
        ''' </summary>
        Public Function PuntoSuTraiettoriaEvento(ByVal itr As Integer, ByVal ie As Integer, ByVal t As Double, ByRef pt As G2dPunto, ByRef vt As G2dVettore, ByRef et As Double) As Boolean
            pt = G2dPunto.Zero
            vt = G2dVettore.Zero
            ' Here et is also left unassigned when the indices are out of range.
            If itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1 Then Return False
            If ie < 0 OrElse ie > m_ris_dt(itr).NumeroEventi - 1 Then Return False
            ' PosizioneEvento receives the same profile, barriers and options as Posizione, with
            ' the event index in place of ie0 and iet.
            Return m_ris_dt(itr).PosizioneEvento(m_dpr, m_bar, ie, t, pt, vt, et, m_opz)
        End Function

        ''' <summary>
        ''' ds and ntmax are passed unchanged to the four-argument overload.
        ''' </summary>
        Public Function LineaTraiettoria(ByVal itr As Integer, ByVal ds As Double, ByVal ntmax As Integer) As G2dPolilinea
            ' This overload always uses DatiMoto.Posizione as the mode.
            Return LineaTraiettoria(itr, GeoCadutaMassi2D.DatiMoto.Posizione, ds, ntmax)
        End Function

    End Class

End Class
