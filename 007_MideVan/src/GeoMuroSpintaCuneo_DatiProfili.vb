Option Strict On
Option Explicit On

Imports TipGeo
Imports TipGeoG2d


Partial Public NotInheritable Class GeoMuroSpintaCuneo

    ''' <summary>
    ''' classe dati per la definizione di un profilo da utilizzare per il calcolo
    ''' </summary>
    Partial Public NotInheritable Class DatiProfili

        '' profilo originale del muro
        '' profilo originale del muro per il calcolo, arricchito con i punti di inclinazione delle quote de piano di spiccato
        '' profilo originale del terreno
        '' profilo originale del terreno per il calcolo

        '' materiali collegati al profilo originale del muro
        '' indici dei materiali del profilo originale del muro per il calcolo
        Private m_prmor_ist As List(Of Integer)
        '' materiali collegati al profilo originale del muro
        '' indici dei materiali del profilo originale del muro per il calcolo
        Private m_prmco_ist As List(Of Integer)

        '' angolo tra ultimo tratto di pendio di valle e orizzontale
        '' per verificare se i punti del terreno vanno inclinati o con pendenza orizzontale


        '' costruttore in cui non ci sono profili di nessun tipo
        Friend Sub New()
            m_prmor_pol = New G2dPolilinea
            m_prmco_pol = New G2dPolilinea
            m_prtor_pol = New G2dPolilinea
            m_prtco_pol = New G2dPolilinea

            m_prmor_mat = New List(Of MaterialeContatto)
            m_prmor_ist = New List(Of Integer)
            m_prmco_mat = New List(Of MaterialeContatto)
            m_prmco_ist = New List(Of Integer)

            ' Threshold angle on the last downstream slope segment, used to decide whether
            ' ground points are inclined or kept level.
            m_angmen = 30
        End Sub

        '' costruttore in cui vengono calcolati i profili secondo le indicazioni dei dati utilizzati
        Friend Sub New(ByVal prf_mur As G2dPolilinea, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal prf_ter As G2dPolilinea, ByVal str_ds As List(Of DatiStrato), _
                       ByVal str_dr As DatiRiempimento, ByVal osp As OpzioniSpinta, ByVal prec As Double)
            ''
            Me.New()
            ''
            Calcola(prf_mur, pc_mur, ic_mur, prf_ter, str_ds, str_dr, osp, prec)
        End Sub


        '' profilo originale del muro
        Public ReadOnly Property ProfiloMuro() As G2dPolilinea
            Get
                Return m_prmor_pol
            End Get
        End Property
        '' profilo originale del muro per il calcolo, arricchito con i punti di inclinazione delle quote de piano di spiccato
        Public ReadOnly Property ProfiloMuroCalcolo() As G2dPolilinea
            Get
                Return m_prmco_pol
            End Get
        End Property
        '' profilo originale del terreno
        Public ReadOnly Property ProfiloTerreno() As G2dPolilinea
            Get
                Return m_prtor_pol
            End Get
        End Property
        '' profilo originale del terreno per il calcolo
        Public ReadOnly Property ProfiloTerrenoCalcolo() As G2dPolilinea
            Get
                Return m_prtco_pol
            End Get
        End Property

        '' materiali collegati al profilo originale del muro
        Public ReadOnly Property MaterialeProfiloMuro() As IList(Of MaterialeContatto)
            Get
                Return m_prmor_mat
            End Get
        End Property
        '' materiali collegati al profilo originale del muro
        Public ReadOnly Property MaterialeProfiloMuroCalcolo() As IList(Of MaterialeContatto)
            Get
                Return m_prmco_mat
            End Get
        End Property

        '' indici dei materiali del profilo originale del muro per il calcolo
        Public ReadOnly Property StratoProfiloMuro() As IList(Of Integer)
            Get
                Return m_prmor_ist
            End Get
        End Property
        '' indici dei materiali del profilo originale del muro per il calcolo
        Public ReadOnly Property StratoProfiloMuroCalcolo() As IList(Of Integer)
            Get
                Return m_prmco_ist
            End Get
        End Property


        '' calcolo dei profili
        Friend Sub Calcola(ByVal prf_mur As G2dPolilinea, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal prf_ter As G2dPolilinea, ByVal str_ds As List(Of DatiStrato), _
                           ByVal str_dr As DatiRiempimento, ByVal osp As OpzioniSpinta, ByVal prec As Double)
            '' init
            SvuotaDati()

            '' valori da controllare
            If prf_mur.NumVertici <= 1 Then Exit Sub
            If prf_ter.NumVertici <= 1 Then Exit Sub
            If str_ds.Count <= 0 Then Exit Sub

            '' profili originali
            DefinisciProfiliOriginali(prf_mur, pc_mur, ic_mur, prf_ter, prec)
            ' No intersection between wall and ground leaves the profiles short or empty. The
            ' partial result is then dropped.
            If (m_prmor_pol.NumVertici <= 1) OrElse (m_prtor_pol.NumVertici <= 1) Then
                SvuotaDati()
                Exit Sub
            End If

            ''profili per il calcolo
            If Not DefinisciProfiliDiCalcolo(prec) Then
                SvuotaDati()
                Exit Sub
            End If

            '' profilo del muro
            If Not (SuddividiProfiloMuroPerStrati(m_prmor_pol, m_prmor_mat, m_prmor_ist, str_ds, prec) AndAlso _
                    ((m_prmco_pol Is m_prmor_pol) OrElse SuddividiProfiloMuroPerStrati(m_prmco_pol, m_prmco_mat, m_prmco_ist, str_ds, prec))) Then
                SvuotaDati()
                Exit Sub
            Else
                If (m_prmco_pol Is m_prmor_pol) Then
                    m_prmco_ist = m_prmor_ist
                End If
            End If

            '' controlli e sistemazione contatti
            ControllaProfiloMuro(m_prmor_pol, m_prmor_mat, m_prmor_ist, str_ds, osp, prec)
            ' Checked again only when it is a distinct object, so a shared profile is not
            ' adjusted twice.
            If Not (m_prmco_pol Is m_prmor_pol) Then ControllaProfiloMuro(m_prmco_pol, m_prmco_mat, m_prmco_ist, str_ds, osp, prec)

            '' profilo terreno
            SuddividiTerrenoPerRiempimento(m_prtor_pol, str_dr, prec)
            ' Same rule for the ground: a shared profile is split only once.
            If Not (m_prtco_pol Is m_prtor_pol) Then SuddividiTerrenoPerRiempimento(m_prtco_pol, str_dr, prec)

        End Sub

        '' aggiunta punto al profilo del terreno di calcolo
        '' aggiuzione punti prima e dopo la pendenza usati unicamente per il calcolo della spinta e non per il controllo visuale dei profili
        Friend Sub AggiungiPuntoAProfiloTerrenoCalcolo(ByVal pt As G2dPunto)
            ' Copy on write: the first added point clones the original, so points used only
            ' for the thrust never show in the original ground profile.
            If m_prtco_pol Is m_prtor_pol Then m_prtco_pol = m_prtor_pol.Clone
            m_prtco_pol.Aggiungi(pt)
        End Sub

        '' svuotamento dati
        Private Sub SvuotaDati()
            '' profili
            m_prmor_pol.Svuota()
            ' After Calcola the calculation profiles may be the same objects as the originals.
            ' Clearing the same object twice does no harm.
            m_prmco_pol.Svuota()
            m_prtor_pol.Svuota()
            m_prtco_pol.Svuota()
            '' materiali
            m_prmor_mat.Clear()
            m_prmor_ist.Clear()
            m_prmco_mat.Clear()
            m_prmco_ist.Clear()
        End Sub

        '' profili originali
        Private Sub DefinisciProfiliOriginali(ByVal prf_mur As G2dPolilinea, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal prf_ter As G2dPolilinea, ByVal prec As Double)
            '' caso particolare in cui ill profilo del muro ed il profilo del terreno partano dallo stesso punto
            '' in caso contrario occorre intersecare nlla vecchia maniera
            Dim idx_pth As Integer
            Dim pth As G2dPunto
            ' Squared distances are compared with prec squared, which avoids a square root.
            ' When both profiles start at the same point, the ground's first vertex is snapped
            ' onto the wall's first vertex so the two coincide exactly.
            If (G2d.DistanzaPuntoPunto2(prf_mur(0), prf_ter(0)) <= prec * prec) Then
                DefinisciProfiloMuroOriginaleCompleto(prf_mur, pc_mur, ic_mur, prec)
                m_prtor_pol = prf_ter.Clone
                m_prtor_pol.Vertice(0) = m_prmor_pol.Vertice(0)
            Else
                '' calcolo dell'intersezione con il terreno
                IntersecaProfiloTerrenoConRaggio(prf_ter, prf_mur(0), G2dVettore.VersoreJy, pth, idx_pth, prec)
                If idx_pth <> -3 Then
                    '' se il raggio interseca il terreno:
                    '' profilo del muro su totalità del profilo muro
                    DefinisciProfiloMuroOriginaleCompleto(prf_mur, pc_mur, ic_mur, prec)
                    '' aggiunta punto di intersezione
                    If G2d.DistanzaPuntoPunto2(pth, m_prmor_pol(0)) > prec * prec Then m_prmor_pol.Inserisci(pth, 0)
                    '' profilo del terreno
                    DefinisciProfiloTerrenoOriginaleDaIntersezione(prf_ter, pth, idx_pth, prec)
                Else
                    '' calcolo intersezione profilo terreno con profilo muro
                    For i As Integer = 0 To ic_mur
                        If (i < ic_mur) Then
                            '' intersezione con segmento
                            IntersecaProfiloTerrenoConSegmento(prf_ter, prf_mur(i), prf_mur(i + 1), pth, idx_pth, prec)
                        Else
                            '' intersezione con segmento ultimo punto muro - punto calcolo
                            '' il punto di calcolo potrebbe essere il vertice finale del muro
                            If G2d.DistanzaPuntoPunto2(prf_mur(i), pc_mur) <= prec * prec Then Continue For
                            IntersecaProfiloTerrenoConSegmento(prf_ter, prf_mur(i), pc_mur, pth, idx_pth, prec)
                        End If
                        If idx_pth <> -3 Then
                            '' definizione profilo muro e profilo terreno
                            DefinisciProfiloMuroOriginaleDaIntersezione(prf_mur, pc_mur, ic_mur, pth, i, prec)
                            DefinisciProfiloTerrenoOriginaleDaIntersezione(prf_ter, pth, idx_pth, prec)
                            Exit For
                        End If
                    Next i

                End If
            End If

            '' materiali profilo muro
            For i As Integer = 0 To m_prmor_pol.NumVertici - 2
                m_prmor_mat.Add(MaterialeContatto.Muro)
            Next i

        End Sub

        '' definizione profiloo muro originale completo
        Private Sub DefinisciProfiloMuroOriginaleCompleto(ByVal prf_mur As G2dPolilinea, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal prec As Double)
            '' punti sul profilo muro
            For i As Integer = 0 To ic_mur
                m_prmor_pol.Aggiungi(prf_mur(i))
            Next i
            '' eventuale punto di calcolo all'interno
            If G2d.DistanzaPuntoPunto2(pc_mur, prf_mur(ic_mur)) > prec * prec Then m_prmor_pol.Aggiungi(pc_mur)
        End Sub

        '' definizione profilo muro originale da intersezione
        Private Sub DefinisciProfiloMuroOriginaleDaIntersezione(ByVal prf_mur As G2dPolilinea, ByVal pc_mur As G2dPunto, ByVal ic_mur As Integer, ByVal pi As G2dPunto, ByVal ii As Integer, ByVal prec As Double)
            '' punto interno?
            Dim pcm As G2dPunto
            ' pcm is the end of the intersected segment ii: the next wall vertex, or pc_mur on
            ' the last pass.
            If (ii < ic_mur) Then
                pcm = prf_mur(ii + 1)
            Else
                pcm = pc_mur
            End If
            '' aggiunta punto di intersezione se occorre 
            If G2d.DistanzaPuntoPunto2(pi, pcm) > prec * prec Then m_prmor_pol.Aggiungi(pi)
            '' eventuali punti sul profilo muro
            For i As Integer = ii + 1 To ic_mur
                m_prmor_pol.Aggiungi(prf_mur(i))
            Next i
            '' eventuale punto di calcolo all'interno
            If G2d.DistanzaPuntoPunto2(pc_mur, prf_mur(ic_mur)) > prec * prec Then m_prmor_pol.Aggiungi(pc_mur)
        End Sub


    End Class


End Class
