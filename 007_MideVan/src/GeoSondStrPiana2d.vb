Imports IS_MideVanBase

Partial Public NotInheritable Class GeoSondStrPiana2d
    Implements IGeoSondaggioVerticale, IErrAutoDiagnosi

    Private m_s As GeoStrPiana2d                ' stratigrafia   
    Private m_p As G3dPunto                     ' punto 
    Private m_qi As SDaVetDouble                ' vettore z degli intervalli
    Private m_si As SdaVetInteri                ' vettore stratigrafia intervallo i
    Private m_fi As SdaVetInteri                ' vettore della falda dell'intervallo i

    ' costruttore
    Public Sub New(ByVal s As GeoStrPiana2d)
        ' The point defaults to the central x, y = 0 and the ground elevation.
        Me.New(s, s.XCentrale, 0, s.ZCampagna)
    End Sub

    ''' <summary>Sondaggio verticale della stratigrafia s nel punto (x, y, z).</summary>
    Public Sub New(ByVal s As GeoStrPiana2d, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        m_s = s
        m_p = New G3dPunto(x, y, z)
        m_qi = New SDaVetDouble
        m_si = New SdaVetInteri
        m_fi = New SdaVetInteri
        CalcolaIntervalli()
    End Sub

    ' Determinazione degli intervalli

    ' numero intervalli
    Public ReadOnly Property NumeroIntervalli() As Integer
        Get
            If m_qi.Numero <= 0 Then
                Return 0
            End If
            ' Intervals lie between consecutive boundaries, so there is one fewer than boundaries,
            ' and 0 when there are none.
            Return m_qi.Numero - 1
        End Get
    End Property

    ' messa a disposizione di una proprietà ZSup per ogni intervallo
    Default Public ReadOnly Property ZSup(ByVal i As Integer) As Double
        Get
            Return m_qi(i)
        End Get
    End Property

    ' messa a disposizione di una proprietà ZInf per ogni intervallo
    Public ReadOnly Property ZInf(ByVal i As Integer) As Double
        Get
            ' ZInf reads the next boundary, so i must be below NumeroIntervalli.
            Return m_qi(i + 1)
        End Get
    End Property

    Public Function TensK0(ByVal z As Double) As Double

        ' coefficiente per il calcolo delle tensioni orizzontali statiche 
        Dim iz As Integer = IndiceZ(z)
        ' controllo
        If iz < 0 OrElse m_si(iz) < 0 Then
            Return 0
        End If
        ' calcolo il coefficiente di spinta a riposo
        Return CalcolaK0(iz)
    End Function

    Private Sub CalcolaIntervalli()

        ' elimino tutti gli intervalli
        Me.m_qi.Svuota()
        ' elimino tutti gli intervalli
        Me.m_si.Svuota()
        ' elimino tutti gli intervalli
        Me.m_fi.Svuota()

        ' inserisco gli strati
        Dim i As Integer
        Dim z0 As Double
        Dim z1 As Double
        For i = 0 To m_s.StrNumero() - 1
            m_s.StrZInd(i, m_p.x, z0, z1)
            ' inserisco
            m_qi.Aggiungi(z0)
            m_qi.Aggiungi(z1)
        Next

        ' inserisco le falde
        For i = 0 To m_s.FalNumero - 1
            If m_s.Falda(i).Attiva Then
                ' inserisco
                m_s.FalZInd(i, z0, z1)
                m_qi.Aggiungi(z0)
                m_qi.Aggiungi(z1)
            End If
        Next

        ' ordino gli intervalli 
        m_qi.OrdDecrescente()
        ' elimino i doppioni
        m_qi.OrdEliminaDoppi()

        ' controllo
        If (m_qi.Numero < 2) Then
            Me.m_qi.Svuota()
            Return
        End If
        ' dimensiono lo spazio per gli indici dei vari strati
        Me.m_si.Numero = m_qi.Numero - 1
        ' dimensiono lo spazio per gli indici delle falde
        Me.m_fi.Numero = m_qi.Numero - 1
        ' per ogni intervallo determino lo strato e la falda se ci sono
        Dim j As Integer
        Dim z As Double
        For j = 0 To m_qi.Numero - 2
            ' prendo il valore medio
            z = 0.5 * (Me.m_qi(j) + Me.m_qi(j + 1))
            ' controllo lo strato
            If Me.m_p.x = Me.m_s.XCentrale Then
                m_si(j) = Me.m_s.StrIndice(z)
            Else
                m_si(j) = m_s.StrIndice(m_p.x, z)
            End If
            ' controllo se c'è una falda idrica
            m_fi(j) = Me.m_s.FalIndice(z)
        Next
        ' assegno anche gli ultimi intervalli se non sono presenti
        Dim k As Integer
        ' Intervals with neither a layer nor a water table inherit the water table of the nearest
        ' interval above, skipping other empty ones. The search stops at the first interval with a
        ' layer, so water never carries across soil. Because the scan runs top-down, an inherited
        ' table also passes to further empty intervals below.
        For i = 0 To m_qi.Numero - 2
            ' controllo
            If Me.m_si(i) < 0 AndAlso Me.m_fi(i) < 0 Then
                ' assegno l'ultimo
                For k = i - 1 To 0 Step -1
                    ' controllo
                    If m_si(k) >= 0 Then
                        Exit For
                    End If
                    ' controllo
                    If m_fi(k) < 0 Then
                        Continue For
                    End If
                    ' assegno
                    m_fi(i) = m_fi(k)
                    Exit For
                Next
            End If
        Next
    End Sub

    ' calcola le tensioni per una data z 
    'z = quota
    'cgt = coefficiente per i carichi sui terreni e tensioni geostatiche
    'cgf = coefficiente per i carichi sui fluidi e tensioni geostatiche fluide
    'sv = tensione verticale terzaie allo stato limite
    'pn = pressione neutra
    ' ind = indice dell'intervallo per la quota
    Private Sub CalcolaTensioni(ByVal z As MatCoordLim, ByVal cgt As Double, ByVal cgf As Double, ByRef sv As Double, ByRef pn As Double, ByRef ind As Integer)

        ' stabilisco le costanti
        sv = 0.0
        pn = 0.0
        ind = -1

        ' scorro verso il basso 
        Dim i As Integer
        Dim zsup As Double
        Dim zinf As Double
        Dim sv1 As Double
        Dim cod As Boolean
        ' If z is above the top boundary, the loop leaves at once with sv = 0 and ind = -1. If z
        ' is below the bottom, it sums the whole column and ind stays -1.
        For i = 0 To m_qi.Numero - 2
            ' estremi
            zsup = m_qi(i)
            zinf = m_qi(i + 1)

            ' controllo la risposta
            If zsup < z.Coordinata Then
                Exit For
            ElseIf zsup = z.Coordinata Then
                ' se è in basso 
                If z.Posizione = MatCoordLim.TipoPosizione.Sotto Then
                    ' z lies on the top of interval i. For Sotto, the top of the profile or an
                    ' empty interval i-1 gives interval i; otherwise ind keeps interval i-1, set
                    ' on the previous pass. For Sopra, interval i is taken.
                    If i = 0 Then
                        ind = i
                        Exit For
                    End If
                    ' se l'intervallo precedente è vuoto
                    If m_si(i - 1) < 0 AndAlso m_fi(i - 1) < 0 Then
                        ind = i
                        Exit For
                    End If
                ElseIf z.Posizione = MatCoordLim.TipoPosizione.Sopra Then
                    ' controllo
                    If zsup > zinf Then
                        ind = i
                    End If
                End If
                Exit For
            End If

            ' controllo il limite superiore 
            If zinf <= z.Coordinata Then
                ' For the interval containing z, zinf is cut to z so only the part above z adds
                ' weight. When z sits exactly on its base and Sopra is asked, the interval below
                ' is chosen, except at the bottom of the profile, where ind stays -1.
                cod = (zinf = z.Coordinata)
                zinf = z.Coordinata
                If zsup >= z.Coordinata Then
                    If cod AndAlso z.Posizione = MatCoordLim.TipoPosizione.Sopra Then
                        If i < m_qi.Numero - 2 Then
                            ind = i + 1
                        End If
                    Else
                        ind = i
                    End If

                    ' controllo
                    If ind >= 0 AndAlso m_fi(ind) >= 0 Then
                        If m_s.Falda(m_fi(ind)).UsaZp Then
                            pn = (m_s.Falda(m_fi(ind)).zp - z.Coordinata) * m_s.Falda(m_fi(ind)).Fluido.Gw * cgf
                        Else
                            pn = (m_s.Falda(m_fi(ind)).z0 - z.Coordinata) * m_s.Falda(m_fi(ind)).Fluido.Gw * cgf
                        End If
                    End If
                End If
            End If

            ' tensione verticale 
            sv1 = 0.0
            ' Soil under a water table uses Gt and dry soil uses Gd, both scaled by cgt; water
            ' alone uses Gw with cgf; an interval with neither adds nothing. E.g. Gd = 18 over 2 m
            ' plus Gt = 20 over 3 m gives sv = 96.
            If m_si(i) >= 0 Then
                If m_fi(i) >= 0 Then
                    sv1 = m_s.Strato(m_si(i)).Terra.Gt * cgt
                Else
                    sv1 = m_s.Strato(m_si(i)).Terra.Gd * cgt
                End If
            ElseIf m_fi(i) >= 0 Then
                sv1 = m_s.Falda(m_fi(i)).Fluido.Gw * cgf
            End If
            sv = sv + sv1 * (zsup - zinf)
        Next
    End Sub

    ' restituisce l'indice dell'intervallo che contiene la quota z
    ' se z è fuori dagli intervalli restituisce -1
    Private Function IndiceZ(ByVal z As Double) As Integer

        ' intervallo 
        Dim m0 As Integer
        Dim m1 As Integer

        ' cerco l'intervallo
        If m_qi.OrdTrovaIntervallo(z, m0, m1) Then
            ' ctrollo 
            If m0 = m1 AndAlso m0 > m_qi.Numero - 2 Then
                Return m_qi.Numero - 2
            End If
            Return m0
        Else
            Return -1
        End If
    End Function

    ' calcola il coefficiente di spinta a riposo
    ' ind = indice dell'intervallo
    Private Function CalcolaK0(ByVal ind As Integer) As Double

        ' calcolo
        Dim k0 As Double = Geo.K0OC(Me.m_s.Strato(m_si(ind)).Terra)
        Dim ai As Double = Me.m_s.StrInclinazioneRad
        ' E.g. K0 = 0.5 with an inclination of 30 degrees gives 0.5 * 1.5 = 0.75.
        Return k0 * (1 + Math.Sin(ai))
    End Function

    'proprietà 

    ' restituisce il punto
    Public ReadOnly Property Punto As G3dPunto
        Get
            Return m_p
        End Get
    End Property

    ' numero di stati al punto
    Public Function StratoInd(ByVal i As Integer) As GeoTerreno Implements IGeoSondaggio.StratoInd
        Return m_s.Strato(i).Terra
    End Function
    Public Function IdStratoInd(ByVal i As Integer) As String Implements IGeoSondaggio.IdStratoInd
        Return m_s.StrId(i)
    End Function
    Public Function NumeroStrati() As Integer Implements IGeoSondaggio.NumeroStrati
        Return m_s.StrNumero
    End Function

    ' numero falde attive al punto
    Public Function FaldaInd(ByVal i As Integer) As GeoFluido Implements IGeoSondaggio.FaldaInd
        ' indice falda attiva
        Dim n As Integer = m_s.FalIndiceAttiva(i)
        '  controllo
        If n < 0 Then
            Return Nothing
        End If
        '  result
        FaldaInd = m_s.Falda(n).Fluido
    End Function
    Public Function IdFaldaInd(ByVal i As Integer) As String Implements IGeoSondaggio.IdFaldaInd
        ' indice falda attiva
        Dim n As Integer = m_s.FalIndiceAttiva(i)
        '  controllo
        If n < 0 Then
            ' An index with no match gives an empty id.
            Return String.Empty
        End If
        '  result
        Return m_s.FalId(n)
    End Function

    Public Function NumeroFalde() As Integer Implements IGeoSondaggio.NumeroFalde
        Return Me.m_s.FalNumeroAttive()
    End Function

    ' pressione neutra
    Public Function TensPressNeut(ByVal z As Double) As Double Implements IGeoSondaggioVerticale.TensPressNeut
        Return Me.TensPressNeut(z, 1, 1)
    End Function
    Public Function TensPressNeut(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoSondaggioVerticale.TensPressNeut

        TensPressNeut = 0.0

        ' individuo l'indice dell'intervallo
        Dim ind As Integer = IndiceZ(z)

        ' controllo 
        If ind < 0 OrElse m_fi(ind) < 0 Then
            Return 0.0
        End If

        ' controllo
        If m_s.Falda(m_fi(ind)).UsaZp Then
            TensPressNeut = (m_s.Falda(m_fi(ind)).zp - z) * m_s.Falda(m_fi(ind)).Fluido.Gw * cgf
        Else

            TensPressNeut = (m_s.Falda(m_fi(ind)).z0 - z) * m_s.Falda(m_fi(ind)).Fluido.Gw * cgf
        End If
    End Function

    'tensione orizzontale
    Public Function TensSigmah(ByVal z As Double) As Double Implements IGeoSondaggioVerticale.TensSigmah
        Return Me.TensSigmah(z, 1, 1)
    End Function
    Public Function TensSigmah(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoSondaggioVerticale.TensSigmah

        ' indice intervallo
        Dim ind As Integer

        ' tensioni
        Dim sv As Double
        Dim pn As Double

        ' coefficiente 
        Dim k0 As Double

        ' calcolo le tensioni
        CalcolaTensioni(CType(z, MatCoordLim), cgt, cgf, sv, pn, ind)

        ' controllo 
        If ind < 0 OrElse m_si(ind) < 0 OrElse sv <= pn Then
            Return 0.0
        End If

        ' coefficiente 
        k0 = CalcolaK0(ind)

        ' tensione
        Return k0 * (sv - pn) + pn
    End Function

    Public Function TensSigma1h(ByVal z As Double) As Double Implements IGeoSondaggioVerticale.TensSigma1h
        Return Me.TensSigma1h(z, 1, 1)
    End Function
    Public Function TensSigma1h(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoSondaggioVerticale.TensSigma1h
        ' solo la tensione orizzontale efficace 

        ' indice intervallo
        Dim ind As Integer

        ' tensioni
        Dim sv As Double
        Dim pn As Double

        ' coefficiente 
        Dim k0 As Double

        ' calcolo le tensioni
        CalcolaTensioni(CType(z, MatCoordLim), cgt, cgf, sv, pn, ind)

        ' controllo 
        If ind < 0 OrElse m_si(ind) < 0 OrElse sv <= pn Then
            Return 0.0
        End If

        ' coefficiente 
        k0 = CalcolaK0(ind)

        ' tensione
        Return k0 * (sv - pn)
    End Function

    Public Function TensSigmav(ByVal z As Double) As Double Implements IGeoSondaggioVerticale.TensSigmav
        Return Me.TensSigmav(z, 1, 1)
    End Function
    Public Function TensSigmav(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoSondaggioVerticale.TensSigmav


        ' tensioni
        Dim insS As Integer
        Dim sv As Double
        Dim pn As Double


        ' calcolo le tensioni
        CalcolaTensioni(CType(z, MatCoordLim), cgt, cgf, sv, pn, insS)

        ' stabilisco la tensione minima
        Return Math.Max(sv, 0.0)
    End Function
    Public Function TensSigma1v(ByVal z As Double) As Double Implements IGeoSondaggioVerticale.TensSigma1v
        Return Me.TensSigma1v(z, 1, 1)
    End Function
    Public Function TensSigma1v(ByVal z As Double, ByVal cgt As Double, ByVal cgf As Double) As Double Implements IGeoSondaggioVerticale.TensSigma1v
        ' solo la tensione verticale efficace 

        ' indice intervallo
        Dim insS As Integer

        ' tensioni
        Dim sv As Double
        Dim pn As Double

        ' calcolo le tensioni
        CalcolaTensioni(CType(z, MatCoordLim), cgt, cgf, sv, pn, insS)

        ' stabilisco la tensione minima
        Return Math.Max(sv - pn, 0.0)
    End Function

    ' per la quota z       viene verificata la colonna di terreno, acqua
    ' che insiste nella quota, ed inserisce tali dati nelle variabli
    ' un intervallo che termina alla quota z (per avere al fine un allerta se il
    ' terreno ha spessore nullo in quella quota ad esempio quando la quota
    ' z corrisponde al contatto di falda )
    ' z = quota
    ' sv = tensione verticale terzia allo stato limite
    ' pn = pressione neutra
    'iT = indice del terreno
    'iF = indice dell'acqua
    Public Sub DatiQuotaZ(ByVal z As MatCoordLim, _
                              ByRef sv As Double, _
                                ByRef pn As Double, _
                                  ByRef ite As Integer, _
                                    ByRef ifa As Integer) Implements IGeoSondaggioVerticale.DatiQuotaZ
        ' coefficiente di sicurezza carichi dei terreni e tensioni geostatiche
        Me.DatiQuotaZ(z, 1, 1, sv, pn, ite, ifa)
    End Sub
    Public Sub DatiQuotaZ(ByVal z As MatCoordLim, _
                              ByVal cgt As Double, _
                                ByVal cgf As Double, _
                                ByRef sv As Double, _
                                 ByRef pn As Double, _
                                  ByRef ite As Integer, _
                                    ByRef ifa As Integer) Implements IGeoSondaggioVerticale.DatiQuotaZ
        ' indice intervallo
        Dim ind As Integer

        ' calcolo le tensioni
        CalcolaTensioni(z, cgt, cgf, sv, pn, ind)

        ' controllo 
        If ind < 0 Then
            ite = -1
            ifa = -1
        Else
            '  assegno lo strato
            ite = m_si(ind)
            ' assegno la falda
            ifa = m_fi(ind)
        End If
    End Sub

    ' ritorna la z maxima
    Public Function ZMax() As Double Implements IGeoSondaggioVerticale.ZMax
        If m_qi.Numero <= 0 Then
            Return 0.0
        End If
        ' Boundaries are sorted descending, so index 0 is the highest.
        Return m_qi(0)
    End Function

    ' ritorna la z minima
    Public Function ZMin() As Double Implements IGeoSondaggioVerticale.ZMin
        If m_qi.Numero <= 0 Then
            Return 0.0
        End If
        ' The last boundary is the lowest.
        Return m_qi(m_qi.Numero - 1)
    End Function

    ' ricava z campagna 
    Public Function ZCampagna() As Double Implements IGeoSondaggioVerticale.ZCampagna
        Return m_s.ZCampagna
    End Function

    ' z limiti superiore ed inferiore dello strato i (numerazione semplificata )
    Public Sub ZStratoInd(ByVal i As Integer, ByRef z0 As Double, ByRef z1 As Double) Implements IGeoSondaggioVerticale.ZStratoInd
        m_s.StrZInd(i, m_p.x, z0, z1)
    End Sub

    ' z limiti superiore ed inferiore della falda i (numerazione semplificata )
    Public Sub ZFaldaInd(ByVal i As Integer, ByRef z0 As Double, ByRef z1 As Double) Implements IGeoSondaggioVerticale.ZFaldaInd
        ' indice
        Dim n As Integer = m_s.FalIndiceAttiva(i)
        '  controllo
        If n < 0 Then
            ' An index with no match leaves z0 and z1 unchanged.
            Return
        End If
        '  result
        m_s.FalZInd(n, z0, z1)
    End Sub

    'metodi 

    ' Segnala errori di validita
    ' Restituisce il numero di errori riscontrati
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        ' creo l'ascoltatore
        Dim aee As New ErrAscoltaEccezione(Nothing, False)
        ' Uses a listener created here with Nothing and False.
        Return Me.Controlla(aee)
    End Function

    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

        ' numero errori
        Dim nE As Integer = aee.NumeroErrori

        ' controlli sui valori
        Dim i As Integer
        For i = 0 To m_qi.Numero - 2

            ' se non popolatto all'interno dell'intervallo
            If Me.m_si(i) < 0 AndAlso Me.m_fi(i) < 0 Then
                ' errore
                aee.Errore(String.Format("Sondaggio: l'intervallo {0} è vuoto.", i + 1), Err.LivelloErrore.Critico)
            End If
        Next

        ' restituisco gli errori
        Return (aee.NumeroErrori - nE)
    End Function

End Class
