<Serializable()> _
Public NotInheritable Class GeoPaloMetQbReeseONeill

    Inherits GeoPaloMetQb

#Region "Metodi statici"

    ''' <summary>Nome del metodo</summary>
    Public Overloads Shared Function Nome() As String
        Return "Reese e O'Neill"
    End Function

    ''' <summary>Descrizione del metodo</summary>
    Public Overloads Shared Function Descrizione() As String
        Return "Correlazione empirica con i risultati di prova SPT suggerita da Reese e O'Neill (1988). " & _
            "Questo metodo e' applicabile a terreni non coesivi, solo nel caso di pali trivellati, e " & _
            "fornisce la portata di base corrispondente ad un s/D pari a 0.05 (5%)."
    End Function

    ''' <summary>Descrizione dettagliata del metodo</summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo(rl)
        par.Inserisci("Reese e O'Neill (1988) propongono un metodo di calcolo empirico per pali trivellati " & _
            "in sabbie, basato sui risultati di prove penetrometriche dinamiche. " & _
            "La correlazione proposta fornisce la capacità portante corrispondente ad un rapporto s/D pari a 0.05 (5%).")

        RelFormula(rl)

    End Sub

    ''' <summary>Formula di calcolo</summary>
    ''' <remarks>usato nella relazione</remarks>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)

        ' scrive la formula di correlazione
        Dim par As New RelEParagrafo
        ' The formula is shown in MPa. Since 1 daN/cm² = 0.1 MPa, the coefficient 0.06 and the
        ' limit 4.3 here match 0.6 and 43 in CalcolaReOn. Changing the correlation means editing
        ' this text as well.
        Dim t As RelTesto
        t = New RelTesto : t.Stringa = "q" : par.Inserisci(t)
        t = New RelTesto : t.Stringa = "lim" : t.StileCrea() : t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(t)
        t = New RelTesto : t.Stringa = " = " : par.Inserisci(t)
        t = New RelTesto : t.Stringa = " 0.06 N" : par.Inserisci(t)
        t = New RelTesto : t.Stringa = "SPT" : t.StileCrea() : t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(t)
        t = New RelTesto : t.Stringa = " < 4.3 MPa" : par.Inserisci(t)
        rl.Aggiungi(par)

    End Sub

    ''' <summary>Indica se il metodo è indicato per un certo terreno</summary>
    ''' <param name="ct">classe terreno</param>
    ''' <param name="ms">tipo di palo (infisso, trivellato...)</param>
    ''' <returns>indice di indicazione</returns>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                               ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        ' Only coarse-grained soils qualify, and only for bored and continuous flight auger piles.
        ' Driven, screwed and micropiles are not indicated, and any other soil category or pile
        ' type falls through to NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            Select Case ms
                Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato : Return Geo.MCalIndicazione.NonIndicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua : Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo : Return Geo.MCalIndicazione.NonIndicato
            End Select
        End If
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>Indica se il metodo è indicato per un certo terreno</summary>
    ''' <param name="ms">tipo di palo (infisso, trivellato ...)</param>
    ''' <param name="ct">classe terreno</param>
    ''' <returns>indice di indicazione</returns>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                               ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        ' The method is never indicated for rock, whatever the pile type.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>Calcola la portata di base corrispondente a un valore di Nspt</summary>
    ''' <param name="nspt">valore di Nspt</param>
    ''' <returns>portata base su sabbie sature sotto falda [daN/cmq]</returns>
    Public Shared Function CalcolaReOn(ByVal nspt As Double) As Double
        ' The correlation gives 0.6 daN/cm² per blow, capped at 43 daN/cm². For example, Nspt = 50
        ' gives 30 and Nspt = 80 gives 48, which is capped to 43. The cap is reached at Nspt of
        ' about 71.7. The same constant 43 is written in the report text of CalcolaPl and
        ' CalcolaPlaac, so all three places must change together.
        Dim v As Double
        v = New Double

        ' formula
        v = Math.Min(0.6 * nspt, 43)

        ' restituisce il risultato
        CalcolaReOn = v
    End Function

#End Region

