Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Partial Public NotInheritable Class GeoMuroSpintaCuneo
    Implements IErrAutoDiagnosi

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''' DEFINIZIONE CLASSI ESTERNE

    ''' <summary>
    ''' Classe che individua gli elementi che determinano le forze agenti su un muro
    ''' e le pressioni risultanti sulla scarpa del muro
    ''' </summary>
    Partial Public NotInheritable Class DatiForzePressioni

        ''' <summary>
        '''  Calcola, a partire da un profilo di muro e di terreno e da una serie di dati
        ''' le forze ed il profilo di pressione agenti sulla scarpa del muro
        ''' </summary>
        ''' <param name="prf_mur">Profilo del muro</param>
        ''' <param name="prf_ter">Profilo del terreno</param>
        ''' <param name="str_ds">Strati di terreno agenti sul muro</param>
        ''' <param name="str_dr">Dati del riempimento alle spalle del muro</param>
        ''' <param name="fal_df">Dati sulla falda freatica</param>
        ''' <param name="car_co">Vettore dei carichi concenrati agenti in testa al muro o nei pressi</param>
        ''' <param name="car_di">Vettore dei carichi distribuiti agenti sul terreno</param>
        ''' <param name="daz">Dati sulle azioni sismiche</param>
        ''' <param name="prof">Profondità del piano di calcolo delle spinte con riferimento
        ''' alla linea di testa del muro a partire dalla quale viene determinata la profondità 
        ''' del terreno valle-monte.</param>
        ''' <param name="dmax">Distanza oltre la quale discretizzare il profilo 
        ''' =0 o minore della precisione: il calcolo viene condotto per cernite</param>
        ''' <param name="ts">Determina se il calcolo è per spinta attiva o passiva</param>
        ''' <param name="prec">Precisione da applicare al calcolo</param>
        Friend Sub CalcolaMinMax(ByVal prf_mur As G2dPolilinea, ByVal prf_ter As G2dPolilinea, _
                                 ByVal str_ds As List(Of DatiStrato), ByVal str_dr As DatiRiempimento, _
                                 ByVal fal_df As DatiFalda, _
                                 ByVal car_co As List(Of DatiCaricoConcentrato), _
                                 ByVal car_di As List(Of DatiCaricoDistribuito), ByVal daz As DatiAzioni, _
                                 ByVal prof As Double, ByVal dmax As Double, ByVal ts As TipoSpinta, _
                                 ByVal prec As Double)
            ' DatiProfili is built with the last vertex of prf_mur and the index NumVertici - 2.
            ' The loop reads vertices from prd.ProfiloMuro, the same profile handed to
            ' CalcolaSpintaPeggiore, so id_gmr indexes the same segment in both.
            Dim prd As New DatiProfili(prf_mur, prf_mur.Vertice(prf_mur.NumVertici - 1), prf_mur.NumVertici - 2, prf_ter, _
                                       str_ds, str_dr, _
                                       New GeoMuroSpintaCuneo.OpzioniSpinta(ts, 0), prec)
            Dim pnt_sp As G2dPunto
            Dim prs_aff As New List(Of Double)
            Dim fct_fap As New List(Of G2dVettore)
            Dim hsgm As Double
            Dim dss As DatiSpinta
            Dim vst As G2dVettore
            ' The loop walks the wall profile segment by segment. prs_aff and fct_fap grow
            ' together, one ordinate and one resultant per sampled point, and reach
            ' CalcolaPressioni as parallel lists.
            For id_gmr As Integer = 0 To prd.ProfiloMuro.NumVertici - 2

                Dim vrt_swa As G2dPunto = prd.ProfiloMuro.Vertice(id_gmr)
                Dim vrt_swb As G2dPunto = prd.ProfiloMuro.Vertice(id_gmr + 1)

                '---------------------------------------------------------------
                ' Verifica se il vertice è superiore all'ultima pressione inserita
                ' cioè se la sua ordinata è superiore del valore precedente.
                '---------------------------------------------------------------
                If vrt_swa.y <= vrt_swb.y Then
                    ' Only segments that go down from a to b are sampled. Horizontal or rising
                    ' segments add nothing.
                    Continue For
                End If
                '---------------------------------------------------------------
                ' Se esiste un dato cui fare riferimento
                '---------------------------------------------------------------
                If prs_aff.Count > 0 Then
                    ' Se il vertice b è al di sopra della precedente
                    If vrt_swb.y >= prs_aff(prs_aff.Count - 1) Then
                        ' The whole segment lies at or above the last sampled ordinate, so
                        ' sampling it would revisit heights already covered.
                        Continue For
                        '--- Taglia il segmento estraendo il punto di interpolazione su y
                    ElseIf vrt_swa.y > prs_aff(prs_aff.Count - 1) Then
                        ' The top end is clipped to the last sampled ordinate by linear
                        ' interpolation, so stored ordinates never increase. Example: a.y = 10,
                        ' b.y = 4, last = 7 gives a factor of (7 - 4) / 6 = 0.5, which is the
                        ' midpoint. The factor is strictly between 0 and 1 because b is below and
                        ' a is above the last ordinate.
                        vrt_swa = vrt_swb + (vrt_swa - vrt_swb) _
                        * ((prs_aff(prs_aff.Count - 1) - vrt_swb.y) / (vrt_swa.y - vrt_swb.y))
                    End If
                End If

                hsgm = vrt_swa.y - vrt_swb.y
                ' By default there are two samples, the two ends of the segment.
                Dim nsgm As Integer = 2
                If dmax > prec AndAlso hsgm > dmax Then
                    ' When dmax exceeds prec and the segment is taller than dmax, the count rises
                    ' so that no step exceeds dmax. Example: hsgm = 5 and dmax = 2 give 1 +
                    ' Ceiling(2.5) = 4 points, three steps of about 1.67.
                    nsgm = 1 + Convert.ToInt32(Math.Ceiling(hsgm / dmax))
                End If

                For ksgm As Integer = 0 To nsgm - 1

                    pnt_sp = New G2dPunto(0, 0)
                    If ksgm = 0 Then
                        ' The first sample is the top end, which may have been clipped. Where
                        ' segments join, this repeats the ordinate stored for the previous
                        ' segment, so prs_aff can hold equal consecutive values.
                        pnt_sp = vrt_swa
                    ElseIf ksgm = nsgm - 1 Then
                        pnt_sp = vrt_swb
                    Else
                        ' Here dst lies strictly between 0 and 1. The two ends are taken exactly
                        ' from the vertices above.
                        Dim dst As Double = ksgm / (nsgm - 1)
                        pnt_sp = G2d.PuntoSuSegmento(vrt_swa, vrt_swb, dst)
                    End If

                    '--- Assegna la terna sp, pr, f alla posizione sz
                    dss = GeoMuroSpintaCuneo.CalcolaSpintaPeggiore(prd.ProfiloMuro, prd.ProfiloTerreno, str_ds, _
                                                                   str_dr, fal_df, car_co, car_di, daz, prof, _
                                                                   pnt_sp, id_gmr, ts, prec)

                    ' The ordinate and the resultant are added together so that index i of prs_aff
                    ' matches index i of fct_fap.
                    prs_aff.Add(pnt_sp.y)
                    vst = dss.ForzaRisultante
                    fct_fap.Add(vst)

                Next

            Next
            '--- Calcola i profili delle spinte allo stato limite
            CalcolaPressioni(prs_aff, fct_fap, prof)

        End Sub

    End Class

    ''' <summary>
    ''' Indica il tipo di elemento a contatto col muro
    ''' </summary>
    ''' <remarks>Vale lo stesso discorso effettuato su MaterialeContatto</remarks>
    Public Enum MaterialePoligono
        ''' <summary>La scarpa del muro è a contatto col terreno asciutto</summary>
        TerrenoAsciutto = 0
        ''' <summary>La scarpa del muro è a contatto col terreno bagnato</summary>
        TerrenoBagnato = 1
        ''' <summary>La scarpa del muro è a contatto col un piano d'acqua</summary>
        Acqua = 2
    End Enum

    ''' <summary>
    ''' Indica se si fa riferimento ad un piano/tratto/profilo del muro con materiale terreno
    ''' o con materiale muro a contatto con la scarpa
    ''' </summary>
    ''' <remarks>
    ''' A tutti gli effetti sia la mensola, sia l'eventuale distacco possono essere
    ''' visti come dei tratti di muro infinitaente lato, che modificano lo stato
    ''' generale di tensione.
    ''' Nel caso di distacco la pressione agente lungo la scarpa è nulla e l'eventuale
    ''' forza di inerzia agente viene applicata a metà della sua larghezza.
    ''' In presenza della mensola, invece, l'area sovrastante la mensola stessa ha 
    ''' la geometria di un rettangolo con base pari alla larghezza della stessa.
    ''' La risultante dell'eventuale forza di inerzia è ugualmente applicata su 
    ''' tale rettangolo.
    ''' </remarks>
    Public Enum MaterialeContatto
        ''' <summary>Piano/tratto/profilo a contatto col terreno</summary>
        Terreno = 0
        ''' <summary>Piano/tratto/profilo a contatto con il tratto di muro principale</summary>
        Muro = 1
        ''' <summary>Piano/tratto/profilo a contatto con il distacco orizzontale del muro</summary>
        MuroDistacco = 2
        ''' <summary>Piano/tratto/profilo a contatto con la mensola del muro</summary>
        MuroMensola = 3
    End Enum

    ''' <summary>Indica il tipo di elemento a contatto col muro</summary>
    ''' <remarks>Vale lo stesso discorso effettuato su MaterialeContatto</remarks>
    Public Enum MaterialeContattoFalda

        ''' <summary>La scarpa del muro è a contatto con un piano orizzontale d'acqua </summary>
        Falda = 0

        ''' <summary>
        ''' La scarpa del muro è a contatto con un suo tratto inclinato
        ''' </summary>
        Muro = 1

        ''' <summary>
        ''' La scarpa del muro è a contatto con un suo tratto orizzontale (MENSOLA)
        ''' </summary>
        MuroMensola = 2
    End Enum

    ''' <summary>
    ''' Indica se la Spinta viene calcolata per spinta attiva o passiva
    ''' </summary>
    Public Enum TipoSpinta
        ''' <summary>Calcola la spinta attiva</summary>
        Attiva = 0
        ''' <summary>Calcola la spinta passiva</summary>
        Passiva = 1
    End Enum

