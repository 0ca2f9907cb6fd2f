#Region "Imports"

Imports MideVan.Geotecnica.G2d
Imports MideVan.Geotecnica
Imports MideVan.Norme.G2d

#End Region

#Region "Modello: ModIperFond"
Partial Public NotInheritable Class ModIperFond
  Inherits MideVan.ProGeo.ModModello

#Region "Membri Privati"
#End Region

#Region "Metodi Protetti: Relazione"
  'SOTTOPROGRAMMA DI GENERAZIONE DELLA RELAZIONE
  ''' <summary>
  ''' Procedura di generazione di tutta la relazione
  ''' </summary>
  ''' <param name="rel">Oggetto relazione da completare</param>
  Protected Overrides Sub EseguiRelazioneCompleta(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
    'Determina l'indice dei casi di carico con terreno non drenato, drenato, verifiche di
    'equilibrio al ribaltamento e al sollevamento
    Dim numerocarichiNonDren As Integer
    Dim numeroCarichiDren As Integer
    Dim RibIndCase As Integer
    Dim SliIndCase As Integer
    Dim RelEle As RelEParagrafo = Nothing
    Dim RelElePar As RelETitolo = Nothing
    Dim RelTabellaIndex As RelETabella = Nothing
    Dim RelTabRigaIndex As RelTabRiga = Nothing
    Dim RelTabCellaIndex As RelTabCella = Nothing
    '
    'Definizione delle opzioni della relazione
    '
    Dim optRel As New GeoFondSup.OpzRelazione(CType(rel, IRelInsElementi))
    optRel.UMConvenzioni = ind.UMConvenzioni
    optRel.UMSistema = ind.UMSistema
    optRel.PixelImmagini = ind.PixelImmagini
    ' The method, foundation and soil descriptions are turned off here because this method
    ' writes each of them later under its own heading.
    optRel.InserisciDescrizioneMetodoCalcolo = False
    optRel.InserisciDescrizioneFondazione = False
    optRel.InserisciDescrizioneTerreno = False
    Dim optTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    '
    Dim Sondaggio As GeoSondStrPiana2d
    '
    '___________________________________________________________________________________________  
    'Titolo
    If String.IsNullOrEmpty(Descrizione) Then
      'Frase titolo
      RelElePar = New RelETitolo("Valutazione della stabilità, capacità portante e " &
                                 "resistenza a scorrimento di una fondazione superficiale.", CByte(1), rel)
    Else
      'Frase titolo
      RelElePar = New RelETitolo("Valutazione della stabilità, capacità portante " &
                                 "e resistenza a scorrimento di una fondazione" &
                                 " superficiale (" & Descrizione & ").", CByte(1), rel)
    End If
    If ind.InserisciImmagini Then
      'Genera l'immagine e la inserisce in relazione
      Dim fileImg As String = System.IO.Path.GetTempFileName()
      ImmagineModello(fileImg, System.Drawing.Imaging.ImageFormat.Jpeg,
                      New Model.IndicazioniDisegno(ind, Model.IndicazioniDisegno.ElementiDisegno.Tutti),
                      ind.PixelImmagini)
      ' The same maximum is passed as both width and height, so the image fits a square of that
      ' many centimetres.
      Dim imgRel As New RelEImmagine(fileImg, RelImmagine.RelImgFormato.Jpg, RelStileImm.RelDimImmagine.Massime, CSng(ind.MaxLarghezzaImmagini), CSng(ind.MaxLarghezzaImmagini), rel)
      imgRel.DidInserisci("Rappresentazione della fondazione.")
    End If
    '
    '________________________________________________________________________________________________
    'Testo introduttivo
    '
    'Caratteristiche modello
    Dim optCalc As GeoFondSup.OpzCalcolo = GeneraOpzioniFondSup()
    'Sondaggio
    Sondaggio = m_d.Stratigrafia.SondaggioVerticale
    'Casi di carico con verificheGEO
    numerocarichiNonDren = m_d.CasNumeroTipoVerificaGeo(Geo.Comportamento.NonDrenato)
    numeroCarichiDren = m_d.CasNumeroTipoVerificaGeo(Geo.Comportamento.Drenato)
    'Casi di carico con verifiche ribaltamento e sollevamento
    RibIndCase = m_d.CasNumeroTipoVerificaEqu(ModTipoVerificaEqu.Ribaltamento)
    SliIndCase = m_d.CasNumeroTipoVerificaEqu(ModTipoVerificaEqu.Sollevamento)
    ' These four values are counts, not indexes, so zero or less means no case asks for that
    ' check. The title and the optional image are already in the report, so the exit leaves
    ' those plus one notice paragraph.
    If numerocarichiNonDren <= 0 AndAlso numeroCarichiDren <= 0 AndAlso RibIndCase <= 0 AndAlso SliIndCase <= 0 Then
      'Non sono richieste verifiche. Non genera la relazione (in linea teorica dovrebbe
      'essere già interrotta prima) ma solo un paragrafo di avviso.
      Dim RelP As New RelEParagrafo(rel)
      RelP.Inserisci("Non sono presenti casi di carico o non sono richieste verifiche per nessun caso.")
      Exit Sub
    End If
    '
    'Caratteristiche delle verifiche richieste
    '
    Dim TipoComportamento As Geo.Comportamento = Nothing
    ' Assigning Nothing to the enum gives zero, so no flag is set. The Or lines add only the
    ' behaviours that have at least one case, and the method, coefficient and detail sections
    ' read this mask.
    If numerocarichiNonDren > 0 Then
      TipoComportamento = TipoComportamento Or Geo.Comportamento.NonDrenato
    End If
    If numeroCarichiDren > 0 Then
      TipoComportamento = TipoComportamento Or Geo.Comportamento.Drenato
    End If
    '
    Dim TipoEqu As ModTipoVerificaEqu = ModTipoVerificaEqu.Nessuna
    ' TipoEqu gets the same flag building for equilibrium checks.
    If RibIndCase > 0 Then TipoEqu = TipoEqu Or ModTipoVerificaEqu.Ribaltamento
    If SliIndCase > 0 Then TipoEqu = TipoEqu Or ModTipoVerificaEqu.Sollevamento
    '
    'Genera un array dei casi di carico
    Dim casoCnt As GeoDatiFondSupCasoCarico() =
        GeneraCasiFondSup(Nothing)

    'Descrizione dei casi di carico utilizzati
    '
    RelElePar = New RelETitolo("Descrizione dei Casi di calcolo e riassunto" &
                                           " dei risultati.", CByte(2), optRel.Relazione)
    'Testo introduttivo
    RelEle = New RelEParagrafo(rel)
    RelEle.Inserisci("Segue il riassunto dei Casi di calcolo analizzati. I dettagli di" &
                        " ciascun Caso")
    RelEle.Inserisci(" (sollecitazioni, verifiche, ecc.) sono specificati nei parag" &
                     "rafi successivi.")
    'Crea la tabella

    RelTabellaIndex = New RelETabella(optRel.Relazione)
    'riga iniziale dell'intestazione
    RelTabRigaIndex = New RelTabRiga(RelTabellaIndex)
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    ' The header spans add up to the eight columns of the second header row. 3 covers Caso, Nome
    ' and Sestetti, 4 covers the four check columns, and Sisma sits over Coef. sism.
    RelTabCellaIndex.IntervalloColonne = 3
    RelTabCellaIndex.Inserisci("Indici e nomi dei casi di carico")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.IntervalloColonne = 4
    RelTabCellaIndex.Inserisci("Elenco delle verifiche eseguite per ciascun caso")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Sisma")
    'riga2
    RelTabRigaIndex = New RelTabRiga(RelTabellaIndex)
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Caso")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Nome")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Sestetti")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Ver. dren.")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Ver. non dren.")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Ver. equ.")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Ver. upl.")
    RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
    RelTabCellaIndex.StileCrea()
    RelTabCellaIndex.Stile.SfoColore = Drawing.Color.LightGray
    RelTabCellaIndex.Inserisci("Coef. sism.")
    ' Each load case writes two rows: one with the eight cells, then one cell spanning all eight
    ' with the names of its combinations.
    For isol As Integer = 0 To m_d.CasNumero - 1
      'Nuova riga
      RelTabRigaIndex = New RelTabRiga(RelTabellaIndex)
      'Numero e nome del caso
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      ' Cases are numbered from 1 in the report while isol starts at 0, so the labels here and
      ' in the combination list use isol + 1.
      RelTabCellaIndex.Inserisci(String.Format("{0}", isol + 1))
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      RelTabCellaIndex.Inserisci(m_d.CasNome(isol))
      'Indici dei casi combinati
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      ' The combination range uses the case number and a 1-based suffix. For example, case index
      ' 1 with three solutions prints "da 2-1" and "a 2-3" on two lines, a single solution
      ' prints "2-1", and zero or a negative count prints " - ".
      If m_d.CasSolNumero(isol) <= 0 Then
        RelTabCellaIndex.Inserisci(" - ")
      ElseIf m_d.CasSolNumero(isol) = 1 Then
        RelTabCellaIndex.Inserisci(String.Format("{0}-1", isol + 1))
      Else
        RelTabCellaIndex.Inserisci(String.Format("da {0}-1", isol + 1))
        RelTabCellaIndex.ACapo()
        RelTabCellaIndex.Inserisci(String.Format("a {0}-{1}", isol + 1, m_d.CasSolNumero(isol)))
      End If
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      ' The "Ver. dren." column reads the Drenato flag and "Ver. non dren." reads
      ' NonDrenato. The order of these two cells must follow the header order.
      If (m_d.CasTipoVerificaGeo(isol) And Geo.Comportamento.Drenato) =
         Geo.Comportamento.Drenato Then
        RelTabCellaIndex.Inserisci("Si")
      Else
        RelTabCellaIndex.Inserisci("No")
      End If
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      If (m_d.CasTipoVerificaGeo(isol) And Geo.Comportamento.NonDrenato) =
         Geo.Comportamento.NonDrenato Then
        RelTabCellaIndex.Inserisci("Si")
      Else
        RelTabCellaIndex.Inserisci("No")
      End If
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      ' Ribaltamento fills the "Ver. equ." column and Sollevamento fills "Ver. upl.", matching
      ' the header order.
      If (m_d.CasTipoVerificaEqu(isol) And ModTipoVerificaEqu.Ribaltamento) =
         ModTipoVerificaEqu.Ribaltamento Then
        RelTabCellaIndex.Inserisci("Si")
      Else
        RelTabCellaIndex.Inserisci("No")
      End If
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      If (m_d.CasTipoVerificaEqu(isol) And
          ModTipoVerificaEqu.Sollevamento) = ModTipoVerificaEqu.Sollevamento Then
        RelTabCellaIndex.Inserisci("Si")
      Else
        RelTabCellaIndex.Inserisci("No")
      End If
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      If (m_d.CasSismaAttivo(isol)) Then
        RelTabCellaIndex.Inserisci("k")
        ' "h,x" is inserted as a superscript right after "k", so the two calls have to stay
        ' together and in this order.
        RelTabCellaIndex.Inserisci("h,x", RelStileTes.RelPosTesto.Apice)
        ' N2 uses the current culture and rounds to two decimals, so 0.1234 prints as 0.12, or
        ' 0,12 in an Italian culture.
        RelTabCellaIndex.Inserisci(String.Format("= {0:N2}",
                                                 m_d.CasSismaKhX(isol)))
        RelTabCellaIndex.Inserisci(", k")
        RelTabCellaIndex.Inserisci("h,y", RelStileTes.RelPosTesto.Apice)
        RelTabCellaIndex.Inserisci(String.Format("= {0:N2}",
                                                 m_d.CasSismaKhY(isol)))
      Else
        RelTabCellaIndex.Inserisci("Non sismico")
      End If
      Dim txt As New System.Text.StringBuilder
      ' Combinations with an empty name are skipped and "; " goes only between printed entries.
      ' Names A and C out of three solutions give "2-1 A; 2-3 C". The index carries a trailing
      ' space before the name.
      For isolComb As Integer = 0 To m_d.CasSolNumero(isol) - 1
        If Not String.IsNullOrEmpty(m_d.CasSolNome(isol, isolComb)) Then
          If txt.Length > 0 Then txt.Append("; ")
          txt.AppendFormat("{0}-{1} ", isol + 1, isolComb + 1)
          txt.Append(m_d.CasSolNome(isol, isolComb))
        End If
      Next
      'Nuove riga
      RelTabRigaIndex = New RelTabRiga(RelTabellaIndex)
      RelTabCellaIndex = New RelTabCella(RelTabRigaIndex)
      RelTabCellaIndex.IntervalloColonne = 8
      RelTabCellaIndex.Inserisci(txt.ToString)
    Next
    'Crea la tabella coi coeff. parziali
    GeoFondSup.DescrizioneCoeffSicurezzaCapPort(casoCnt, TipoComportamento, optRel, True)
    'Crea la tabella riassuntiva degli equilibri (se presenti)
    If RibIndCase > 0 Then
      'Una o più verifiche a ribaltamento
      RelEle = New RelEParagrafo(rel)
      RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche a ")
      RelEle.Inserisci("ribaltamento", New RelStileTes(False, True))
      RelEle.Inserisci(".")
      RelazioneTabellaRibaltamento(optRel, False)
    End If
    If SliIndCase > 0 Then
      'Una o più verifiche a sollevamento
      RelEle = New RelEParagrafo(rel)
      RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche a ")
      RelEle.Inserisci("sollevamento", New RelStileTes(False, True))
      RelEle.Inserisci(".")
      RelazioneTabellaSollevamento(optRel, False)
    End If

    '
    'In base al tipo di forma crea la tabella riassuntiva dei 
    'risultati
    Select Case m_d.FonForma
      Case Forma.Rettangolare
        'Verifiche geotecniche
        '
        'Capacità portante
        'Una o più verifiche a capacità portante
        RelEle = New RelEParagrafo(rel)
        RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche di ")
        RelEle.Inserisci("capacità portante", New RelStileTes(False, True))
        RelEle.Inserisci(", i dettagli sono riportati nei paragrafi successivi.")
        'Genera un array di dati per i terreni drenati e non drenati e popola
        'Terreni drenati
        Dim DatiPortataTotSoluzDrenata As GeoDatiFondSupCapPortDrenata()()
        ' The array is sized to PortNumero. If PortNumero is zero, ReDim with -1 gives an empty
        ' array and the loop does not run.
        ReDim DatiPortataTotSoluzDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupCapPortDrenata() = Nothing
          ' A missing result or one with zero entries leaves Nothing in that slot, so positions
          ' stay aligned with m_r.Portate for the summary writer.
          If m_r.Portate(iPort).DatiFondSupVerDrenRett Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiNumero = 0 Then
            'Nessun dato
            DatiPortataTotSoluzDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiNumero - 1)
            DatiPortataTotSoluzDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiPortataTotSoluzDrenata(iPort).Length - 1
              DatiPortataTotSoluzDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiCapPort(isol)
            Next
          End If
        Next
        '
        'Terreni non drenati
        Dim DatiPortataTotSoluzNonDrenata As GeoDatiFondSupCapPortNonDrenata()()
        ReDim DatiPortataTotSoluzNonDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupCapPortNonDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerNonDrenRett Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiNumero = 0 Then
            'Nessun dato
            DatiPortataTotSoluzNonDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiNumero - 1)
            DatiPortataTotSoluzNonDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiPortataTotSoluzNonDrenata(iPort).Length - 1
              DatiPortataTotSoluzNonDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiCapPort(isol)
            Next
          End If
        Next
        'Scrive in una tabella i riassunti
        GeoFondSup.DescrizioneRisultatiRiassunti(casoCnt, DatiPortataTotSoluzDrenata,
                                                 DatiPortataTotSoluzNonDrenata,
                                                 optCalc, optRel, False)
        'Scorrimento
        'Una o più verifiche a slittamento
        RelEle = New RelEParagrafo(rel)
        RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche di ")
        RelEle.Inserisci("resistenza a scorrimento", New RelStileTes(False, True))
        RelEle.Inserisci(", i dettagli sono riportati nei paragrafi successivi.")
        'Genera un array di dati per i terreni drenati e non drenati e popola
        'Terreni drenati
        Dim DatiResScor As GeoDatiFondSupResScorDrenata()()
        ' Sliding uses the same drained results object as bearing capacity but reads
        ' DatiResScor, with the same rule for Nothing and zero entries.
        ReDim DatiResScor(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupResScorDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerDrenRett Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiNumero = 0 Then
            'Nessun dato
            DatiResScor(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiNumero - 1)
            DatiResScor(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiResScor(iPort).Length - 1
              DatiResScor(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerDrenRett.DatiResScor(isol)
            Next
          End If
        Next
        '
        'Terreni non drenati
        Dim DatiSliTotSoluzNonDrenata As GeoDatiFondSupResScorNonDrenata()()
        ReDim DatiSliTotSoluzNonDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupResScorNonDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerNonDrenRett Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiNumero = 0 Then
            'Nessun dato
            DatiSliTotSoluzNonDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiNumero - 1)
            DatiSliTotSoluzNonDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiSliTotSoluzNonDrenata(iPort).Length - 1
              DatiSliTotSoluzNonDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerNonDrenRett.DatiResScor(isol)
            Next
          End If
        Next
        'Scrive in una tabella i riassunti
        GeoFondSup.DescrizioneRisultatiRiassunti(casoCnt, DatiResScor,
                                                 DatiSliTotSoluzNonDrenata,
                                                 optCalc, optRel, False)
      ' This branch repeats the rectangular one using the Circ result objects. Keep the two in
      ' step when changing either.
      Case Forma.Circolare
        'Verifiche geotecniche
        '
        'Capacità portante
        'Una o più verifiche a capacità portante
        RelEle = New RelEParagrafo(rel)
        RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche di ")
        RelEle.Inserisci("capacità portante", New RelStileTes(False, True))
        RelEle.Inserisci(", i dettagli sono riportati nei paragrafi successivi.")
        'Genera un array di dati per i terreni drenati e non drenati e popola
        'Terreni drenati
        Dim DatiPortataTotSoluzDrenata As GeoDatiFondSupCapPortDrenata()()
        ReDim DatiPortataTotSoluzDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupCapPortDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerDrenCirc Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiNumero = 0 Then
            'Nessun dato
            DatiPortataTotSoluzDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiNumero - 1)
            DatiPortataTotSoluzDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiPortataTotSoluzDrenata(iPort).Length - 1
              DatiPortataTotSoluzDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiCapPort(isol)
            Next
          End If
        Next
        '
        'Terreni non drenati
        Dim DatiPortataTotSoluzNonDrenata As GeoDatiFondSupCapPortNonDrenata()()
        ReDim DatiPortataTotSoluzNonDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupCapPortNonDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerNonDrenCirc Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiNumero = 0 Then
            'Nessun dato
            DatiPortataTotSoluzNonDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiNumero - 1)
            DatiPortataTotSoluzNonDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiPortataTotSoluzNonDrenata(iPort).Length - 1
              DatiPortataTotSoluzNonDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiCapPort(isol)
            Next
          End If
        Next
        'Scrive in una tabella i riassunti
        GeoFondSup.DescrizioneRisultatiRiassunti(casoCnt, DatiPortataTotSoluzDrenata,
                                                 DatiPortataTotSoluzNonDrenata,
                                                 optCalc, optRel, False)
        'Scorrimento
        'Una o più verifiche a slittamento
        RelEle = New RelEParagrafo(rel)
        RelEle.Inserisci("Segue la tabella riassuntiva di tutte le verifiche di ")
        RelEle.Inserisci("resistenza a scorrimento", New RelStileTes(False, True))
        RelEle.Inserisci(", i dettagli sono riportati nei paragrafi successivi.")
        'Genera un array di dati per i terreni drenati e non drenati e popola
        'Terreni drenati
        Dim DatiResScor As GeoDatiFondSupResScorDrenata()()
        ReDim DatiResScor(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupResScorDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerDrenCirc Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiNumero = 0 Then
            'Nessun dato
            DatiResScor(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiNumero - 1)
            DatiResScor(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiResScor(iPort).Length - 1
              DatiResScor(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerDrenCirc.DatiResScor(isol)
            Next
          End If
        Next
        '
        'Terreni non drenati
        Dim DatiSliTotSoluzNonDrenata As GeoDatiFondSupResScorNonDrenata()()
        ReDim DatiSliTotSoluzNonDrenata(m_r.PortNumero - 1)
        For iPort As Integer = 0 To m_r.PortNumero - 1
          Dim DatiPortata As GeoDatiFondSupResScorNonDrenata() = Nothing
          If m_r.Portate(iPort).DatiFondSupVerNonDrenCirc Is Nothing OrElse
             m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiNumero = 0 Then
            'Nessun dato
            DatiSliTotSoluzNonDrenata(iPort) = Nothing
          Else
            'Esistono dati
            ReDim DatiPortata(m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiNumero - 1)
            DatiSliTotSoluzNonDrenata(iPort) = DatiPortata
            '
            For isol As Integer = 0 To DatiSliTotSoluzNonDrenata(iPort).Length - 1
              DatiSliTotSoluzNonDrenata(iPort)(isol) =
                m_r.Portate(iPort).DatiFondSupVerNonDrenCirc.DatiResScor(isol)
            Next
          End If
        Next
        'Scrive in una tabella i riassunti
        GeoFondSup.DescrizioneRisultatiRiassunti(casoCnt, DatiResScor,
                                                 DatiSliTotSoluzNonDrenata,
                                                 optCalc, optRel, False)

    End Select
    'Crea la descrizione del metodo di calcolo.
    RelElePar = New RelETitolo("Descrizione del metodo di calcolo.", CByte(2),
                               optRel.Relazione)
    ' The method description is driven by the same behaviour mask as the coefficient table, so
    ' it only describes the behaviours that have cases.
    GeoFondSup.DescrizioneMetodoCalcolo(casoCnt, TipoComportamento, optCalc,
                                        optRel)
    ' 
    ' Descrizione della fondazione
    RelElePar = New RelETitolo("Descrizione della fondazione.", CByte(2),
                                         optRel.Relazione)
    Select Case m_d.FonForma
      Case Forma.Rettangolare
        ' FonForma has to agree with the real foundation object, because the assignment relies
        ' on it implementing the interface for that shape.
        Dim fond As IGeoFondSupRettangolare = m_d.Fondazione
        GeoFondSup.DescrizioneFondazione(fond, optRel)
      Case Forma.Circolare
        Dim fond As IGeoFondSupCircolare = m_d.Fondazione
        GeoFondSup.DescrizioneFondazione(fond, optRel)
    End Select
    'Descrizione del terreno
    RelElePar = New RelETitolo("Descrizione del terreno.", CByte(2),
                               optRel.Relazione)
    ' The Else branch also runs when both counts are zero, which happens when only equilibrium
    ' checks were requested. In that case both behaviours are described.
    If numerocarichiNonDren > 0 AndAlso numeroCarichiDren <= 0 Then
      'Solo terreno coesivo
      GeoFondSup.DescrizioneTerreno(Sondaggio, optRel, Geo.Comportamento.NonDrenato)
    ElseIf numeroCarichiDren > 0 AndAlso numerocarichiNonDren <= 0 Then
      'Solo terreno non coesivo:
      GeoFondSup.DescrizioneTerreno(Sondaggio, optRel, Geo.Comportamento.Drenato)
    Else
      'Entrambi.
      GeoFondSup.DescrizioneTerreno(Sondaggio, optRel, Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato)
    End If
    'Inclinazione del p.c., solo se non nulla
    If m_d.McCapPorInclinazionePianoCampagnaX <> 0 AndAlso
       m_d.McCapPorInclinazionePianoCampagnaY <> 0 Then
      'Inclinazione in entrambi gli assi
      RelEle = New RelEParagrafo(rel)
      RelEle.Inserisci("L'inclinazione del piano campagna considerata nel calcolo è ")
      RelEle.Inserisci(m_d.McCapPorInclinazionePianoCampagnaX,
                       UMisGrandezza.AngoloPiano, optRel.UMSistema, optTesto)
      RelEle.Inserisci(" (asse X) e ")
      RelEle.Inserisci(m_d.McCapPorInclinazionePianoCampagnaY,
                       UMisGrandezza.AngoloPiano, optRel.UMSistema, optTesto)
      RelEle.Inserisci(" (asse Y).")
    ElseIf m_d.McCapPorInclinazionePianoCampagnaX <> 0 Then
      'Inclinato nel solo asse X
      RelEle = New RelEParagrafo(rel)
      RelEle.Inserisci("L'inclinazione del piano campagna considerata nel calcolo è ")
      RelEle.Inserisci(m_d.McCapPorInclinazionePianoCampagnaX,
                       UMisGrandezza.AngoloPiano, optRel.UMSistema, optTesto)
      RelEle.Inserisci(".")
    ElseIf m_d.McCapPorInclinazionePianoCampagnaY <> 0 Then
      'Inclinato nel solo asse Y
      RelEle = New RelEParagrafo(rel)
      RelEle.Inserisci("L'inclinazione del piano campagna considerata nel calcolo è ")
      RelEle.Inserisci(m_d.McCapPorInclinazionePianoCampagnaY,
                       UMisGrandezza.AngoloPiano, optRel.UMSistema, optTesto)
      RelEle.Inserisci(".")
    End If


    'Drenato
    If numeroCarichiDren > 0 Then
      ' This block runs only when there are drained cases. The case list is filtered with
      ' the drained flag and passed with the drained result arrays to RelazioneVerificheDrenate.
      Dim casONoDren As GeoDatiFondSupCasoCarico() =
          GeneraCasiFondSup(Geo.Comportamento.Drenato)
      Select Case m_d.FonForma
        Case Forma.Rettangolare
          Dim fond As IGeoFondSupRettangolare = m_d.Fondazione
          'Verifiche geotecniche
          Dim DatiVerDrenRett As GeoDatiFondSupVerDrenRett() = New GeoDatiFondSupVerDrenRett(m_r.PortNumero - 1) {}
          For ipor As Integer = 0 To m_r.PortNumero - 1
            DatiVerDrenRett(ipor) = m_r.Portate(ipor).DatiFondSupVerDrenRett
          Next
          'Crea la descrizione delle verifiche
          'Imposta la relazione in modo che i titoli siano inseriti ad un livello superiore
          Dim rel2 As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 1)
          'Imposta come relazione quella corrente di GeoFondRett
          optRel.Relazione = rel2
          GeoFondSup.RelazioneVerificheDrenate(fond, Sondaggio, casONoDren, optCalc,
                                               DatiVerDrenRett, optRel)
          'Reimposta la relazione come originale
          rel.Aggiungi(rel2)
          ' Restoring rel is required, or later sections and the next block would keep writing
          ' into a container that is already inserted.
          optRel.Relazione = rel
        Case Forma.Circolare
          Dim fond As IGeoFondSupCircolare = m_d.Fondazione
          'Verifiche geotecniche
          Dim DatiVerDrenCirc As GeoDatiFondSupVerDrenCirc() = New GeoDatiFondSupVerDrenCirc(m_r.PortNumero - 1) {}
          For ipor As Integer = 0 To m_r.PortNumero - 1
            DatiVerDrenCirc(ipor) = m_r.Portate(ipor).DatiFondSupVerDrenCirc
          Next
          'Crea la descrizione delle verifiche
          'Imposta la relazione in modo che i titoli siano inseriti ad un livello superiore
          Dim rel2 As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 1)
          'Imposta come relazione quella corrente di GeoFondCirc
          optRel.Relazione = rel2
          GeoFondSup.RelazioneVerificheDrenate(fond, Sondaggio, casONoDren, optCalc,
                                               DatiVerDrenCirc, optRel)
          'Reimposta la relazione come originale
          rel.Aggiungi(rel2)
          optRel.Relazione = rel
      End Select
    End If

    'Non drenato
    If numerocarichiNonDren > 0 Then
      Dim casODren As GeoDatiFondSupCasoCarico()
      casODren = GeneraCasiFondSup(Geo.Comportamento.NonDrenato)
      Select Case m_d.FonForma
        Case Forma.Rettangolare
          Dim fond As IGeoFondSupRettangolare = m_d.Fondazione
          'Verifiche geotecniche
          Dim DatiVerNonDrenRett As GeoDatiFondSupVerNonDrenRett() = New GeoDatiFondSupVerNonDrenRett(m_r.PortNumero - 1) {}
          For ipor As Integer = 0 To m_r.PortNumero - 1
            DatiVerNonDrenRett(ipor) = m_r.Portate(ipor).DatiFondSupVerNonDrenRett
          Next
          'Crea la descrizione delle verifiche
          'Imposta la relazione in modo che i titoli siano inseriti ad un livello superiore
          Dim rel2 As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 1)
          'Imposta come relazione quella corrente di GeoFondRett
          optRel.Relazione = rel2
          GeoFondSup.RelazioneVerificheNonDrenate(fond, Sondaggio, casODren,
                                                  optCalc, DatiVerNonDrenRett, optRel)
          'Reimposta la relazione come originale
          rel.Aggiungi(rel2)
          optRel.Relazione = rel
        Case Forma.Circolare
          Dim fond As IGeoFondSupCircolare = m_d.Fondazione
          'Verifiche geotecniche
          Dim DatiVerNonDrenCirc As GeoDatiFondSupVerNonDrenCirc() = New GeoDatiFondSupVerNonDrenCirc(m_r.PortNumero - 1) {}
          For ipor As Integer = 0 To m_r.PortNumero - 1
            DatiVerNonDrenCirc(ipor) = m_r.Portate(ipor).DatiFondSupVerNonDrenCirc
          Next
          'Crea la descrizione delle verifiche
          'Imposta la relazione in modo che i titoli siano inseriti ad un livello superiore
          Dim rel2 As New RelEInsElementi(RelEInsElementi.OpzioneLivTitoli.Modifica, 1)
          'Imposta come relazione quella corrente di GeoFondCirc
          optRel.Relazione = rel2
          GeoFondSup.RelazioneVerificheNonDrenate(fond, Sondaggio, casODren,
                                                  optCalc, DatiVerNonDrenCirc, optRel)
          'Reimposta la relazione come originale
          rel.Aggiungi(rel2)
          optRel.Relazione = rel
      End Select
    End If
  End Sub
#End Region

End Class
#End Region
