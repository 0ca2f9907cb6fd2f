Imports System.Xml

''' <summary>
''' Qs per pali in terreni sciolti, secondo Kulhavy.
''' </summary>
<Serializable()> _
Partial Public NotInheritable Class GeoPaloMetQsKulhavy
    Inherits GeoPaloMetQs
#Region "Tipi"
    ''' <summary>
    ''' Tipo di compattazione prodotta durante l'esecuzione del palo.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoCompattazione
        ''' <summary>Compattazione trascurabile.</summary>
        Trascurabile = 0
        ''' <summary>Compattazione significativa.</summary>
        Significativa = 1
    End Enum
#End Region
#Region "Dati"
    Private m_df As Double
    Private m_pk As TipoCompattazione
    Private m_kk As Double
    Private m_dp As Double
#End Region
#Region "Shared"
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Nome del metodo di calcolo.
    ''' </summary>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Function Nome() As String
        Return "Kulhavy"
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Descrizione del metodo di calcolo.
    ''' </summary>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Function Descrizione() As String
        Return "Metodo generale con i suggerimenti di Kulhavy (1983). Questo metodo e' applicabile a terreni non coesivi, per pali infissi o trivellati."
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Aggiunge i testi della descrizione del metodo alla relazione.
    ''' </summary>
    ''' <param name="rl">Relazione in cui inserire la descrizione.</param>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        '
        Dim par As New RelEParagrafo(rl)
        '
        par.Inserisci( _
            "L'attrito laterale è valutato in termini di tensioni efficaci, in funzione di un coefficiente di spinta orizzontale K, " & _
            "dell'angolo di attrito palo-terreno " _
            )
        ' Greek d shows delta.
        par.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        par.Inserisci( _
            " e della tensione verticale efficace " _
            )
        ' Greek s, an apostrophe and a superscript v together show sigma'v.
        par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("'")
        par.Inserisci("v", RelStileTes.RelPosTesto.Apice)
        par.Inserisci( _
            ". " & _
            "Viene inoltre valutata la profondità critica z" _
            )
        par.Inserisci("c", RelStileTes.RelPosTesto.Apice)
        par.Inserisci(" oltre cui l'attrito rimane costante, secondo il diametro del palo.")
        par.Inserisci(" I valori di queste grandezze sono stimati secondo le indicazioni di Kulhavy (1983).")
        par.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati.")
        '
        RelFormula(rl)
        '
    End Sub

    ''' <summary>
    ''' Each run of text needs its own RelTesto, because Greek or superscript style applies per run.
    ''' The runs form fs,lim = K sigma'v0 tan delta.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        Dim par As New RelEParagrafo
        Dim te As RelTesto
        '
        te = New RelTesto : te.Stringa = "f"
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = "s,lim"
        te.StileCrea() : te.Stile.Posizione = RelStileTes.RelPosTesto.Apice
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = " = K "
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = "s"
        te.StileCrea() : te.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = "'"
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = "v0"
        te.StileCrea() : te.Stile.Posizione = RelStileTes.RelPosTesto.Apice
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = " tan"
        par.Inserisci(te)
        te = New RelTesto : te.Stringa = "d"
        te.StileCrea() : te.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(te)
        '
        rl.Aggiungi(par)
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Indica se il metodo è indicato per le caratteristiche del palo e del terreno.
    ''' </summary>    
    ''' <param name="ms">Modalità esecuzione del palo.</param>
    ''' <param name="ct">Classificazione del terreno.</param>
    ''' <returns>Un valore di IDONEITA' del metodo di calcolo.</returns>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        '
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            ' There is no Case Else, so any execution mode not listed falls through to NonIndicato
            ' even in coarse-grained soil.
            Select Case ms
                Case Geo.ModEsecPalo.Infisso
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo, Geo.ModEsecPalo.Avvitato
                    ' Micropiles and screwed piles are accepted only with caution.
                    Return Geo.MCalIndicazione.Cautela
            End Select
        End If
        '        
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Indica se il metodo è indicato per le caratteristiche del palo e del terreno.
    ''' </summary>    
    ''' <param name="ms">Modalità esecuzione del palo.</param>
    ''' <param name="ct">Classificazione del terreno.</param>
    ''' <returns>Un valore di IDONEITA' del metodo di calcolo.</returns>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        '
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola gli estremi dell'intervallo suggerito per il rapporto "delta/fi".
    ''' </summary>    
    ''' <param name="ma">Tipo di materiale a contatto col terreno.</param>
    ''' <param name="df_min">Estremo minimo dell'intervallo.</param>
    ''' <param name="df_max">Estremo massimo dell'intervallo.</param>
    ''' -------------------------------------------------------------------
    Public Shared Sub CalcolaLimD(ByVal ma As Geo.TipoMatAttrito, ByRef df_min As Double, ByRef df_max As Double)
        '
        Select Case ma
            ' For concrete the range collapses to the single value 1, and CalcolaD returns 1
            ' whatever d_0_1 is.
            Case Geo.TipoMatAttrito.ClsPrefabbricato, Geo.TipoMatAttrito.ClsInOpera, _
                 Geo.TipoMatAttrito.ClsMaltaIGU, Geo.TipoMatAttrito.ClsMaltaIRS
                df_min = 1 : df_max = 1
            Case Geo.TipoMatAttrito.Acciaio, Geo.TipoMatAttrito.SpiraViteAcciaio
                ' The range 0.5 to 0.9 matches the endpoints of 0.5 + 0.4 * d_0_1 in CalcolaD.
                df_min = 0.5 : df_max = 0.9
            Case Else
                df_min = 0.5 : df_max = 0.9
        End Select
        '
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola il rapporto "delta/fi".
    ''' </summary>
    ''' <param name="ma">Tipo di materiale a contatto col terreno.</param>
    ''' <param name="d_0_1">Rapporto delta/fi secondo l'intervallo [0;1].</param>    
    ''' -------------------------------------------------------------------
    Public Shared Function CalcolaD(ByVal ma As Geo.TipoMatAttrito, ByVal d_0_1 As Double) As Double
        '
        Select Case ma
            Case Geo.TipoMatAttrito.ClsPrefabbricato, Geo.TipoMatAttrito.ClsInOpera, _
                 Geo.TipoMatAttrito.ClsMaltaIGU, Geo.TipoMatAttrito.ClsMaltaIRS
                Return 1
            Case Geo.TipoMatAttrito.Acciaio, Geo.TipoMatAttrito.SpiraViteAcciaio
                ' Maps d_0_1 = 0 to 0.5 and d_0_1 = 1 to 0.9.
                Return (0.5 + 0.4 * d_0_1)
            Case Else
                Return (0.5 + 0.4 * d_0_1)
        End Select
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola gli estremi dell'intervallo suggerito per il coefficiente K.
    ''' </summary>    
    ''' <param name="mes">Modalità esecuzione del palo.</param>
    ''' <param name="pk">Tipo di compattazione.</param>
    ''' <param name="k_min">Estremo minimo dell'intervallo.</param>
    ''' <param name="k_max">Estremo massimo dell'intervallo.</param>
    ''' -------------------------------------------------------------------
    Public Shared Sub CalcolaLimK(ByVal mes As Geo.ModEsecPalo, ByVal pk As GeoPaloMetQsKulhavy.TipoCompattazione, _
                                 ByRef k_min As Double, ByRef k_max As Double)
        '
        Select Case mes
            ' The range 0.66 to 1.0 matches the endpoints of the linear mapping in CalcolaK for
            ' these modes.
            Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                k_min = 0.66 : k_max = 1.0
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                ' Driven and screwed piles depend on compaction: significant compaction gives 1 to
                ' 2, negligible compaction gives 0.75 to 1.25.
                If pk = GeoPaloMetQsKulhavy.TipoCompattazione.Significativa Then
                    k_min = 1 : k_max = 2
                Else
                    k_min = 0.75 : k_max = 1.25
                End If
            Case Else
                k_min = 0.75 : k_max = 1.25
        End Select
        '
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola il coefficiente K.
    ''' </summary>    
    ''' <param name="mes">Modalità esecuzione del palo.</param>
    ''' <param name="pk">Tipo di compattazione.</param>
    ''' <param name="k_0_1">Rapporto K secondo l'intervallo [0;1].</param>
    ''' <returns>Il valore calcolato di K</returns>
    ''' -------------------------------------------------------------------
    Public Shared Function CalcolaK(ByVal mes As Geo.ModEsecPalo, ByVal pk As GeoPaloMetQsKulhavy.TipoCompattazione, _
                                   ByVal k_0_1 As Double) As Double
        '
        Select Case mes
            Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                ' Maps k_0_1 = 0 to 0.66 and k_0_1 = 1 to 1.0. For example, 0.5 gives 0.83.
                Return (0.66 + 0.34 * k_0_1)
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                If pk = GeoPaloMetQsKulhavy.TipoCompattazione.Significativa Then
                    ' Maps [0;1] linearly onto [1;2]. For example, 0.5 gives 1.5.
                    Return (1 + 1 * k_0_1)
                Else
                    ' Maps [0;1] linearly onto [0.75;1.25]. For example, 0.5 gives 1.0.
                    Return (0.75 + 0.5 * k_0_1)
                End If
            Case Else
                Return (0.75 + 0.5 * k_0_1)
        End Select
        '
    End Function
#End Region
#Region "New e copia"
    '
    Public Sub New()
        ' Defaults: the middle of both [0;1] ranges, negligible compaction, and a critical depth
        ' of 10 diameters. For steel this gives delta/fi = 0.7.
        Me.New(0.5, TipoCompattazione.Trascurabile, 0.5, 10.0)
    End Sub
    '
    Public Sub New(ByVal df As Double, ByVal pk As TipoCompattazione, _
                   ByVal kk As Double, ByVal dp As Double)
        '
        m_df = df
        m_pk = pk

        m_kk = kk
        m_dp = dp
        '
    End Sub
    '
    Public Sub New(ByVal m As GeoPaloMetQsKulhavy)
        ' The base-class state is copied through the base copy constructor, and only the four
        ' fields of this class are copied here.
        MyBase.New(CType(m, GeoPaloMetQs))
        '
        m_df = m.m_df
        m_pk = m.m_pk
        '
        m_kk = m.m_kk
        m_dp = m.m_dp
        '
    End Sub
#End Region
#Region "Proprieta"
    ''' <summary>
    ''' Holds the position in [0;1] within the delta/fi range for the contact material, not the
    ''' ratio itself. Controlla flags values outside [0;1].
    ''' </summary>
    Public Property DeltaSuFi() As Double
        Get
            Return m_df
        End Get
        Set(ByVal Value As Double)
            m_df = Value
        End Set
    End Property
    Public Property Compattazione() As TipoCompattazione
        Get
            Return m_pk
        End Get
        Set(ByVal Value As TipoCompattazione)
            m_pk = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the position in [0;1] within the K/K0 range for the execution mode. Controlla flags
    ''' values outside [0;1].
    ''' </summary>
    Public Property KSuK0() As Double
        Get
            Return m_kk
        End Get
        Set(ByVal Value As Double)
            m_kk = Value
        End Set
    End Property
    ''' <summary>
    ''' Multiplies the mean shaft diameter to place the critical elevation below PaTerZ0. Controlla
    ''' flags zero or negative values.
    ''' </summary>
    Public Property RapportoZcDiametro() As Double
        Get
            Return m_dp
        End Get
        Set(ByVal Value As Double)
            m_dp = Value
        End Set
    End Property
#End Region
#Region "Calcoli"
    ''' ------------------------------------------------------------------------
    ''' <summary>
    ''' Determina i valori di fi, K0, ed s1v in una quota indicata.
    ''' </summary>
    ''' <param name="dp">Dati del palo in esame.</param>
    ''' <param name="iqc">Indice della verticale di indagine.</param>
    ''' <param name="fsic">Fattori di sicurezza.</param>
    ''' <param name="zc">Quota critica.</param>
    ''' <param name="icu">Indice della curva volumetrica dello strato.</param>
    ''' <param name="fi">Angolo di resistenza al taglio (è restituito).</param>
    ''' <param name="k0">Coefficiente di spinta a riposo (è restituito).</param>
    ''' <param name="s1v">Tensione verticale efficace (è restituito).</param>
    ''' ------------------------------------------------------------------------
    Private Overloads Sub CalcolaFiK0S1v(ByVal dp As GeoDatiPalo, ByVal iqc As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, ByVal zc As Double, _
                                         ByVal icu As Integer, _
                                         ByRef fi As Double, ByRef k0 As Double, ByRef s1v As Double)
        '
        fi = 0 : k0 = 0 : s1v = 0
        '
        If dp.QcZ(iqc).Coordinata < zc Then
            '
            Dim df As Double, sv As Double
            Dim fls As GeoFluido = Nothing
            '
            ' Caso tensioni efficaci: dati in zc
            Dim s_terr As GeoTerreno = Nothing
            '
            ' Determinazione delle grandezze
            dp.DatiQuota(zc, sv, df, s_terr, fls)
            s_terr = dp.QcStrato(iqc)
            '
            s1v = Math.Max(sv - df, 0.0)
            If Not s_terr Is Nothing Then
                fi = s_terr.Fi(icu)
                ' The angle is corrected before K0 is derived, so K0, delta and the report all use
                ' the same corrected angle.
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
                k0 = Geo.K0Jaky(fi, s_terr.OCR, 0.5)
            End If
        Else
            '
            ' Caso tensioni efficaci: dati alla quota indicata
            Dim s_terr As GeoTerreno
            '
            ' Determinazione delle grandezze
            s1v = dp.QcTensSigma1v(iqc)
            s_terr = dp.QcStrato(iqc)
            If Not s_terr Is Nothing Then
                fi = s_terr.Fi(icu)
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
                k0 = Geo.K0Jaky(fi, s_terr.OCR, 0.5)
            End If
            '
        End If
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola le resistenze dello strato.
    ''' </summary>
    ''' <param name="dp">Dati del palo in esame.</param>
    ''' <param name="ida">Indice della combinazione azioni.</param>
    ''' <param name="iqc">Indice della verticale di indagine.</param>
    ''' <param name="fsic">Fattori di sicurezza.</param>
    ''' <param name="rel">Dati per l'emissione della relazione (Nothing = la relazione non viene prodotta).</param>
    ''' <param name="eer">Gestore degli errori.</param>    
    ''' <returns>Un valore booleano, con questo significato: <b>True</b> il calcolo è stato eseguito, <b>False</b> calcolo non eseguito per dati insufficienti.</returns>
    ''' -------------------------------------------------------------------
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                           ByVal iqc As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean
        '
        ' Dichiarazione variabili
        Dim icu As Integer
        Dim fi_100() As Double, k0_100() As Double, d_100() As Double, dt_100() As Double, qz_100() As Double, ko_100() As Double
        Dim fi_100v As Geo.TipoMatAttrito, fi_0v As Geo.TipoMatAttrito
        Dim z_100 As Double
        Dim rpg As RelEParagrafo
        Dim qpk() As Double, qpt() As Double, f50 As Double, f50t As Double
        Dim qsc As Double, qst As Double
        Dim ict As Integer
        Dim trt As RelTabCella, trw As RelTabRiga, rtab As RelETabella
        Dim jcu2 As Integer
        '
        ' Determinazione ed azzeramento odella portata laterale resistente nello strato
        If dp.QcStratoInd(iqc) >= 0 Then
            For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                ' Results are zeroed before any check, so a failed check or a liquefiable layer
                ' leaves zero resistance stored, not values from an earlier run.
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = 0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = 0
            Next icu
        End If
        '
        ' Si controlla che sia possibile inziare il calcolo dei fs
        If Not Me.ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then Return False
        '
        ' Se il terreno è soggetto a liquefazione la resistenza è nulla
        If Not dp.QcLiqOk(iqc) Then
            If Not rel Is Nothing Then
                rpg = New RelEParagrafo(rel.Relazione)
                rpg.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' Returns True because the calculation counts as done. The stored resistance is zero.
            Return True
        End If
        '
        Dim zc As Double
        '
        ' Determinazione della quota critica al di sotto della quale l'attrito non cresce più
        z_100 = dp.QcZ(iqc).Coordinata
        ' Critical elevation, measured downward from PaTerZ0 by RapportoZcDiametro mean shaft
        ' diameters. For example, PaTerZ0 = 0, ratio 10 and diameter 0.6 give zc = -6. A point at
        ' -8 is then treated as if it lay at -6.
        zc = dp.PaTerZ0 - m_dp * dp.QcDiamPaloQscMed
        '
        ' Materiali a contatto col terreno per compressione e per trazione
        fi_100v = dp.QcMatAttritoQsc(iqc)
        fi_0v = dp.QcMatAttritoQst(iqc)
        '
        ' Dimensionamento dei vettori
        fi_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        k0_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        d_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        dt_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        '
        qz_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        ko_100 = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        '
        ' Ciclo sulle curve volumetriche dello strato
        qpk = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        qpt = New Double(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) {}
        For ict = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            '
            ' Determino fi, K0 e tensione verticale efficace
            CalcolaFiK0S1v(dp, iqc, fsic, zc, ict, fi_100(ict), k0_100(ict), qz_100(ict))
            ' CalcolaD gets m_df, a position in [0;1] and not the ratio itself, and returns
            ' delta/fi in degrees per degree. For steel with m_df = 0.5 the ratio is 0.5 + 0.4 *
            ' 0.5 = 0.7, so fi = 32 gives delta = 22.4.
            d_100(ict) = CalcolaD(fi_100v, m_df) * fi_100(ict)
            ' Tension uses its own contact material, so delta can differ between compression and
            ' tension while fi stays the same.
            dt_100(ict) = CalcolaD(fi_0v, m_df) * fi_100(ict)
            '
            ' Determino i parametri di calcolo
            f50 = Math.Tan(d_100(ict) * Math.PI / 180)
            f50t = Math.Tan(dt_100(ict) * Math.PI / 180)
            ' K is K0 scaled by the factor for the execution mode. For example, K0 = 0.47 with a
            ' bored pile and m_kk = 0.5 gives 0.47 * 0.83 = 0.39. The same K serves compression
            ' and tension.
            ko_100(ict) = k0_100(ict) * CalcolaK(dp.Palo.Tipo, m_pk, m_kk)
            qpk(ict) = ko_100(ict) * f50
            qpt(ict) = ko_100(ict) * f50t
            '
            ' Si calcolano gli attriti laterali
            qsc = qz_100(ict) * qpk(ict)
            ' Only the tension value is scaled by QsCoeffTraz. Compression uses the plain product.
            qst = qz_100(ict) * qpt(ict) * fsic.QsCoeffTraz
            ' Si memorizzano i risultati
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(ict, iqc) = qsc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(ict, iqc) = qst
            '
        Next ict
        '
        ' I risultati si riportano sulla relazione
        If Not rel Is Nothing Then
            '
            ' Determinazione paragrafi per relazione e formatto UM
            Dim fmt As UMis.OpzTesto, par As RelEParagrafo
            fmt = UMis.OpzTesto.Predefinito
            par = New RelEParagrafo(rel.Relazione)
            '
            ' Quota critica
            par.Inserisci("La quota critica z")
            par.Inserisci("c", RelStileTes.RelPosTesto.Apice)
            par.Inserisci(" vale ")
            par.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, fmt)
            par.Inserisci(". La quota di interesse (")
            par.Inserisci(z_100, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, fmt)
            ' A lower elevation means a deeper point, so being below zc means the stress at zc was
            ' used.
            If z_100 < zc Then
                par.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Apice)
                par.Inserisci(".")
            Else
                par.Inserisci(") è al di sopra della profondità critica.")
            End If
            '



            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                par.Inserisci(" La tensione verticale efficace è ")
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("v", RelStileTes.RelPosTesto.Apice)
                par.Inserisci(" = ")
                par.Inserisci(qz_100(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt)
                par.Inserisci(", e l'angolo di resistenza al taglio del terreno è ")
                par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                ' The superscript is d when the soil safety factor is applied and k otherwise, so
                ' the label matches the angle actually used.
                If fsic.UsaFsTerreno Then
                    par.Inserisci("d", RelStileTes.RelPosTesto.Apice)
                Else
                    par.Inserisci("k", RelStileTes.RelPosTesto.Apice)
                End If
                par.Inserisci(" = ")
                par.Inserisci(fi_100(0), UMisGrandezza.AngoloPiano, rel.UMSistema, fmt)
                par.Inserisci(", da cui si ricava il coefficiente di spinta a riposo K")
                par.Inserisci("0", RelStileTes.RelPosTesto.Apice)
                par.Inserisci(" = ")
                ' String.Format uses the current culture, so the decimal separator follows the
                ' system settings.
                par.Inserisci(String.Format("{0:N2}. ", k0_100(0)))
                par.Inserisci("L'angolo di attrito palo-terreno ")
                par.Inserisci("d", RelStileTes.RelCarTipo.Greco)
                par.Inserisci(" dipende da ")
                par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                If fsic.UsaFsTerreno Then
                    par.Inserisci("d", RelStileTes.RelPosTesto.Apice)
                Else
                    par.Inserisci("k", RelStileTes.RelPosTesto.Apice)
                End If
                par.Inserisci(". Nel caso analizzato")
                ' This describes the compression contact material only, which is the one behind
                ' d_100.
                Select Case fi_100v
                    Case Geo.TipoMatAttrito.ClsPrefabbricato, Geo.TipoMatAttrito.ClsInOpera, _
                     Geo.TipoMatAttrito.ClsMaltaIGU, Geo.TipoMatAttrito.ClsMaltaIRS
                        par.Inserisci(" (palo in calcestruzzo),")
                    Case Geo.TipoMatAttrito.Acciaio
                        par.Inserisci(" (palo in acciaio),")
                    Case Geo.TipoMatAttrito.SpiraViteAcciaio
                        par.Inserisci(" (palo in acciaio spiralato),")
                    Case Else
                        par.Inserisci(",")
                End Select
                par.Inserisci(" si stima ")
                par.Inserisci("d", RelStileTes.RelCarTipo.Greco)
                par.Inserisci(String.Format(" = {0:N2} [°]. ", d_100(0)))
                par.Inserisci("Il coefficiente di spinta orizzontale K dipende da K")
                par.Inserisci("0", RelStileTes.RelPosTesto.Apice)
                par.Inserisci(". Nel caso analizzato")
                Select Case dp.Palo.Tipo
                    Case Geo.ModEsecPalo.Trivellato
                        par.Inserisci(" (palo trivellato),")
                    Case Geo.ModEsecPalo.ElicaContinua
                        par.Inserisci(" (palo a elica continua),")
                    Case Geo.ModEsecPalo.Infisso
                        If m_pk = TipoCompattazione.Significativa Then
                            par.Inserisci(" (palo infisso con compattazione significativa),")
                        Else
                            par.Inserisci(" (palo infisso con compattazione trascurabile),")
                        End If
                    Case Geo.ModEsecPalo.Avvitato
                        If m_pk = TipoCompattazione.Significativa Then
                            par.Inserisci(" (palo avvitato con compattazione significativa),")
                        Else
                            par.Inserisci(" (palo avvitato con compattazione trascurabile),")
                        End If
                    Case Else
                        par.Inserisci(",")
                End Select
                ' Reports the compression beta and fs only. The tension values are stored but not
                ' written here.
                par.Inserisci(String.Format(" si stima K = {0:N2}. ", ko_100(0)))
                par.Inserisci("Il valore complessivo del coefficiente ")
                par.Inserisci("b", RelStileTes.RelCarTipo.Greco)
                par.Inserisci(String.Format(" è {0:N2}. ", qpk(0)))
                par.Inserisci("L'attrito laterale calcolato vale ")
                par.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt)
                par.Inserisci(".")
            Else
                '
                ' Se ho piu' curve volumetriche creo una tabella
                ' Aggiungo la tabella e una intestazione 
                rtab = New RelETabella(rel.Relazione)
                trw = New RelTabRiga(rtab)
                ' The header cells must stay in the same order as the data cells added in the loop
                ' below.
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("s", RelStileTes.RelCarTipo.Greco) : trt.Inserisci("'") : trt.Inserisci("v", RelStileTes.RelPosTesto.Apice) : trt.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt.OpzioniSimbolo)
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("j", RelStileTes.RelCarTipo.Greco) : trt.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    trt.Inserisci("d", RelStileTes.RelPosTesto.Apice)
                Else
                    trt.Inserisci("k", RelStileTes.RelPosTesto.Apice)
                End If
                trt.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, fmt.OpzioniSimbolo)
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("k") : trt.Inserisci("0", RelStileTes.RelPosTesto.Apice)
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("d", RelStileTes.RelCarTipo.Greco) : trt.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, fmt.OpzioniSimbolo)
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("K")
                trt = New RelTabCella(trw) : trt.StileCrea() : trt.Stile.SfoColore = Drawing.Color.LightGray
                trt.Inserisci("b", RelStileTes.RelCarTipo.Greco)
                ' Si inserisce le righe dei dati
                For jcu2 = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    trw = New RelTabRiga(rtab)
                    ' One row per curve, in the same column order as the header: stress, fi, K0,
                    ' delta, K, beta.
                    trt = New RelTabCella(trw) : trt.Inserisci(qz_100(jcu2), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt.OpzioniNumero)
                    trt = New RelTabCella(trw) : trt.Inserisci(fi_100(jcu2), UMisGrandezza.AngoloPiano, rel.UMSistema, fmt.OpzioniNumero)
                    trt = New RelTabCella(trw) : trt.Inserisci(String.Format("{0:N2}", k0_100(jcu2)))
                    trt = New RelTabCella(trw) : trt.Inserisci(d_100(jcu2), UMisGrandezza.AngoloPiano, rel.UMSistema, fmt.OpzioniNumero)
                    trt = New RelTabCella(trw) : trt.Inserisci(String.Format("{0:N2}", ko_100(jcu2)))
                    trt = New RelTabCella(trw) : trt.Inserisci(String.Format("{0:N2}", qpk(jcu2)))
                Next jcu2

                par = New RelEParagrafo(rel.Relazione)
                par.Inserisci("I valori di attrito laterale calcolati sono: ")
                For ict = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    ' Comma-separated values with a single unit symbol at the end, so each value
                    ' is written without its own unit.
                    If ict > 0 Then par.Inserisci(", ")
                    par.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(ict, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt.OpzioniNumero)
                Next ict
                par.Inserisci(" ")
                par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, fmt.OpzioniSimbolo)
                par.Inserisci(".")
            End If
        End If
        '
        Return True
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Calcola le resistenze laterali unitarie ammissibili (q_s).
    ''' </summary>
    ''' <param name="dp">Dati del palo in esame.</param>
    ''' <param name="ist">Indice dello strato da considerare (attraversato dal palo).</param>
    ''' <param name="fsic">Fattori di sicurezza.</param>
    ''' <param name="orel">Opzioni per l'emissione del paragrafo di relazione (Nothing = la relazione non viene prodotta).</param>
    ''' <param name="eer">Gestore degli errori (Nothing = gli errori vengono ignorati).</param>
    ''' <returns>Un valore booleano, con questo significato: <b>True</b> il calcolo è stato eseguito, <b>False</b> calcolo non eseguito per dati insufficienti.</returns>
    ''' -------------------------------------------------------------------
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        '
        Dim ida As Integer
        '
        ' Si calcolano i fs
        ida = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Kulhavy, 1, fsic, orel, eer)
        ' A negative index means the first phase did not run, so the later phases are skipped.
        If ida < 0 Then Return False
        '
        ' Si calcolano le portate dello strato
        If Not CalcolaQsConSommaFs2(dp, ist, ida, fsic, orel, eer) Then Return False
        '
        ' Si calcolano le portate complessive
        Return CalcolaQsConSommaFs3(dp, ist, ida, fsic, orel, eer)
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Indica se il metodo è indicato per le caratteristiche del palo e del terreno.
    ''' </summary>
    ''' <param name="dp">Dati del palo in esame.</param>
    ''' <param name="ist">Indice dello strato da considerare (attraversato dal palo).</param>
    ''' <param name="cdd">Indica se sono definiti i dati per il calcolo.</param>
    ''' <param name="rl">Relazione in cui inserire il commento.</param>
    ''' <returns>Un valore di IDONEITA' del metodo di calcolo.</returns>
    ''' -------------------------------------------------------------------
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                       ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        '
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)
        '
        Dim tc As GeoTerreno = dp.StTerreno(ist)
        '
        If tc Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' Only loose soils pass this point. Any other ground type is rejected before suitability
        ' is assessed.
        If tc.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        '
        Indicato = Indicato(dp.Palo.Tipo, tc.ClasseTerreno)
        '
        GeoPalo.AggiungiTestoRelIdoneita(Indicato, rl)
        '
        If CBool(cdd) AndAlso (tc.FiNumero <= 0) Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Valorizza i coefficienti del metodo di calcolo.
    ''' </summary>
    ''' <param name="dp">Dati del palo in esame.</param>
    ''' <param name="ist">Indice dello strato da considerare (attraversato dal palo).</param>
    ''' <param name="liv">Livello di affidabilità.</param>
    ''' -------------------------------------------------------------------
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        '
        m_df = Util.CalcolaLivello(0.0, 1.0, liv)
        '
        Select Case liv
            ' Only the two highest levels switch to significant compaction.
            Case Util.Scala5Valori.LivelloAlto, Util.Scala5Valori.LivelloMassimo
                m_pk = GeoPaloMetQsKulhavy.TipoCompattazione.Significativa
            Case Else
                m_pk = GeoPaloMetQsKulhavy.TipoCompattazione.Trascurabile
        End Select
        '
        m_kk = Util.CalcolaLivello(0.0, 1.0, liv)
        '
        m_dp = Util.CalcolaLivello(8.0, 16.0, liv)
        '
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il nome del metodo di calcolo.
    ''' </summary>
    ''' <param name="ns">[in] True se si vuole il solo nome, false se si vuole il nome completo per relazione</param>
    ''' -------------------------------------------------------------------
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        '
        If ns Then
            Return Nome()
        Else
            ' The report form wraps the name in quotes, for example: Metodo "Kulhavy".
            Return String.Format("Metodo ""{0}"".", Nome())
        End If
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce la descrizione del metodo di calcolo
    ''' </summary>
    ''' <param name="ino">[in] True se la descrizione deve contenere anche il nome del metodo, False altrimenti</param>
    ''' -------------------------------------------------------------------
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        '
        If ino Then
            ' When ino is True the name is placed before the description.
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Controlla che l'oggetto sia valido.
    ''' </summary>
    ''' <param name="aee">[in] gestore degli errori.</param>
    ''' <returns>Il numero di errori aggiunti nel gestore durante la validazione.</returns>
    ''' -------------------------------------------------------------------
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        '
        Dim numerr As Integer = CType(aee, IErrAscoltatore).NumeroErrori
        '
        If m_df < 0 OrElse m_df > 1 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), _
                                                                     "rapporto delta/fi non valido", _
                                                                     Nothing, aee)
        ' m_pk can hold any integer after an XML read or a cast, so membership in the enum is
        ' checked explicitly.
        If m_pk <> TipoCompattazione.Trascurabile AndAlso m_pk <> TipoCompattazione.Significativa Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "tipo di compattazione non valido", Nothing, aee)
        End If
        If m_kk < 0 OrElse m_kk > 1 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), _
                                                                     "rapporto k/k0 non valido", _
                                                                     Nothing, aee)
        ' A zero or negative ratio would place the critical elevation at or above PaTerZ0.
        If m_dp <= 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), _
                                                      "rapporto profondità critica/diametro nullo", _
                                                      Nothing, aee)
        '
        Return CType(aee, IErrAscoltatore).NumeroErrori - numerr
        '
    End Function
#End Region
#Region "Clone e lettura/scrittura XML"
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Crea una copia dell'oggetto.
    ''' </summary>
    ''' <returns>La copia creata.</returns>
    ''' -------------------------------------------------------------------
    Public Overrides Function Clone() As GeoPaloMetQs
        '
        Return New GeoPaloMetQsKulhavy(Me)
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Confronta l'oggetto con il parametro <paramref name="obj"/>.
    ''' </summary>
    ''' <param name="obj">Oggetto da confrontare.</param>
    ''' <returns>True se gli oggetti sono uguali.</returns>
    ''' -------------------------------------------------------------------
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        '
        If Not MyBase.Equals(obj) Then Return False
        ' The base comparison runs first. This check covers a base Equals that accepts Nothing.
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetQsKulhavy Then Return False
        '
        Dim a As GeoPaloMetQsKulhavy = CType(obj, GeoPaloMetQsKulhavy)
        '
        If m_df <> a.m_df Then Return False
        If m_pk <> a.m_pk Then Return False
        If m_kk <> a.m_kk Then Return False
        If m_dp <> a.m_dp Then Return False
        '
        Return True
        '
    End Function
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Operatore di uguaglianza.
    ''' </summary>
    ''' <param name="a">[in] oggetto da comparare</param>
    ''' <param name="b">[in] oggetto da comparare</param>
    ''' <returns>True se sono uguali, altrimenti false</returns>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsKulhavy, ByVal b As GeoPaloMetQsKulhavy) As Boolean
        '
        If a Is Nothing Then Return b Is Nothing
        '
        Return a.Equals(b)
        '
    End Operator
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Operatore di diversita'.
    ''' </summary>
    ''' <param name="a">[in] oggetto da comparare</param>
    ''' <param name="b">[in] oggetto da comparare</param>
    ''' <returns>True se sono diversi, false altrimenti</returns>
    ''' -------------------------------------------------------------------
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsKulhavy, ByVal b As GeoPaloMetQsKulhavy) As Boolean
        '
        Return Not (a = b)
        '
    End Operator
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Conversione in formato XML.
    ''' </summary>
    ''' <param name="wrt">Scrittore XML da utilizzare per la conversione</param>
    ''' <param name="ns_uri">[in] Uri del namespace da usare per gli elementi
    ''' </param>
    ''' <remarks>
    ''' Si va a scrivere in 'wrt' un tag xml rappresentante l'oggetto.
    ''' <b>ATTENZIONE</b>: il chiamante deve essersi già posizionato nell'elemento
    ''' padre dove inserire il tag 'wrt'
    ''' </remarks>
    ''' -------------------------------------------------------------------
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        '
        ' Elemento iniziale
        wrt.WriteStartElement("GeoPaloMetQsKulhavy", ns_uri)
        ' The version must be the first attribute written, because ConvertiDaXml requires it to be
        ' the first attribute it reads.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        '
        ' Attributi
        wrt.WriteAttributeString("df", ns_uri, XmlConvert.ToString(m_df))
        ' The enum is written as its integer value, and ConvertiDaXml reads it back as Int32.
        wrt.WriteAttributeString("pk", ns_uri, XmlConvert.ToString(CInt(m_pk)))
        wrt.WriteAttributeString("kk", ns_uri, XmlConvert.ToString(m_kk))
        wrt.WriteAttributeString("dp", ns_uri, XmlConvert.ToString(m_dp))
        '
        ' Sottoelementi
        MyBase.ConvertiInXml(wrt, ns_uri)
        '
        ' Chiusura elemento
        wrt.WriteEndElement()
        '
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Lettura da formato XML.
    ''' </summary>
    ''' <param name="rdr">Lettore XML da utilizzare per la conversione.</param>
    ''' <param name="ns_uri">[in] Uri del namespace da usare per gli elementi</param>
    ''' <remarks>
    ''' Si va a leggere da 'rdr' un tag xml rappresentante l'oggetto.
    ''' <b>ATTENZIONE</b>: 
    ''' - il chiamante deve essersi già posizionato sul tag che apre l'oggetto
    '''   (ovvero <c>rdr.IsStartElement(NomeElementoXml) = True</c>)
    ''' </remarks>
    ''' -------------------------------------------------------------------
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        '
        ' Controllo che il lettore sia posizionato sulla beginelement corretta
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoPaloMetQsKulhavy") Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsKulhavy", rdr.LocalName)
        End If
        '
        ' Lettura degli attributi e loro verifica
        If (rdr.MoveToFirstAttribute = False) OrElse (rdr.LocalName <> "versione") Then
            ' The version must be the first attribute. If it comes anywhere else, the read is
            ' rejected even when it is present.
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsKulhavy", "versione")
        ElseIf rdr.Value <> "1.0" Then
            ' The version is matched as an exact string, so "1.00" is rejected.
            Throw New ErrXmlConvVersioneException("GeoPaloMetQsKulhavy", rdr.Value)
        End If
        ' Remaining attributes may come in any order. Unknown names are ignored, and a missing
        ' attribute leaves its field at its current value.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "df"
                    ' XmlConvert reads the invariant format written by ConvertiInXml and throws on
                    ' malformed text.
                    m_df = XmlConvert.ToDouble(rdr.Value)
                Case "pk"
                    ' The integer is cast without a range check. Values other than the two enum
                    ' members are flagged only later, by Controlla.
                    m_pk = CType(XmlConvert.ToInt32(rdr.Value), TipoCompattazione)
                Case "kk"
                    m_kk = XmlConvert.ToDouble(rdr.Value)
                Case "dp"
                    m_dp = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop
        rdr.MoveToElement()     ' si rimette il lettore sull'elemento
        '
        ' Si leggono e convertono gli elementi
        Dim depth As Integer = rdr.Depth
        ' Reads past the start tag. An empty element, or one without children, ends here and
        ' leaves the base-class state untouched.
        rdr.Read()
        ' Controllo se l'elemento è vuoto o meno prima di cominciare la lettura.
        If rdr.Depth <= depth Then Exit Sub
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' Only the first child element is handed to the base class. XmlEsciDaElemento then
                ' moves the reader out of this element.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                Call XmlConv.XmlEsciDaElemento(rdr, depth)
                Exit Do
            End If
            rdr.Read()
        Loop While rdr.Depth > depth
        '
    End Sub
    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' Restituisce il nome dell'elemento XML che rappresenta l'oggetto.
    ''' </summary>
    ''' <returns>Il nome dell'elemento, eventualmente con il prefisso.</returns>
    ''' -------------------------------------------------------------------
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        '
        If String.IsNullOrEmpty(ns_prefix) Then
            ' Without a prefix the plain local name is returned, and with a prefix the form
            ' prefix:name.
            Return "GeoPaloMetQsKulhavy"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQsKulhavy"
        End If
        '
    End Function
#End Region
    '
End Class