End Class

<Serializable()> _
Public NotInheritable Class GeoMuroSpintaKaKp

    ''' <summary>
    ''' Classe che rappresenta un potenziale muro rettangolare contro il quale agisce la 
    ''' spinta idrostatica o del terreno.
    ''' </summary>
    Public NotInheritable Class SpintaRettangolo
        ''' <summary>
        ''' m_d_* fields hold the drained results and m_nd_* the undrained ones. psa/vsa are the
        ''' per-interval active points and forces, psp/vsp the passive ones, and the names ending in
        ''' t are the totals.
        ''' </summary>
        Private m_cgt As Double
        Private m_cgf As Double
        Private m_gfi As Double
        Private m_gc1 As Double
        Private m_gsu As Double
        Private m_cenr As G3dPunto
        Private m_basr As Double
        Private m_altr As Double
        Private m_vtbas As G3dVettore
        Private m_vtalt As G3dVettore
        Private m_vtspi As G3dVettore
        Private m_beta As Double
        Private m_ipc As Double
        Private m_rdfa As Double
        Private m_rdfp As Double
        '------------------------------------------------------------------------------------------
        Private m_d_psa() As G3dPunto
        Private m_d_vsa() As G3dVettore
        Private m_d_psat As G3dPunto
        Private m_d_vsat As G3dVettore
        Private m_d_psp() As G3dPunto
        Private m_d_vsp() As G3dVettore
        Private m_d_pspt As G3dPunto
        Private m_d_vspt As G3dVettore
        '------------------------------------------------------------------------------------------
        Private m_nd_psa() As G3dPunto
        Private m_nd_vsa() As G3dVettore
        Private m_nd_psat As G3dPunto
        Private m_nd_vsat As G3dVettore
        Private m_nd_psp() As G3dPunto
        Private m_nd_vsp() As G3dVettore
        Private m_nd_pspt As G3dPunto
        Private m_nd_vspt As G3dVettore
        '------------------------------------------------------------------------------------------
        Public Sub New()
            ' Safety factors of 1 leave the friction angle, cohesion and undrained strength
            ' unreduced, since Calcola divides by them.
            Me.New(1, 1, 1, 1, 1)
        End Sub
        Public Sub New(ByVal cgt As Double, ByVal cgf As Double, ByVal gfi As Double, _
                       ByVal gc1 As Double, ByVal gsu As Double)
            MyBase.New()
            ' Empty arrays rather than Nothing, so the result arrays have Length 0 before the
            ' first Calcola.
            ReDim m_d_psa(-1)
            ReDim m_d_vsa(-1)
            ReDim m_d_psp(-1)
            ReDim m_d_vsp(-1)
            '
            ReDim m_nd_psa(-1)
            ReDim m_nd_vsa(-1)
            ReDim m_nd_psp(-1)
            ReDim m_nd_vsp(-1)
            '
            m_cgt = cgt
            m_cgf = cgf
            m_gfi = gfi
            m_gc1 = gc1
            m_gsu = gsu

            m_cenr = G3dPunto.Zero
            m_basr = 0
            m_altr = 0
            m_vtbas = G3dVettore.Zero
            m_vtalt = G3dVettore.Zero
            m_vtspi = G3dVettore.Zero
            m_beta = 0
            m_ipc = 0
            ' Default wall friction is two thirds of the friction angle in the active case and
            ' none in the passive case.
            m_rdfa = 2 / 3
            m_rdfp = 0
            '
            m_d_psat = G3dPunto.Zero
            m_d_vsat = G3dVettore.Zero
            m_d_pspt = G3dPunto.Zero
            m_d_vspt = G3dVettore.Zero
            '
            m_nd_psat = G3dPunto.Zero
            m_nd_vsat = G3dVettore.Zero
            m_nd_pspt = G3dPunto.Zero
            m_nd_vspt = G3dVettore.Zero
        End Sub

        ''' <summary>Coefficiente di pressione relativo alla spinta geostatica</summary>
        Public Property CoefficienteTerreno() As Double
            Get
                Return m_cgt
            End Get
            Set(ByVal value As Double)
                m_cgt = value
            End Set
        End Property
        ''' <summary>Coefficiente di pressione relativo alla spinta idrostatica</summary>
        Public Property CoefficienteFalda() As Double
            Get
                Return m_cgf
            End Get
            Set(ByVal value As Double)
                m_cgf = value
            End Set
        End Property
        ''' <summary>Coefficiente di sicurezza Gamma1 dell'angolo di attrito</summary>
        Public Property GammaFi() As Double
            Get
                Return m_gfi
            End Get
            Set(ByVal value As Double)
                m_gfi = value
            End Set
        End Property
        ''' <summary>Coefficiente di sicurezza Gamma1 della coesione</summary>
        Public Property GammaCoe() As Double
            Get
                Return m_gc1
            End Get
            Set(ByVal value As Double)
                m_gc1 = value
            End Set
        End Property
        ''' <summary>Coefficiente di sicurezza Gamma1 della resistenza al taglio non drenato</summary>
        Public Property GammaSu() As Double
            Get
                Return m_gsu
            End Get
            Set(ByVal value As Double)
                m_gsu = value
            End Set
        End Property
        ''' <summary>
        ''' Rapporto tra angolo di attrito terreno parete e angolo di attrito terreno (caso attivo)
        ''' compreso tra 0(caso liscio) e 1 (caso ruvido)
        ''' </summary>
        Public Property DeltaSuFiKa() As Double
            Get
                Return m_rdfa
            End Get
            Set(ByVal value As Double)
                m_rdfa = value
            End Set
        End Property
        ''' <summary>
        ''' Rapporto tra angolo di attrito terreno parete e angolo di attrito terreno (caso passivo)
        ''' compreso tra 0(caso liscio) e 1 (caso ruvido)
        ''' </summary>
        Public Property DeltaSuFiKp() As Double
            Get
                Return m_rdfp
            End Get
            Set(ByVal value As Double)
                m_rdfp = value
            End Set
        End Property
        '------------------------------------'
        ''' <summary>Applicazione delle forze attive di drenaggio </summary>
        Public ReadOnly Property PuntoKaDrenTot() As G3dPunto
            Get
                Return m_d_psat
            End Get
        End Property
        ''' <summary>Azione delle forze attive di drenaggio</summary>
        Public ReadOnly Property ForzaKaDrenTot() As G3dVettore
            Get
                Return m_d_vsat
            End Get
        End Property
        ''' <summary>Applicazione delle forze passive di drenaggio </summary>
        Public ReadOnly Property PuntoKpDrenTot() As G3dPunto
            Get
                Return m_d_pspt
            End Get
        End Property
        ''' <summary>Azione delle forze passive di drenaggio</summary>
        Public ReadOnly Property ForzaKpDrenTot() As G3dVettore
            Get
                Return m_d_vspt
            End Get
        End Property
        '----------------------------------------------------------------------------------------------------
        ''' <summary>Applicazione delle forze attive di non drenaggio </summary>
        Public ReadOnly Property PuntoKaNonDrenTot() As G3dPunto
            Get
                Return m_nd_psat
            End Get
        End Property
        ''' <summary>Azione delle forze attive di non drenaggio </summary>
        Public ReadOnly Property ForzaKaNonDrenTot() As G3dVettore
            Get
                Return m_nd_vsat
            End Get
        End Property
        ''' <summary>Applicazione delle forze passive di non drenaggio</summary>
        Public ReadOnly Property PuntoKpNonDrenTot() As G3dPunto
            Get
                Return m_nd_pspt
            End Get
        End Property
        ''' <summary>Azione delle forze passive di non drenaggio</summary>
        Public ReadOnly Property ForzaKpNonDrenTot() As G3dVettore
            Get
                Return m_nd_vspt
            End Get
        End Property
        ''' <summary>
        ''' Calcola le forze agenti sulla superficie di un muro a coda di rondine
        ''' </summary>
        ''' <param name="son">Sondaggio associato alla facciata rettangolare </param>
        ''' <param name="fr">Faccia rettangolare dalla quale si ricavano le informazioni
        ''' geometriche per la determinazione delle forze</param>
        ''' <returns>True se non si sono verificati errori</returns>
        Public Function Calcola(ByVal son As IGeoSondaggioVerticale, ByVal fr As G3dFacciaRett) As Boolean
            ' This overload only forwards the face geometry. All checks are in the other overload.
            Dim vtr As G3dVettore
            vtr = fr.VersoreParalleloBase
            Dim vtu As G3dVettore
            vtu = fr.VersoreParalleloAltezza
            Return Calcola(son, fr.Centro, vtr, vtu, fr.Base, fr.Altezza)
        End Function
        ''' <summary>
        ''' Calcola le forze agenti sulla superficie di un muro a coda di rondine
        ''' </summary>
        ''' <param name="son">Sondaggio associato alla facciata rettangolare </param>
        ''' <param name="cenr">Centro della facciata rettangolare</param>
        ''' <param name="vtbas">Versore lungo la base della facciata rettangolare</param>
        ''' <param name="vtalt">Versore lungo l'altezza della facciata rettangolare</param>
        ''' <param name="basr">Base della facciata rettangolare</param>
        ''' <param name="altr">Altezza della facciata rettangolare</param>
        ''' <returns>True se tutto è andato bene e se non si sono verificati errori</returns>
        Public Function Calcola(ByVal son As IGeoSondaggioVerticale, ByVal cenr As G3dPunto, _
                                ByVal vtbas As G3dVettore, ByVal vtalt As G3dVettore, _
                                ByVal basr As Double, ByVal altr As Double) As Boolean
            '
            If basr <= 0.00000001 Then Return False
            ' Degenerate input is rejected before any field is written, so a False return here
            ' leaves earlier results untouched.
            If altr <= 0.00000001 Then Return False
            If vtbas.Nullo(0.00000001) Then Return False
            If vtbas.Nullo(0.00000001) Then Return False
            If vtalt.Nullo(0.00000001) Then Return False
            ' The base must be horizontal (no w component), the height must point upward (positive
            ' w), and the two must be orthogonal. The top-to-bottom probe below relies on the
            ' height axis pointing up.
            If Math.Abs(vtbas.w) > 0.00000001 Then Return False
            If vtalt.w <= 0.00000001 Then Return False
            If Math.Abs(vtbas * vtalt) > 0.00000001 Then Return False
            '
            m_cenr = cenr
            m_basr = basr
            m_altr = altr
            '
            m_vtbas = vtbas
            ' The vectors are stored normalized, so offsets such as m_vtalt * dva below are
            ' lengths in model units.
            m_vtbas.Versore()
            m_vtalt = vtalt
            m_vtalt.Versore()
            '
            m_vtspi = m_vtbas.ProdVett(m_vtalt)
            '
            Dim pcnv As G3dPunto
            Dim pcnf As G3dPunto
            ' pcnv is the midpoint of the bottom edge and pcnf the midpoint of the top edge. pcnv
            ' is the reference for the total application points. m_vtspi, base × height, is the
            ' face normal along which every resultant is laid.
            pcnv = m_cenr - m_vtalt * 0.5 * altr
            pcnf = m_cenr + m_vtalt * 0.5 * altr
            '
            Dim ssze() As GenTernaStr(Of G3dPunto, Integer, Integer)
            ' The probe is intersected from top to bottom. Each entry carries a point (Ele1), a
            ' layer index (Ele2) and a water index (Ele3), negative when absent. Fewer than two
            ' points leaves no interval; that False return comes after the geometry fields above
            ' have been overwritten.
            ssze = Geo.IntersecaSondaggio(son, pcnf, pcnv)
            If ssze.Length < 2 Then Return False
            '
            If Math.Abs(m_vtspi.w) <= 0.00000001 Then
                ' A horizontal normal means a vertical face, so beta is 0.
                m_beta = 0
            ElseIf Math.Abs(m_vtalt.w) <= 0.00000001 Then
                m_beta = 90
            Else
                ' Beta is the inclination of the face from vertical in degrees, passed to the
                ' Coulomb coefficients. Example: a face leaning 10° makes the horizontal normal
                ' 80° from the height axis, so beta = 90 - 80 = 10.
                Dim vts As G3dVettore
                vts = New G3dVettore(m_vtspi.u, m_vtspi.v, 0)
                m_beta = G3d.AngoloMin(vts, m_vtalt)
                m_beta = (Math.PI / 2 - m_beta) * 180 / Math.PI
            End If
            '
            Dim pas As New List(Of G3dPunto)
            Dim vas As New List(Of G3dVettore)
            '
            Dim pps As New List(Of G3dPunto)
            Dim vps As New List(Of G3dVettore)
            '
            Dim nd_pas As New List(Of G3dPunto)
            Dim nd_vas As New List(Of G3dVettore)
            '
            Dim nd_pps As New List(Of G3dPunto)
            Dim nd_vps As New List(Of G3dVettore)
            '
            For isz As Integer = 0 To ssze.Length - 2
                '
                Dim sup As G3dPunto = ssze(isz).Ele1
                Dim inf As G3dPunto = ssze(isz + 1).Ele1
                ' A zero-height interval gives no thrust and would pass a zero length to
                ' RisultantePressioni.
                If Math.Abs(sup.z - inf.z) <= 0.00000001 Then Continue For
                '
                Dim tpnf As Double
                Dim tpns As Double
                Dim dst As Double
                '
                If ssze(isz).Ele2 < 0 Then
                    '
                    ' Il sondaggio è asciutto
                    If ssze(isz).Ele3 < 0 Then Continue For
                    '
                    ' Il sondaggio è coperto da una falda
                    tpns = son.TensPressNeut(sup.z, m_cgt, m_cgf)
                    ' With no soil layer, only water pressure acts; an interval with neither layer
                    ' nor water is skipped. The same water resultant goes into all four lists
                    ' (active, passive, drained, undrained).
                    tpnf = son.TensPressNeut(inf.z, m_cgt, m_cgf)
                    dst = G3d.DistanzaPuntoPunto(sup, inf)
                    '
                    Dim pas_ris As G3dPunto = Nothing
                    Dim vas_ris As G3dVettore = Nothing
                    '
                    RisultantePressioni(tpnf, tpns, inf, m_vtalt, dst, m_basr, m_vtspi, pas_ris, vas_ris)
                    '
                    pas.Add(pas_ris) : vas.Add(vas_ris)
                    pps.Add(pas_ris) : vps.Add(vas_ris)
                    '
                    nd_pas.Add(pas_ris) : nd_vas.Add(vas_ris)
                    nd_pps.Add(pas_ris) : nd_vps.Add(vas_ris)
                    '
                Else
                    '
                    ' Il sondaggio presenta un terreno asciutto o bagnato
                    '
                    Dim sas As Double = son.TensSigma1v(sup.z, m_cgt, m_cgf)
                    Dim saf As Double = son.TensSigma1v(inf.z, m_cgt, m_cgf)
                    '
                    Dim s1s As Double = sas
                    ' s1s and s1f add the pore pressure to the TensSigma1v values where water is
                    ' present. Only the undrained case uses these sums, which is why it needs no
                    ' separate water resultant below.
                    Dim s1f As Double = saf
                    '
                    Dim tns As Double = 0
                    Dim tnf As Double = 0
                    If ssze(isz).Ele3 >= 0 Then
                        tns = son.TensPressNeut(sup.z, m_cgt, m_cgf)
                        tnf = son.TensPressNeut(inf.z, m_cgt, m_cgf)
                        '
                        s1s += tns
                        s1f += tnf
                    End If
                    '
                    Dim fif As Double
                    fif = son.StratoInd(ssze(isz).Ele2).FiMedio
                    If m_gfi <> 1 Then
                        ' The design friction angle comes from tan(fi_d) = tan(fi) / m_gfi.
                        ' Example: fi = 30° and m_gfi = 1.25 give atan(0.577 / 1.25) ≈ 24.8°. With
                        ' m_gfi = 1 the round trip is skipped.
                        fif = Math.Atan(Math.Tan(fif * Math.PI / 180) / m_gfi) * 180 / Math.PI
                    End If
                    '
                    Dim coe As Double
                    ' coe and cno are the design cohesion and the design undrained strength.
                    coe = son.StratoInd(ssze(isz).Ele2).CoeMedio / m_gc1
                    Dim cno As Double
                    cno = son.StratoInd(ssze(isz).Ele2).SuMedio / m_gsu
                    '
                    Dim dfa As Double
                    Dim dfp As Double
                    '
                    dfa = fif * m_rdfa
                    ' Wall friction follows the reduced angle: fif = 24.8° with the default 2/3
                    ' gives dfa ≈ 16.5°.
                    dfp = fif * m_rdfp
                    '
                    Dim kha As Double
                    Dim kpa As Double
                    '
                    kha = Geo.KaCoulomb(fif, m_ipc, dfa, m_beta)
                    kpa = Geo.KpCoulomb(fif, m_ipc, dfp, m_beta)
                    '
                    Dim caa As Double
                    Dim cpa As Double
                    caa = Geo.CaRankine(coe, kha)
                    cpa = Geo.CpRankine(coe, kpa)
                    ' Drained pressures at the top (s) and bottom (f) of the interval are the
                    ' vertical stress times the coefficient plus the cohesion term from CaRankine
                    ' or CpRankine.
                    Dim s1sa As Double = sas * kha + caa
                    Dim s1sp As Double = sas * kpa + cpa
                    Dim s1fa As Double = saf * kha + caa
                    Dim s1fp As Double = saf * kpa + cpa
                    ' Undrained pressures are the total vertical stress minus 2 cno on the active
                    ' side and plus 2 cno on the passive side.
                    Dim scns As Double = s1s - 2 * cno
                    Dim scnp As Double = s1s + 2 * cno
                    Dim scnf As Double = s1f - 2 * cno
                    Dim scnd As Double = s1f + 2 * cno
                    '
                    Dim dst_sta As Double
                    dst_sta = G3d.DistanzaPuntoPunto(sup, inf)
                    '
                    ' CASO DRENATO
                    '    drenaggio attivo
                    Dim psa As G3dPunto = Nothing
                    Dim vsa As G3dVettore = Nothing
                    RisultantePressioni(s1fa, s1sa, inf, m_vtalt, dst_sta, m_basr, m_vtspi, psa, vsa)
                    ' The active resultant is tilted by the wall friction angle about the base
                    ' axis. The passive one turns the opposite way, since wall friction acts in
                    ' opposite senses in the two states. A zero force is left unrotated.
                    If dfa > 0.00000001 AndAlso vsa.Modulo2 > 0 Then vsa.Ruota(dfa * Math.PI / 180, m_vtbas)
                    pas.Add(psa)
                    vas.Add(vsa)
                    '    drenaggio passivo
                    Dim psp As G3dPunto = Nothing
                    Dim vsp As G3dVettore = Nothing
                    RisultantePressioni(s1fp, s1sp, inf, m_vtalt, dst_sta, m_basr, m_vtspi, psp, vsp)
                    If dfp > 0.00000001 AndAlso vsp.Modulo2 > 0 Then vsp.Ruota(-dfp * Math.PI / 180, m_vtbas)
                    pps.Add(psp)
                    vps.Add(vsp)
                    '
                    If tnf > 0.00000001 OrElse tns > 0.00000001 Then
                        '
                        Dim psi As G3dPunto = Nothing
                        Dim vsi As G3dVettore = Nothing
                        ' Pore pressure is added to the drained results only.
                        RisultantePressioni(tnf, tns, inf, m_vtalt, dst_sta, m_basr, m_vtspi, psi, vsi)
                        Dim mpi As G3dVettore
                        ' Moments about inf are taken before the water force is added below,
                        ' because afterwards the last list entries hold the sum.
                        mpi = G3d.MomentoPolare(vsi, psi, inf)
                        Dim dmi As Double
                        dmi = mpi.Modulo
                        Dim dma As Double
                        mpi = G3d.MomentoPolare(vas(vas.Count - 1), pas(pas.Count - 1), inf)
                        dma = mpi.Modulo
                        Dim dmp As Double
                        mpi = G3d.MomentoPolare(vps(vps.Count - 1), pps(pps.Count - 1), inf)
                        dmp = mpi.Modulo
                        '
                        vas(vas.Count - 1) += vsi
                        Dim dva As Double
                        mpi = vas(vas.Count - 1)
                        ' The combined point sits along the height axis at total moment over total
                        ' force. Example: water 10 at 1.0 and soil 20 at 2.0 above inf give (10 +
                        ' 40) / 30 ≈ 1.67. Moments enter as magnitudes.
                        dva = (dmi + dma) / mpi.Modulo
                        pas(pas.Count - 1) = inf + m_vtalt * dva
                        '
                        vps(vps.Count - 1) += vsi
                        Dim dvp As Double
                        mpi = vps(vps.Count - 1)
                        dvp = (dmi + dmp) / mpi.Modulo
                        pps(pps.Count - 1) = inf + m_vtalt * dvp
                        '
                    End If
                    '
                    ' CASO NON DRENATO
                    '
                    RisultantePressioni(scnf, scns, inf, m_vtalt, dst_sta, m_basr, m_vtspi, psa, vsa)
                    nd_pas.Add(psa)
                    nd_vas.Add(vsa)
                    RisultantePressioni(scnd, scnp, inf, m_vtalt, dst_sta, m_basr, m_vtspi, psp, vsp)
                    nd_pps.Add(psp)
                    nd_vps.Add(vsp)
                    '
                End If
            Next isz
            '
            m_d_psa = pas.ToArray
            m_d_vsa = vas.ToArray
            '
            m_d_psp = pps.ToArray
            m_d_vsp = vps.ToArray
            '
            m_nd_psa = nd_pas.ToArray
            m_nd_vsa = nd_vas.ToArray
            '
            m_nd_psp = nd_pps.ToArray
            m_nd_vsp = nd_vps.ToArray
            '
            '------------------------------------------------------------
            '
            m_d_psat = G3dPunto.Zero
            m_d_vsat = G3dVettore.Zero
            ' For the total, forces are summed, and the point is placed along the height axis from
            ' the bottom-edge midpoint at the sum of moment magnitudes over the total force
            ' magnitude. The same scheme repeats below for passive and undrained. With no
            ' intervals the total stays at zero.
            If m_d_psa.Length > 0 Then
                '
                m_d_vsat = m_d_vsa(0)
                Dim mps As G3dVettore
                mps = G3d.MomentoPolare(m_d_vsa(0), m_d_psa(0), pcnv)
                Dim dsa As Double
                dsa = mps.Modulo
                For isa As Integer = 1 To m_d_psa.Length - 1
                    mps = G3d.MomentoPolare(m_d_vsa(isa), m_d_psa(isa), pcnv)
                    dsa += mps.Modulo
                    m_d_vsat += m_d_vsa(isa)
                Next isa
                Dim dac As Double
                If m_d_vsat.Modulo > 0 Then
                    dac = dsa / m_d_vsat.Modulo
                    m_d_psat = pcnv + m_vtalt * dac
                End If
                '
            End If
            '
            m_d_pspt = G3dPunto.Zero
            m_d_vspt = G3dVettore.Zero
            If m_d_psp.Length > 0 Then
                '
                m_d_vspt = m_d_vsp(0)
                Dim mps As G3dVettore
                mps = G3d.MomentoPolare(m_d_vsp(0), m_d_psp(0), pcnv)
                Dim dsp As Double
                dsp = mps.Modulo
                For isp As Integer = 1 To m_d_psp.Length - 1
                    mps = G3d.MomentoPolare(m_d_vsp(isp), m_d_psp(isp), pcnv)
                    dsp += mps.Modulo
                    m_d_vspt += m_d_vsp(isp)
                Next isp
                Dim dcp As Double
                dcp = dsp / m_d_vspt.Modulo
                m_d_pspt = pcnv + m_vtalt * dcp
                '
            End If
            '
            '-------------------------------
            '
            m_nd_psat = G3dPunto.Zero
            m_nd_vsat = G3dVettore.Zero
            If m_nd_psa.Length > 0 Then
                '
                m_nd_vsat = m_nd_vsa(0)
                Dim mps As G3dVettore
                mps = G3d.MomentoPolare(m_nd_vsa(0), m_nd_psa(0), pcnv)
                Dim dsa As Double
                dsa = mps.Modulo
                For isa As Integer = 1 To m_nd_psa.Length - 1
                    mps = G3d.MomentoPolare(m_nd_vsa(isa), m_nd_psa(isa), pcnv)
                    dsa += mps.Modulo
                    m_nd_vsat += m_nd_vsa(isa)
                Next isa
                Dim dac As Double
                If m_nd_vsat.Modulo > 0 Then
                    dac = dsa / m_nd_vsat.Modulo
                    m_nd_psat = pcnv + m_vtalt * dac
                End If
                '
            End If
            '
            m_nd_pspt = G3dPunto.Zero
            m_nd_vspt = G3dVettore.Zero
            If m_nd_psp.Length > 0 Then
                '
                m_nd_vspt = m_nd_vsp(0)
                Dim mps As G3dVettore
                mps = G3d.MomentoPolare(m_nd_vsp(0), m_nd_psp(0), pcnv)
                Dim dsp As Double
                dsp = mps.Modulo
                For isp As Integer = 1 To m_nd_psp.Length - 1
                    mps = G3d.MomentoPolare(m_nd_vsp(isp), m_nd_psp(isp), pcnv)
                    dsp += mps.Modulo
                    m_nd_vspt += m_nd_vsp(isp)
                Next isp
                Dim dcp As Double
                dcp = dsp / m_nd_vspt.Modulo
                m_nd_pspt = pcnv + m_vtalt * dcp
                '
            End If
            '
            Return True
            '
        End Function

        ''' <summary>
        ''' Computes the resultant of a linearly varying pressure over length dist and width basr.
        ''' The resultant is laid along vt_spi and placed on the line from pt_inf along vt_alt. Only
        ''' positive (compressive) pressure counts.
        ''' </summary>
        Private Sub RisultantePressioni(ByVal pr_inf As Double, ByVal pr_sup As Double, _
                                        ByVal pt_inf As G3dPunto, ByVal vt_alt As G3dVettore, ByVal dist As Double, _
                                        ByVal basr As Double, ByVal vt_spi As G3dVettore, _
                                        ByRef pris As G3dPunto, ByRef ris As G3dVettore)
            ' When both ends are non-negative and at least one is positive, the full trapezoid
            ' acts. The empty branches just fall through.
            If pr_inf >= 0 AndAlso pr_sup > 0 Then
            ElseIf pr_inf > 0 AndAlso pr_sup >= 0 Then
            Else
                GoTo centriz
            End If
            ' The first output of CentroideTrapezioX is used as the offset from pt_inf, and the
            ' second, times basr, as the magnitude.
            Dim dst_min As Double
            Dim amd_min As Double
            G2d.CentroideTrapezioX(dist, pr_inf, pr_sup, dst_min, amd_min)
            pris = pt_inf + vt_alt * dst_min
            ris = vt_spi * (amd_min * basr)
            Exit Sub