#Region "Costruttori"

    ''' <summary>Crea un metodo vuoto</summary>
    Public Sub New()
    End Sub

    ''' <summary>Crea un metodo inizializzandolo da un altro</summary>
    ''' <param name="m">il metodo da cui effettuare la copia</param>
    Public Sub New(ByVal m As GeoPaloMetQbReeseONeill)
        MyBase.New(m)
    End Sub

#End Region

#Region "Proprietà e metodi di GeoPaloMetQbReeseONeill"

    ''' <summary>Calcola la portata di base per una stratigrafia</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ida">indice stratigrafia</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="orel">opzioni di relazione e conversione UM</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim j, r As Integer
        Dim qb As Double

        ' inizializza
        For j = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' All results are zeroed before any check. Every early return, including the
            ' liquefaction case that reports success, then leaves zero resistance rather than
            ' stale values.
            dp.Portate.QbDati(ida)(j) = 0
        Next j

        ' controlla i dati richiesti per il metodo
        If Not ControllaDatiPerQb(dp, ida, 3, orel, eer) Then Return False

        ' verifica che sia definita una prova SPT
        If dp.ProvaSPTNumero <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "non è definita una prova SPT", orel, eer)
            Return False
        End If

        'controlla liquefazioni
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            If orel IsNot Nothing Then
                Dim par As New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' estrae le caratteristiche medie del terreno
        Dim ft As GeoTerreno = dp.QcStrato(dp.PaQc1)
        Dim zb As Double = dp.PaZ1
        Dim nspt(dp.Portate.QbDati(ida).CuNumero - 1) As Double
        ' One Nspt value and one capacity are computed for each entry of QbDati, averaged over the
        ' depth range PaQcZInfQb0 to PaQcZInfQb1 for that entry.
        For r = 0 To dp.Portate.QbDati(ida).CuNumero - 1

            ' calcola le caratteristiche del terreno
            nspt(r) = dp.QcMedNSpt(dp.PaQcZInfQb0, dp.PaQcZInfQb1, r)

            ' calcola il valore di qb
            qb = CalcolaReOn(nspt(r))

            ' lo registra nella portata qb
            dp.Portate.QbDati(ida)(r) = qb

        Next r

        ' scrive la relazione
        If orel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim par As New RelEParagrafo(orel.Relazione)
            par.Inserisci("La base del palo si trova alla quota z")
            par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = ")
            par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
            ' A single entry is described as one value. Several entries are listed with their
            ' count, separated by commas.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                par.Inserisci(String.Format(", dove si ha un Nspt di {0} [colpi/piede]. ", nspt(0)))
            Else
                par.Inserisci(", dove si riscontrano i seguenti valori di Nspt")
                par.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QbDati(ida).CuNumero))
                For r = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If r > 0 Then par.Inserisci(", ")
                    par.Inserisci(String.Format("{0}", nspt(r)))
                Next r
                par.Inserisci(" [colpi/piede]. ")
            End If
            par.Inserisci("Il numero di colpi viene moltiplicato per il coefficiente 0.6, " & _
                          "con limite superiore di ")
            ' The cap is passed as a bearing capacity value, so the unit conventions convert it
            ' into the report units. It must stay equal to the limit in CalcolaReOn.
            par.Inserisci(43, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
            par.Inserisci(". ")
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                par.Inserisci("Il valore della capacità portante calcolato è pari a ")
                par.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                par.Inserisci(".")
            Else
                par.Inserisci("I valori di capacità portante calcolati sono: ")
                For r = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If r > 0 Then par.Inserisci(", ")
                    ' In the list only the numbers are written. The unit symbol follows once after
                    ' the list.
                    par.Inserisci(dp.Portate.QbDati(ida)(r), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Next r
                par.Inserisci(" ")
                par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                par.Inserisci(".")
            End If
        End If

        Return True

    End Function

    ''' <summary>Calcola la portata di base</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="orel">opzioni di relazione e conversione UM</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                         ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' calcola la prima parte
        Dim r As Integer
        ' A negative result means failure. Otherwise the returned index is passed on to the second
        ' and third parts, which must run in this order.
        r = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.ReeseONeill, 3, fsic, orel, eer)
        If r < 0 Then Return False

        ' calcola la seconda parte
        If Not CalcolaQbConAreaBase2(dp, r, fsic, orel, eer) Then Return False

        ' calcola la terza parte
        If Not CalcolaQbConAreaBase3(dp, r, fsic, orel, eer) Then Return False

        Return True

    End Function

    ''' <summary>Calcola lo spostamento verticale per mobilitare la resistenza</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ida">indice stratigrafia</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Protected Overrides Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                                ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim i As Integer

        ' inizializza
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' The displacement needed to mobilise the resistance is fixed at s/D = 0.05. This
            ' matches the 5% stated in the method description, and it is the same for every entry.
            dp.Portate.QbDati(ida).SDc(i) = 0.05
        Next i

        Return True

    End Function

    ''' <summary>Calcola la portata dell'allargamento anulare per una stratigrafia</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ida">indice stratigrafia</param>
    ''' <param name="iaac">indice allargamento anulare</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="orel">opzioni di relazione e conversione UM</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim j, r As Integer
        Dim qaac As Double

        ' inizializza
        For j = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' The results are zeroed first, so the interference and liquefaction exits that return
            ' True leave zero resistance for this bulb.
            dp.Portate.QaacDati(iaac, ida)(j) = 0
        Next j

        ' controlla i dati richiesti per il metodo
        If Not ControllaDatiPerQaac(dp, ida, iaac, 3, orel, eer) Then Return False

        ' verifica che sia definita una prova SPT
        If dp.ProvaSPTNumero <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "non è definita una prova SPT", orel, eer)
            Return False
        End If

        ' verifica che il bulbo non interferisca
        If Not dp.QaacEf(iaac) Then
            If orel IsNot Nothing Then
                Dim par As New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        'controlla liquefazioni
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            If orel IsNot Nothing Then
                Dim par As New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' estrae le caratteristiche medie del terreno
        Dim ft As GeoTerreno = dp.QcStrato(dp.QaacQc(iaac))
        Dim zb As Double = dp.QaacZ(iaac)
        Dim nspt(dp.Portate.QaacDati(iaac, ida).CuNumero - 1) As Double
        ' One Nspt value and one capacity are computed per entry of QaacDati, over the bulb's own
        ' averaging range.
        For r = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1

            ' calcola le caratteristiche del terreno
            nspt(r) = dp.QcMedNSpt(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), r)

            ' calcola il valore di qaac
            qaac = CalcolaReOn(nspt(r))

            ' lo registra nella portata qaac
            dp.Portate.QaacDati(iaac, ida)(r) = qaac

        Next r

        ' scrive la relazione
        If orel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim par As New RelEParagrafo(orel.Relazione)
            par.Inserisci("L'allargamento anulare si trova alla quota z")
            par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = ")
            par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                par.Inserisci(String.Format(", dove si ha un Nspt di {0} [colpi/piede]. ", nspt(0)))
            Else
                par.Inserisci(", dove si riscontrano i seguenti valori di Nspt")
                par.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QaacDati(iaac, ida).CuNumero))
                For r = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If r > 0 Then par.Inserisci(", ")
                    par.Inserisci(String.Format("{0}", nspt(r)))
                Next r
                par.Inserisci(" [colpi/piede]. ")
            End If
            par.Inserisci("Il numero di colpi viene moltiplicato per il coefficiente 0.6, " & _
                          "con limite superiore di ")
            ' This is the same cap as in CalcolaReOn and in the base report. Keep them equal.
            par.Inserisci(43, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
            par.Inserisci(". ")
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                par.Inserisci("Il valore della capacità portante calcolato è pari a ")
                par.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                par.Inserisci(".")
            Else
                par.Inserisci("I valori di capacità portante calcolati sono: ")
                For r = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If r > 0 Then par.Inserisci(", ")
                    par.Inserisci(dp.Portate.QaacDati(iaac, ida)(r), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Next r
                par.Inserisci(" ")
                par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                par.Inserisci(".")
            End If
        End If

        Return True

    End Function

    ''' <summary>Calcola la portata dell'allargamento anulare</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="iaac">indice allargamento anulare</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="orel">opzioni di relazione e conversione UM</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' calcola la prima parte
        Dim r As Integer
        ' A negative index means failure. Otherwise it is passed to the second and third parts for
        ' this bulb.
        r = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.ReeseONeill, 3, fsic, orel, eer)
        If r < 0 Then Return False

        ' calcola la seconda parte
        If Not CalcolaQaacConAreaBase2(dp, iaac, r, fsic, orel, eer) Then Return False

        ' calcola la terza parte
        If Not CalcolaQaacConAreaBase3(dp, iaac, r, fsic, orel, eer) Then Return False

        Return True

    End Function

    ''' <summary>Calcola lo spostamento verticale per mobilitare la resistenza</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ida">indice stratigrafia</param>
    ''' <param name="iaac">indice allargamento anulare</param>
    ''' <param name="fsic">indica la verifica che si sta compiendo</param>
    ''' <param name="eer">errori</param>
    ''' <returns>vero se riesce</returns>
    Protected Overrides Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                                ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim i As Integer

        ' inizializza
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' This is the same fixed s/D of 0.05 as for the pile base.
            dp.Portate.QaacDati(iaac, ida).SDc(i) = 0.05
        Next i

        Return True

    End Function

    ''' <summary>Verifica se il metodo è indicato per un certo terreno</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ist">indice dello strato</param>
    ''' <param name="cdd">se vero considera i dati disponibili</param>
    ''' <param name="rl">dove scrive la relazione</param>
    ''' <returns>indice di indicazione</returns>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' scrive il nome del metodo
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        ' estrae il terreno e verifica
        Dim ter As GeoTerreno = dp.StTerreno(ist)
        ' A stratum without soil, or with a soil that is not loose, is rejected before the
        ' suitability text is written.
        If ter Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If ter.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' scrive se il metodo è indicato
        Dim indic As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, ter.ClasseTerreno)
        ' Suitability is written to the report before the SPT check. A method can therefore be
        ' shown as indicated and then rejected for missing SPT tests.
        GeoPalo.AggiungiTestoRelIdoneita(indic, rl)

        ' verifica se sono presenti prove SPT
        If cdd AndAlso dp.ProvaSPTNumero <= 0 Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove SPT.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' restituisce l'indicazione
        Return indic

    End Function

    ''' <summary>Imposta il metodo in base al livello di qualità</summary>
    ''' <param name="dp">dati sul palo</param>
    ''' <param name="ist">indice dello strato</param>
    ''' <param name="liv">livello di qualità</param>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

        ' nulla da impostare

    End Sub

    ''' <summary>Restituisce il nome del metodo</summary>
    ''' <param name="ns">se vero usa il nome breve</param>
    ''' <returns>nome</returns>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' When ns is True, only the bare name is returned. Otherwise it is quoted and wrapped in a
        ' sentence.
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    ''' <summary>Restituisce la descrizione del metodo</summary>
    ''' <param name="ino">se vero include il nome</param>
    ''' <returns>descrizione</returns>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            ' When ino is True, the name is placed in front of the short description.
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function

    ''' <summary>Controlla i dati del metodo</summary>
    ''' <param name="aee">ascoltatore errori</param>
    ''' <returns>numero di errori</returns>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        ' The method has no data of its own, so there is never anything to check.
        Return 0

    End Function

    ''' <summary>Crea una copia di questo metodo</summary>
    ''' <returns>la copia</returns>
    Public Overrides Function Clone() As GeoPaloMetQb
        ' The copy goes through the copy constructor, which only passes the data to the base
        ' class.
        Return New GeoPaloMetQbReeseONeill(Me)
    End Function

    ''' <summary>Confronta questo oggetto con un altro</summary>
    ''' <param name="obj">L'oggetto da confrontare con l'oggetto corrente.</param>
    ''' <returns>true se i due oggetti sono uguali, false altrimenti.</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' verifica la classe base
        If Not MyBase.Equals(obj) Then Return False

        ' controlli specifici
        If obj Is Nothing Then Return False
        ' The class has no fields of its own. Equality is the base equality plus a check that both
        ' objects have the same type.
        If Not TypeOf obj Is GeoPaloMetQbReeseONeill Then Return False

        ' ok i due oggetti sono uguali
        Return True

    End Function

    ''' <summary>Confronta due oggetti</summary>
    ''' <param name="a">primo oggetto</param>
    ''' <param name="b">secondo oggetto</param>
    ''' <returns>vero se i due oggetti sono uguali</returns>
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQbReeseONeill, ByVal b As GeoPaloMetQbReeseONeill) As Boolean

        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)

    End Operator

    ''' <summary>Confronta due oggetti</summary>
    ''' <param name="a">primo oggetto</param>
    ''' <param name="b">secondo oggetto</param>
    ''' <returns>vero se i due oggetti sono diversi</returns>
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQbReeseONeill, ByVal b As GeoPaloMetQbReeseONeill) As Boolean
        Return Not (a = b)
    End Operator

    ''' <summary>Scrive l'oggetto in XML</summary>
    ''' <param name="wrt">il writer a cui inviare l'XML</param>
    ''' <param name="ns_uri">namespace</param>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        ' The element name and version written here must match what ConvertiDaXml and
        ' NomeElementoXml expect.
        wrt.WriteStartElement("GeoPaloMetQbReeseONeill", ns_uri)
        ' ConvertiDaXml requires this to be the first attribute, with the value 1.0.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()

    End Sub

    ''' <summary>Carica i dati da XML</summary>
    ''' <param name="rdr">il reader da cui caricare i dati</param>
    ''' <param name="ns_uri">namespace</param>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        ' legge l'elemento iniziale
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbReeseONeill" Then _
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbReeseONeill", rdr.LocalName)

        ' legge la versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbReeseONeill", "versione")
        ' Only version 1.0 is accepted. Any other value throws.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQbReeseONeill", rdr.Value)

        ' legge gli elementi figli
        rdr.MoveToElement()
        ' The depth of this element marks where its content ends. If the next node is not deeper,
        ' the element is empty and there is nothing more to read.
        Dim d As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then

                ' Only the first child element is handed to the base class. The reader is then
                ' moved past the end of this element, so the caller resumes after it.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, d)
                Exit Sub

            End If
            rdr.Read()
        Loop While rdr.Depth > d

    End Sub

    ''' <summary>Nome dell'elemento xml relativo alla classe</summary>
    ''' <param name="ns_prefix">prefisso del namespace di MideVan</param>
    ''' <returns>stringa</returns>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            ' Without a prefix the bare name is returned. It must match the name written in
            ' ConvertiInXml.
            Return "GeoPaloMetQbReeseONeill"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQbReeseONeill"
        End If
    End Function

#End Region

End Class