centriz:
            ' When the pressures have opposite signs, only the positive triangle is kept. Its zero
            ' lies dst_prt from pt_inf.
            If pr_inf <= 0 AndAlso pr_sup > 0 Then
                Dim dst_prt As Double
                dst_prt = dist * pr_inf / (pr_inf - pr_sup)
                pris = pt_inf + vt_alt * (dist - (dist - dst_prt) / 3)
                ' The force comes from the triangle above the zero point, with peak pr_sup at the
                ' top end.
                ris = vt_spi * (pr_sup * (dist - dst_prt) * basr / 2)
            ElseIf pr_inf > 0 AndAlso pr_sup <= 0 Then
                Dim dst_prt As Double
                dst_prt = dist * pr_inf / (pr_inf - pr_sup)
                ' Example: pr_inf = 10, pr_sup = -5 and dist = 3 give dst_prt = 2. The point is
                ' 2/3 above pt_inf and the force is 10 * 2 * basr / 2 = 10 basr.
                pris = pt_inf + vt_alt * (dst_prt / 3)
                ris = vt_spi * (pr_inf * dst_prt * basr / 2)
            Else
                ' When neither end is positive, the force is zero and is placed at pt_inf.
                pris = pt_inf
                ris = G3dVettore.Zero
            End If
        End Sub

    End Class


End Class
