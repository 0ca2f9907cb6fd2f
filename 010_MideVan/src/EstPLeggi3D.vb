Imports p_calsez
Imports IS_Geotecnica
Imports p_leggi3D
Imports riduzioni
Imports Geometria
Imports Ripartizioni
Imports IS_Norme.NormeSie
Imports Elementi
Imports progeo
Imports minebase

<CLSCompliant(False)> _
Partial Public Module EstPLeggi3D

  ' ******************************************************************************************
  ' ******************************************************************************************
  ' *********************** FUNZIONI NUOVE PER P_LEGGI 3D ************************************
  ' ******************************************************************************************
  ' ******************************************************************************************

  ' ------------------------------------------------------------------------------------------------------------------------------------
  ' INDICE FUNZIONI
  ' ------------------------------------------------------------------------------------------------------------------------------------
  '
  '   Fc)  AltelinDescrizioneNodo     Calcola la descrizione del nodo
  '    1)  AltelinDescrizioneTravata  Calcola la descrizione della travata
  '    2)  AltelinDescrizioneMacroguscio  Calcola la descrizione del macroguscio
  '   3)  AltelinCercaNodoDaNome   Data una descrizione calcola il numero del nodo
  '    4)  AltelinCoordinateNodo   Calcola le coordinate del nodo
  '   4b)  AltelinCercaAstaDaNome   Data una descrizione calcola il numero dell'asta
  '    5)  AltelinCercaNodiAsta   Individua le posizioni dei nodi iniziale e finale di un'asta
  '   5b)  AltelinLunghezzaAsta   Calcola la lunghezza di un'asta
  '   6b)  AltelinCercaGuscioDaNome   Data una descrizione calcola il numero del guscio
  '    6)  AltelinCercaNodiGuscio  Individua le posizioni dei nodi del guscio
  '    7)  AltelinCercaTravataDaId   Individua la travata in base all'id
  '    7)  AltelinCercaTravataDaDescrizione   Individua la travata in base alla descrizione
  '    8)  AltelinCercaAsteTravata   Individua le aste di una travata
  '    8)  AltelinCercaMacroguscioDaId  Individua il macroguscio in base all'id mguid()
  '    8)  AltelinCercaMacroguscioDaDescrizione  Individua il macroguscio in base alla descrizione mgudes()
  '    9)  AltelinCercaGusciMacroguscio   Individua i gusci di un macroguscio
  '   10b)  AltelinIngombroSezione  Calcola le massime dimensioni trasversali della sezione
  '   12b)  AltelinWinklerSezione  Individua il modulo di winkler della sezione
  '   12b)  AltelinWinklerSpessore  Individua il modulo di winkler del guscio
  '   12)  AltelinCercaReazioniVincolari    Individua le reazioni vincolari di un nodo
  '   13)  AltelinCercaSpostamentiNodali  Individua gli spostamenti di un nodo
  '   13b)  AltelinCasoTipo   Individua se è un particolare tipo di caso
  '   13c)  AltelinCasoSismico   Individua se è un caso sismico (dinamico o statico)
  '   13c)  AltelinCasoSismicoDin   Individua se è un caso sismico dinamico
  '   13c)  AltelinCasoSismicoSta   Individua se è un caso sismico statico
  '   13d)  AltelinListaCasiDaTipo1   Individua una lista di casi di un determinato tipo
  '   13d)  AltelinListaCasiDaTipo2   Individua una lista di casi di determinati tipi
  '   14)  AltelinListaAsteDaNodo  Individua la lista delle aste collegate a un nodo
  '   15)  AltelinListaGusciDaNodo  Individua la lista dei gusci collegati a un nodo
  '   16)  AltelinListaAsteDaTravata    Individua la lista delle aste collegate ad una travata
  '   17)  AltelinListaNodiDaTravata    Individua la lista dei nodi collegati ad una travata
  '   17b)  AltelinListaNodiDaMacroguscio   Individua la lista dei nodi collegati a un macroguscio
  '   17)  AltelinListaNodiDaGusci    Individua la lista dei nodi collegati a un insieme di gusci
  '   18)  AltelinListaGusciDaMacroguscio   Individua gli indici dei gusci del macroguscio
  '   19)  AltelinLunghezzaTotaleTravata   Calcola la lunghezza totale della travata
  '    2)  AltelinReazioneNodi   Calcola la reazione totale dei nodi indicati in "indnod"
  '   20)  AltelinPressioneMassimaTravata   Calcola pressione maxima su un insieme di aste
  '   20)  AltelinPressioneMassimaTravata   Calcola pressione maxima su un insieme di aste
  '   21)  AltelinSollecitazioniAsta   Calcola le sollecitazioni di un'asta
  '   22)  AltelinIngombroGusci   Calcola lo spessore e il cerchio circoscritto di un insieme di gusci
  '   19)  AltelinPressioneGusci  Individua le pressioni su di un guscio
  '
  ' ------------------------------------------------------------------------------------------------------------------------------------
  ' private
  ' ------------------------------------------------------------------------------------------------------------------------------------
  '    A)  RisultantePressioniGuscio  Calcola risultante e centro delle pressioni all'interno di un triangolo
  '   A1)  RisultantePressioniGuscio  Calcola risultante e centro delle pressioni all'interno di un quadrilatero
  ' ------------------------------------------------------------------------------------------------------------------------------------

  ' ----------------------------------------------------------------------------------------------------------------------
  ' Descrizione del nodo corrente
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinDescrizioneNodo(ByVal nnod As Integer) As String

    If nnod < 0 Then
      Return "NODO_NON_IDENTIFICATO"
    End If

    Return $"NODO_N{nnod}"

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' Descrizione della travata corrente
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinDescrizioneTravata(ByVal idtr As Integer, ByVal lst As LegStr) As String

    If idtr < 0 Then
      Return "TRAVE_NON_IDENTIFICATA"
    End If

    Dim ptra As Integer = EstPLeggi3D.AltelinCercaTravataDaId(idtr, lst)
    If ptra < 0 Then
      Return "TRAVE_NON_IDENTIFICATA"
    End If

    ' An id not in the beam list gets the same label as a negative id.
    Return AltelinDescrizioneTravata(idtr, lst.m3d_trvdes(ptra))

  End Function

  Public Function AltelinDescrizioneTravata(ByVal idtr As Integer, ByVal detr As String) As String

    If idtr < 0 Then
      Return "TRAVE_NON_IDENTIFICATA"
    End If

    Dim stde As String = EstPrinera.StringaPerNomePrinera(detr)
    ' "{0,3}" pads to at least three characters with leading spaces, so 7 becomes "  7", and it
    ' never cuts longer ids.
    Dim stid As String = EstPrinera.StringaPerNomePrinera(String.Format("{0,3}", idtr), "0"c)

    Return $"TRAVE_{stde}_ID{stid}"

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' Descrizione del macroguscio corrente
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinDescrizioneMacroguscio(ByVal idmg As Integer) As String

    If idmg < 0 Then
      Return "MACROGUSCIO_NON_IDENTIFICATO"
    End If

    Return $"MACROGUSCIO_ID{idmg}"

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il nodo corrispondente a una descrizione
  ' nomnod: descrizione del nodo coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaNodoDaNome(ByVal nomnod As Integer, _
                                       ByVal lst As  LegStr) As Integer

    ' nomnod holds node names, and the result is the position in the node arrays, or -1. The first
    ' match wins.
    For i As Integer = 0 To lst.m3d_nronod - 1
      If lst.m3d_nomnod(i) = nomnod Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola le coordinate del nodo pnod
  ' pnod: nodo coinvolto nel calcolo
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCoordinateNodo(ByVal pnod As Integer, _
                                      ByVal lst As LegStr) As G3dPunto

    ' pnod is a position, not a name, and coordinates are reached through the point index in
    ' m3d_punnod. A negative or out-of-range pnod throws.
    Dim r As New G3dPunto(lst.m3d_x(lst.m3d_punnod(pnod)), _
                          lst.m3d_y(lst.m3d_punnod(pnod)), _
                          lst.m3d_z(lst.m3d_punnod(pnod)))

    Return r

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua l'asta corrispondente a una descrizione
  ' nomast: descrizione dell'asta coinvolta
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaAstaDaNome(ByVal nomast As Integer, _
                                       ByVal lst As  LegStr) As Integer

    For i As Integer = 0 To lst.m3d_nroast - 1
      If lst.m3d_nomast(i) = nomast Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua le posizioni dei nodi iniziale e finale dell'asta corrente
  ' past: asta coinvolta nel calcolo
  ' lst: libreria strutture
  ' pnod0,pnod1: nodi individuati (-1 se non trovati)
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Sub AltelinCercaNodiAsta(ByVal past As Integer, _
                                ByVal lst As LegStr, _
                                ByRef pnod0 As Integer, _
                                ByRef pnod1 As Integer)

    pnod0 = -1
    pnod1 = -1

    ' Ends are matched through the point index shared by nodes and bar ends, and the scan stops as
    ' soon as both are found.
    For i As Integer = 0 To lst.m3d_nronod - 1
      If lst.m3d_punnod(i) = lst.m3d_punco1(past) Then
        pnod0 = i
      End If
      If lst.m3d_punnod(i) = lst.m3d_punco2(past) Then
        pnod1 = i
      End If
      If pnod0 >= 0 AndAlso pnod1 >= 0 Then
        Return
      End If
    Next i

  End Sub

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola le coordinate degli estremi della linea d'asse dell'asta indicata
  ' past: asta coinvolta
  ' lst: libreria strutture
  ' pa1,pa2: punti iniziale e finale (da m3d_punco1 e m3d_punco2)
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Sub AltelinCoordinateAsta(ByVal past As Integer, _
                                   ByVal lst As LegStr, _
                                   ByRef pa1 As G3dPunto, _
                                   ByRef pa2 As G3dPunto)

    pa1 = New G3dPunto(lst.m3d_x(lst.m3d_punco1(past)), _
                       lst.m3d_y(lst.m3d_punco1(past)), _
                       lst.m3d_z(lst.m3d_punco1(past)))
    pa2 = New G3dPunto(lst.m3d_x(lst.m3d_punco2(past)), _
                       lst.m3d_y(lst.m3d_punco2(past)), _
                       lst.m3d_z(lst.m3d_punco2(past)))

  End Sub

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola la lunghezza della linea d'asse dell'asta indicata
  ' past: asta coinvolta
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinLunghezzaAsta(ByVal past As Integer, _
                                     ByVal lst As LegStr) As Double

    Dim pa1 As New G3dPunto
    Dim pa2 As New G3dPunto

    AltelinCoordinateAsta(past, lst, pa1, pa2)

    Return G3d.DistanzaPuntoPunto(pa1, pa2)

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il guscio corrispondente a una descrizione
  ' nomgus: descrizione del guscio coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaGuscioDaNome(ByVal nomgus As Integer, _
                                         ByVal lst As  LegStr) As Integer

    For i As Integer = 0 To lst.m3d_nrogus - 1
      If lst.m3d_nomgus(i) = nomgus Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua i nodi del guscio corrente.
  ' Ritorna il numero di nodi trovati (0 se non sono stati trovati almeno i primi tre nodi).
  ' pgus: guscio coinvolto nel calcolo
  ' lst: libreria strutture
  ' pnod0-...: nodi individuati
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaNodiGuscio(ByVal pgus As Integer, _
                                       ByVal lst As LegStr, _
                                       ByRef pnod0 As Integer, _
                                       ByRef pnod1 As Integer, _
                                       ByRef pnod2 As Integer, _
                                       ByRef pnod3 As Integer) _
                                       As Integer

    pnod0 = -1
    pnod1 = -1
    pnod2 = -1
    pnod3 = -1

    For i As Integer = 0 To lst.m3d_nronod - 1
      If lst.m3d_punnod(i) = lst.m3d_pcogus(0, pgus) Then
        pnod0 = i
      End If
      If lst.m3d_punnod(i) = lst.m3d_pcogus(1, pgus) Then
        pnod1 = i
      End If
      If lst.m3d_punnod(i) = lst.m3d_pcogus(2, pgus) Then
        pnod2 = i
      End If
      If lst.m3d_punnod(i) = lst.m3d_pcogus(3, pgus) Then
        pnod3 = i
      End If
      ' The early return needs all four corners. A triangular shell, whose fourth point matches no
      ' node, scans the whole list and returns 3.
      If pnod0 >= 0 AndAlso pnod1 >= 0 AndAlso pnod2 >= 0 AndAlso pnod3 >= 0 Then
        Return 4
      End If
    Next i

    ' Three resolved corners are the minimum. A missing corner among the first three gives 0 even
    ' if the fourth was found.
    If pnod0 < 0 OrElse pnod1 < 0 OrElse pnod2 < 0 Then
      Return 0
    End If

    If pnod3 < 0 Then
      Return 3
    End If

    Return 4

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la travata con id (mdltrv.mid.trv_id) uguale a "idtrv"
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaTravataDaId(ByVal idtrv As Integer, _
                                        ByVal lst As LegStr) As Integer

    For i As Integer = 0 To lst.m3d_trvnro - 1
      If lst.m3d_trvid(i) = idtrv Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la travata con descrizione (mdltrv.trvdes) uguale a "detrv"
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaTravataDaDescrizione(ByVal detrv As String, _
                                                 ByVal lst As LegStr) As Integer

    Dim i As Integer

    For i = 0 To lst.m3d_trvnro - 1
      If String.Compare(lst.m3d_trvdes(i), detrv, True) = 0 Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua le aste di una travata
  ' ptrv: travata coinvolta nell'analisi
  ' lst: libreria strutture
  ' puprast,puulast: posizioni primaria e ultima nella lista delle aste della travata
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Sub AltelinCercaAsteTravata(ByVal ptrv As Integer, _
                                   ByVal lst As LegStr, _
                                   ByRef puprast As Integer, _
                                   ByRef puulast As Integer)

    ' The range in m3d_conast is inclusive. trvppa = 5 and trvnra = 3 give 5..7, while trvnra = 0
    ' gives an end one below the start, which the list builders turn into an empty array.
    puprast = lst.m3d_trvppa(ptrv)
    puulast = lst.m3d_trvppa(ptrv) + lst.m3d_trvnra(ptrv) - 1

  End Sub

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il macroguscio con id (mdlseg.mid.mgu_id) uguale a "idmgu"
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaMacroguscioDaId(ByVal idmgu As Integer, _
                                            ByVal lst As LegStr) As Integer

    For i As Integer = 0 To lst.m3d_mgunro - 1
      If lst.m3d_mguid(i) = idmgu Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il macroguscio con descrizione (MDLSEG.MCL.mgu_des) uguale a "demgu"
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaMacroguscioDaDescrizione(ByVal demgu As String, _
                                                     ByVal lst As LegStr) As Integer

    For i As Integer = 0 To lst.m3d_mgunro - 1
      If String.Compare(lst.m3d_mgudes(i), demgu, True) = 0 Then
        Return i
      End If
    Next i

    Return -1

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua i gusci di un macroguscio
  ' pmgu: macroguscio coinvolto nell'analisi
  ' lst: libreria strutture
  ' puprgus,puulgus: posizioni primaria e ultima nella lista dei gusci del macroguscio
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Sub AltelinCercaGusciMacroguscio(ByVal pmgu As Integer, _
                                        ByVal lst As LegStr, _
                                        ByRef puprgus As Integer, _
                                        ByRef puulgus As Integer)

    ' The range in m3d_gumnom is inclusive, with the same rule as for beams: a count of 0 gives an
    ' empty list.
    puprgus = lst.m3d_mguppg(pmgu)
    puulgus = lst.m3d_mguppg(pmgu) + lst.m3d_mgunrg(pmgu) - 1

  End Sub

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola le massime dimensioni trasversali della sezione
  ' psez: sezione coinvolto nel calcolo
  ' lsz:  libreria sezioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinIngombroSezione(ByVal psez As Integer, _
                                       ByVal lsz As LegSez, _
                                       ByRef bas As Double, _
                                       ByRef alt As Double) As Boolean

    bas = 0.0
    alt = 0.0

    ' Column 0 is taken as height and column 1 as width. For O and H only the width is set and alt
    ' stays 0, and unknown codes return False with both outputs at 0.
    Select Case lsz.tipo_sez(psez)
      Case "R"  ' rettangolare
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "B"  ' c.a.
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "O"  ' circolare
        bas = lsz.dimens_sez(psez, 1)
        alt = 0.0
      Case "L"  ' c.a.p.
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "T"  ' doppio T
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "C"  ' doppio C
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "I"  ' singolo T
        alt = lsz.dimens_sez(psez, 0)
        bas = lsz.dimens_sez(psez, 1)
      Case "H"  ' muratura, definizione diretta del carico limite
        bas = lsz.dimens_sez(psez, 1)
        alt = 0.0
      Case Else ' codice sconosciuto
        Return False
    End Select

    Return True

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il modulo di winkler intrinseco della sezione
  ' psez: sezione coinvolto nel calcolo
  ' lsz:  libreria sezioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinWinklerSezione(ByVal psez As Integer, _
                                      ByVal lsz As LegSez, _
                                      ByRef kw As Double) As Boolean

    kw = 0

    Select Case lsz.tipo_sez(psez)
      Case "R"  ' rettangolare
        kw = lsz.dimens_sez(psez, 4)
      Case "O"  ' circolare
        kw = lsz.dimens_sez(psez, 4)
      Case "L"  ' c.a.p.
        kw = lsz.dimens_sez(psez, 4)
      Case "T"  ' doppio T
        kw = lsz.dimens_sez(psez, 4)
      Case "H"  ' muratura, definizione diretta del carico limite
        kw = lsz.dimens_sez(psez, 4)
      Case Else ' codice sconosciuto
        Return False
    End Select

    Return True

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua il modulo di winkler del guscio
  ' pspe: spessore coinvolto nel calcolo
  ' lsp:  libreria spessori
  ' ----------------------------------------------------------------------------------------------------------------------

  Public Function AltelinWinklerSpessore(ByVal pspe As Integer, _
                                       ByVal lsp As legSpe) As Double

    Return lsp.winkler(pspe)

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua le reazioni vincolari del nodo "nnod"
  ' nnod: nodo coinvolto nel calcolo
  ' lre: libreria reazioni vincolari
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaReazioniVincolari(ByVal nnod As Integer, _
                                              ByVal lre As  LegRea) As SdcSestettoSol()

    Dim rr As SdcSestettoSol()
    Dim ir As SdcSestettoSol
    Dim il As Integer
    Dim ic As Integer

    ' Records are stored node by node, with nroses consecutive entries per node and the node name
    ' in the first entry of each block. With nroses = 3, blocks start at 0, 3 and 6, and entry il
    ' + ic is sestetto ic of that node.
    For il = 0 To lre.nronod * lre.nroses - 1 Step lre.nroses
      If lre.nomnod(il) = nnod Then
        rr = New SdcSestettoSol(lre.nroses - 1) {}
        For ic = 0 To lre.nroses - 1
          ir = New SdcSestettoSol
          ir.NorX = lre.forx(il + ic)
          ir.NorY = lre.fory(il + ic)
          ir.NorZ = lre.forz(il + ic)
          ir.MomX = lre.momx(il + ic)
          ir.MomY = lre.momy(il + ic)
          ir.MomZ = lre.momz(il + ic)
          rr(ic) = ir
        Next ic
        Return rr
      End If
    Next il

    ' A node without reactions gives an empty array, not Nothing. AltelinReazioneNodi relies on the
    ' length to skip it.
    Return New SdcSestettoSol() {}

  End Function

  Public Function AltelinCercaReazioniVincolari(ByVal nnod As Integer, _
                                              ByVal ises As Integer, _
                                              ByVal lre As  LegRea) As SdcSestettoSol

    Dim rr As SdcSestettoSol
    Dim il As Integer

    ' An out-of-range ises returns Nothing before any search, so callers see it the same way as a
    ' missing node.
    If ises < 0 OrElse ises > lre.nroses - 1 Then
      Return Nothing
    End If

    For il = 0 To lre.nronod * lre.nroses - 1 Step lre.nroses
      If lre.nomnod(il) = nnod Then
        rr = New SdcSestettoSol
        rr.NorX = lre.forx(il + ises)
        rr.NorY = lre.fory(il + ises)
        rr.NorZ = lre.forz(il + ises)
        rr.MomX = lre.momx(il + ises)
        rr.MomY = lre.momy(il + ises)
        rr.MomZ = lre.momz(il + ises)
        Return rr
      End If
    Next il

    Return Nothing

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua gli spostamenti del nodo "nnod" nel caso/gruppo indicato da "ises"
  ' nnod: nodo coinvolto nel calcolo
  ' lsp:  libreria spostamenti
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCercaSpostamentiNodali(ByVal nnod As Integer, _
                                              ByVal lsp As LegSpo, ByVal ises As Integer) As SdcSestettoSpo

    ' This uses the same layout as the reactions. ises must lie in 0..lsp.nroses-1 because it is
    ' added to the block start as it stands.
    For il As Integer = 0 To lsp.nronod * lsp.nroses - 1 Step lsp.nroses
      If lsp.nomnod(il) = nnod Then
        Dim rr As New SdcSestettoSpo
        rr.SpoX = lsp.spox(il + ises)
        rr.SpoY = lsp.spoy(il + ises)
        rr.SpoZ = lsp.spoz(il + ises)
        rr.RotX = lsp.rotx(il + ises)
        rr.RotY = lsp.roty(il + ises)
        rr.RotZ = lsp.rotz(il + ises)
        Return rr
      End If
    Next il

    ' Nothing means the node is absent from the displacement file.
    Return Nothing

  End Function

  Public Function AltelinCercaSpostamentiNodali(ByVal nnod As Integer, _
                                              ByVal lsp As LegSpo) As SdcSestettoSpo()

    Dim rr As SdcSestettoSpo()
    Dim ir As SdcSestettoSpo
    Dim il As Integer
    Dim ic As Integer

    For il = 0 To lsp.nronod * lsp.nroses - 1 Step lsp.nroses
      If lsp.nomnod(il) = nnod Then
        rr = New SdcSestettoSpo(lsp.nroses - 1) {}
        For ic = 0 To lsp.nroses - 1
          ir = New SdcSestettoSpo
          ir.SpoX = lsp.spox(il + ic)
          ir.SpoY = lsp.spoy(il + ic)
          ir.SpoZ = lsp.spoz(il + ic)
          ir.RotX = lsp.rotx(il + ic)
          ir.RotY = lsp.roty(il + ic)
          ir.RotZ = lsp.rotz(il + ic)
          rr(ic) = ir
        Next ic
        Return rr
      End If
    Next il

    ' An absent node gives an empty array, not Nothing.
    Return New SdcSestettoSpo() {}

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua una lista di casi individuati tutti dello stesso tipo
  ' tcas: tipo dei casi da individuare
  ' lcs: libreria casi di carico
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaCasiDaTipo(ByVal tcas As String, _
                                       ByVal lcs As LegCas) As Integer()

    Dim elenco As New List(Of Integer)

    For ic As Integer = 0 To lcs.nrocas_cas - 1
      If Not EstPLeggi3D.AltelinCasoTipo(ic, tcas, lcs) Then
        Continue For
      End If
      elenco.Add(ic)
    Next ic

    Return elenco.ToArray()

  End Function

  Public Function AltelinListaCasiDaTipo(ByVal tcas As IList(Of String), _
                                       ByVal lcs As LegCas) As Integer()

    Dim elenco As New List(Of Integer)
    Dim ts As String
    Dim ic As Integer
    For ccs As Integer = 0 To lcs.nrocas_cas - 1
      ts = String.Empty
      ' A case without a TIPOVER entry is never listed, whatever tcas holds. The type comparison
      ' ignores case.
      If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(lcs.infagg_cas(ccs), "TIPOVER", ts, "=") Then
        Continue For
      End If

      Dim wrk As Boolean = False
      For ic = 0 To tcas.Count - 1
        If String.Compare(tcas(ic), ts, True) = 0 Then
          wrk = True
          Exit For
        End If
      Next ic
      If Not wrk Then
        Continue For
      End If

      elenco.Add(ccs)
    Next ccs

    Return elenco.ToArray()

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista delle aste collegate al nodo "nnod"
  ' nnod: nodo coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaAsteDaNodo(ByVal nnod As Integer, _
                                       ByVal lst As  LegStr) As Integer()

    Dim elenco As New List(Of Integer)
    Dim pn0 As Integer
    Dim pn1 As Integer

    For ia As Integer = 0 To lst.m3d_nroast - 1
      AltelinCercaNodiAsta(ia, lst, pn0, pn1)
      ' Only resolved ends are compared, and the comparison is on node names because nnod is a
      ' name here.
      If (pn0 >= 0 AndAlso lst.m3d_nomnod(pn0) = nnod) OrElse _
         (pn1 >= 0 AndAlso lst.m3d_nomnod(pn1) = nnod) Then
        elenco.Add(ia)
      End If
    Next ia

    Return elenco.ToArray()

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista dei gusci collegati al nodo "nnod"
  ' nnod: nodo coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaGusciDaNodo(ByVal nnod As Integer, _
                                        ByVal lst As  LegStr) As Integer()

    Dim elenco As New List(Of Integer)
    Dim pn0 As Integer
    Dim pn1 As Integer
    Dim pn2 As Integer
    Dim pn3 As Integer

    For ii As Integer = 0 To lst.m3d_nrogus - 1
      AltelinCercaNodiGuscio(ii, lst, pn0, pn1, pn2, pn3)
      If (pn0 >= 0 AndAlso lst.m3d_nomnod(pn0) = nnod) OrElse _
         (pn1 >= 0 AndAlso lst.m3d_nomnod(pn1) = nnod) OrElse _
         (pn2 >= 0 AndAlso lst.m3d_nomnod(pn2) = nnod) OrElse _
         (pn3 >= 0 AndAlso lst.m3d_nomnod(pn3) = nnod) Then
        elenco.Add(ii)
      End If
    Next ii

    Return elenco.ToArray()

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista delle aste collegate a una travata
  ' ptrv: travata coinvolta
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaAsteDaTravata(ByVal ptrv As Integer, _
                                          ByVal lst As  LegStr) As Integer()

    Dim ir As Integer()

    Dim prprast As Integer = -1    ' posizione primaria aste in prastr
    Dim pruast As Integer = -1     ' posizione ultima aste in prastr

    AltelinCercaAsteTravata(ptrv, lst, prprast, pruast)

    If prprast < 0 OrElse pruast < 0 Then
      Return New Integer(-1) {}
    End If

    ' pruast - prprast is the upper bound, so the array has pruast - prprast + 1 entries. A bound
    ' of -1 gives an empty array.
    ir = New Integer(pruast - prprast) {}
    For ia As Integer = 0 To ir.Length - 1
      Dim na As Integer = lst.m3d_conast(prprast + ia) ' nome asta
      Dim pa As Integer = EstPLeggi3D.AltelinCercaAstaDaNome(na, lst)
      ' Names not found are stored as -1. AltelinLunghezzaTotaleTravata and
      ' AltelinPressioneMassimaTravata report these as missing bars.
      ir(ia) = pa
    Next

    Return ir

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista dei nodi collegati a una travata
  ' ptrv: travata coinvolta
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaNodiDaTravata(ByVal ptrv As Integer, _
                                          ByVal lst As  LegStr) As Integer()

    Dim lit As List(Of Integer)

    Dim prprast As Integer = -1    ' posizione primaria aste in prastr
    Dim pruast As Integer = -1     ' posizione ultima aste in prastr

    AltelinCercaAsteTravata(ptrv, lst, prprast, pruast)

    If prprast < 0 OrElse pruast < 0 Then
      Return New Integer(-1) {}
    End If

    lit = New List(Of Integer)(2 * (pruast - prprast + 1))
    For ia As Integer = prprast To pruast
      Dim na As Integer = lst.m3d_conast(ia) ' nome asta
      Dim pa As Integer = EstPLeggi3D.AltelinCercaAstaDaNome(na, lst)
      If pa < 0 Then Continue For
      Dim pn0 As Integer = -1
      Dim pn1 As Integer = -1
      AltelinCercaNodiAsta(pa, lst, pn0, pn1)
      If pn0 >= 0 Then
        ' Only a repeat of the last added node is dropped, which removes the shared end of bars
        ' listed in chain order: bars 1→2 and 2→3 give 1, 2, 3. A node met again later, as in a
        ' closed loop, is added again.
        If lit.Count <= 0 OrElse lit(lit.Count - 1) <> pn0 Then
          lit.Add(pn0)
        End If
      End If
      If pn1 >= 0 Then
        If lit.Count <= 0 OrElse lit(lit.Count - 1) <> pn1 Then
          lit.Add(pn1)
        End If
      End If
    Next

    Return lit.ToArray()

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista dei nodi collegati a un macroguscio
  ' pmgu: macroguscio coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaNodiDaMacroguscio(ByVal pmgu As Integer, _
                                              ByVal lst As  LegStr) As Integer()

    Dim lit As List(Of Integer)

    Dim prprgus As Integer = -1    ' posizione primaria gusci
    Dim pruggus As Integer = -1    ' posizione ultima gusci

    AltelinCercaGusciMacroguscio(pmgu, lst, prprgus, pruggus)

    If prprgus < 0 OrElse pruggus < 0 Then
      Return New Integer(-1) {}
    End If

    lit = New List(Of Integer)(4 * (pruggus - prprgus + 1))
    For ig As Integer = prprgus To pruggus
      Dim ng As Integer = lst.m3d_gumnom(ig) ' nome guscio
      Dim pg As Integer = EstPLeggi3D.AltelinCercaGuscioDaNome(ng, lst)
      If pg < 0 Then Continue For
      Dim pn0 As Integer = -1
      Dim pn1 As Integer = -1
      Dim pn2 As Integer = -1
      Dim pn3 As Integer = -1
      Dim res As Integer = AltelinCercaNodiGuscio(pg, lst, pn0, pn1, pn2, pn3)
      ' Shells with no resolved corners are skipped without any message.
      If res = 3 Or res = 4 Then
        lit.Add(pn0)
        lit.Add(pn1)
        lit.Add(pn2)
        If res = 4 Then lit.Add(pn3)
      End If
    Next

    ' Sorting first lets the removal of consecutive duplicates drop every shared corner. The
    ' result is ordered by node position, not by geometry.
    lit.Sort()
    Sda.VetEliminaUgualiConsecutivi(lit)

    Return lit.ToArray()

  End Function

  ' -------------------------------------------------------------------------------------------------------
  ' individua la lista dei nodi collegati a un insieme di gusci
  ' indgus: elenco indici dei gusci dell'insieme
  ' lst: libreria strutture
  ' -------------------------------------------------------------------------------------------------------
  Public Function AltelinListaNodiDaGusci(ByVal indgus As IList(Of Integer), _
                                        ByVal lst As LegStr) As Integer()

    Dim lit As New List(Of Integer)(4 * indgus.Count)
    Dim pg As Integer
    Dim pn0 As Integer
    Dim pn1 As Integer
    Dim pn2 As Integer
    Dim pn3 As Integer

    For ii As Integer = 0 To indgus.Count - 1

      pn0 = -1 : pn1 = -1 : pn2 = -1 : pn3 = -1
      pg = AltelinCercaNodiGuscio(indgus(ii), lst, pn0, pn1, pn2, pn3)
      If pg = 3 Or pg = 4 Then
        lit.Add(pn0)
        lit.Add(pn1)
        lit.Add(pn2)
        If pg = 4 Then
          lit.Add(pn3)
        End If
      End If

    Next ii

    lit.Sort()
    ' After sorting, every corner shared by several shells appears once.
    Sda.VetEliminaUgualiConsecutivi(lit)

    Return lit.ToArray()

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lista dei gusci di un macroguscio
  ' pmgu: macroguscio coinvolto
  ' lst: libreria strutture
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinListaGusciDaMacroguscio(ByVal pmgu As Integer, _
                                               ByVal lst As  LegStr) As Integer()

    Dim ir As Integer()

    Dim prprgus As Integer = -1    ' posizione primaria gusci
    Dim pruggus As Integer = -1    ' posizione ultima gusci

    AltelinCercaGusciMacroguscio(pmgu, lst, prprgus, pruggus)

    If prprgus < 0 OrElse pruggus < 0 Then
      Return New Integer(-1) {}
    End If

    ir = New Integer(pruggus - prprgus) {}
    For ig As Integer = 0 To ir.Length - 1
      Dim ng As Integer = lst.m3d_gumnom(prprgus + ig) ' nome guscio
      Dim pg As Integer = EstPLeggi3D.AltelinCercaGuscioDaNome(ng, lst)
      ' Unresolved shell names stay -1. AltelinIngombroGusci and AltelinPressioneGusci report them as
      ' missing shells.
      ir(ig) = pg
    Next

    Return ir

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la lunghezza totale della travata indicata attraverso le aste dela lista indtrv
  ' Ritorna 0.0 se impossibile individuare la lunghezza
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinLunghezzaTotaleTravata(ByVal indtrv As IList(Of Integer), _
                                              ByVal lst As LegStr, _
                                              ByVal eer As IErrAscoltatore) As Double

    Dim sda As Double = 0.0
    Dim ind As Integer

    For ia As Integer = 0 To indtrv.Count - 1
      ind = indtrv(ia)
      ' The first unresolved bar aborts with 0.0, and an empty list also gives 0.0, so 0.0 alone
      ' does not tell the two apart.
      If ind < 0 Then
        eer.Errore(String.Format("L'asta n° {0} della travata non esiste.", ia + 1), Err.LivelloErrore.Normale)
        Return 0.0
      End If
      sda += EstPLeggi3D.AltelinLunghezzaAsta(ind, lst)
    Next ia

    Return sda

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua se il caso è di un particolare tipo
  ' icas: indice del caso
  ' tcas: tipo del caso
  ' lcs: libreria casi di carico
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinCasoTipo(ByVal icas As Integer, _
                                ByVal tcas As String, _
                                ByVal lcs As LegCas) As Boolean

    Dim ts As String = String.Empty
    ' A case is of type tcas only if its extra text has a TIPOVER entry equal to tcas, ignoring
    ' case. A missing entry gives False.
    If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(lcs.infagg_cas(icas), "TIPOVER", ts, "=") Then
      Return False
    End If
    If String.Compare(tcas, ts, True) <> 0 Then
      Return False
    End If
    Return True

  End Function

  Public Function AltelinCasoSismico(ByVal icas As Integer, _
                                   ByVal lcs As LegCas) As Boolean

    ' A case with a seismic marker but neither sum type is not seismic.
    If Not EstPLeggi3D.AltelinCasoSismicoDin(icas, lcs) AndAlso Not EstPLeggi3D.AltelinCasoSismicoSta(icas, lcs) Then
      Return False
    End If

    Return True

  End Function

  Public Function AltelinCasoSismicoDin(ByVal icas As Integer, _
                                      ByVal lcs As LegCas) As Boolean

    ' Lowercasing makes the marker search ignore case, but each marker must appear exactly as
    ' written, with no spaces around "=". A seismic marker alone is not enough, because the sum
    ' type decides between dynamic and static.
    Dim ts As String = lcs.infagg_cas(icas).Trim().ToLower()
    If Not ts.Contains("(sismaxp)") AndAlso Not ts.Contains("(sismayp)") Then
      Return False
    End If
    If ts.Contains("tiposomma=quadratica") Then
      Return True
    End If
    Return False

  End Function

  Public Function AltelinCasoSismicoSta(ByVal icas As Integer, _
                                      ByVal lcs As LegCas) As Boolean

    Dim ts As String = lcs.infagg_cas(icas).Trim().ToLower()
    If Not ts.Contains("(sismaxp)") AndAlso Not ts.Contains("(sismayp)") Then
      Return False
    End If
    If ts.Contains("tiposomma=doppia") Then
      Return True
    End If
    Return False

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola la reazione totale dei nodi indicati in "indnod"
  ' indnod: elenco degli indici dei nodi che contribuiscono a formare la struttura
  ' lst: libreria strutture
  ' lvi: libreria vincoli
  ' lre: libreria reazioni vincolari
  ' psol: punto in cui ricercare la risultante
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinReazioneNodi(ByVal indnod As IList(Of Integer), _
                                    ByVal lst As LegStr, ByVal lvi As LegVin, _
                                    ByVal lre As  LegRea, ByVal psol As G3dPunto) As SdcSestettoSol()

    ' There is one total per sestetto in lre. With an empty indnod or no counted node, these are
    ' returned as freshly created.
    Dim ris(lre.nroses - 1) As SdcSestettoSol
    For ic As Integer = 0 To ris.Length - 1
      ris(ic) = New SdcSestettoSol
    Next ic

    For ii As Integer = 0 To indnod.Count - 1

      ' Nodes whose constraint type is "L" add nothing to the total.
      If lvi.tipvin(lst.m3d_vinnod(indnod(ii))) = "L"c Then
        Continue For
      End If

      ' individua la posizione in lre del nodo corrente
      Dim pnm As Integer = lst.m3d_nomnod(indnod(ii))

      ' distanza tra il nodo e il punto in cui ricercare la risultante
      Dim dis As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(indnod(ii), lst)

      ' ricerca le sollecitazioni del nodo e le trasferisce sul punto (con PSOL) prima di sommarle alle precedenti
      Dim snm As SdcSestettoSol() = EstPLeggi3D.AltelinCercaReazioniVincolari(pnm, lre)

      ' A length mismatch, including the empty array of a node without reactions, skips the node
      ' rather than adding part of the sestetti.
      If snm.Length = ris.Length Then
        For ic As Integer = 0 To ris.Length - 1
          ' snm is built fresh by the lookup, so moving it to psol leaves the data in lre as it
          ' was.
          snm(ic).Trasporta(dis, psol)
          ris(ic).Somma(snm(ic))
        Next
      End If

    Next ii

    Return ris

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola la reazione totale dei nodi indicati in "indnod" per il caso/gruppo indicato da "ises"
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinReazioneNodi(ByVal indnod As IList(Of Integer), _
                                    ByVal lst As LegStr, ByVal lvi As LegVin, _
                                    ByVal ises As Integer, ByVal lre As LegRea, _
                                    ByVal psol As G3dPunto) As SdcSestettoSol

    Dim ris As New SdcSestettoSol()

    For ii As Integer = 0 To indnod.Count - 1

      If lvi.tipvin(lst.m3d_vinnod(indnod(ii))) = "L"c Then
        Continue For
      End If

      ' individua la posizione in lre del nodo corrente
      Dim pnm As Integer = lst.m3d_nomnod(indnod(ii))

      ' distanza tra il nodo e il punto in cui ricercare la risultante
      Dim dis As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(indnod(ii), lst)

      ' ricerca le sollecitazioni del nodo e le trasferisce sul punto (con PSOL) prima di sommarle alle precedenti
      Dim snm As SdcSestettoSol = EstPLeggi3D.AltelinCercaReazioniVincolari(pnm, ises, lre)

      ' A missing node or an out-of-range ises skips the node. An out-of-range ises therefore
      ' gives an untouched total, not an error.
      If snm Is Nothing Then
        Continue For
      End If
      snm.Trasporta(dis, psol)
      ris.Somma(snm)

    Next ii

    Return ris

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' inserisce in sol_ic,sol_is,sol_in,sol_pm, rispettivamente: il caso, il bordo della travava in corrispondenza del quale
  ' si esercita la pressione massima, e la presssione massima per ogni caso in lca
  ' indtrv: elenco degli indici delle aste della travata
  ' lca: elenco dei casi da analizzare
  ' lst: libreria strutture
  ' lsz: libreria sezioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinPressioneMassimaTravata(ByVal indtrv As IList(Of Integer), _
                                               ByVal lca As IList(Of Integer), _
                                               ByVal lst As LegStr, _
                                               ByVal lsz As LegSez, _
                                               ByVal lcs As LegCas, _
                                               ByVal dp As EstDatiProgramma, _
                                               ByVal sol_ic As IList(Of Integer), _
                                               ByVal sol_is As IList(Of Integer), _
                                               ByVal sol_in As IList(Of Integer), _
                                               ByVal sol_pm As IList(Of Double), _
                                               ByVal eer As IErrAscoltatore) _
                                               As Boolean

    Dim ierr As Integer = 0
    Dim lsp As New LegSpo

    Dim sol_ic0 As Integer
    Dim sol_in0 As Integer
    Dim sol_pm0 As Double

    Dim ia As Integer
    Dim na As Integer
    Dim pa0 As Integer
    Dim pa1 As Integer
    Dim ic As Integer
    Dim iv As Integer
    Dim kw As Double
    Dim pr As Double
    Dim sso As SdcSestettoSpo()

    ' lsp is read again for every case, so each pass replaces the displacements of the previous
    ' case.
    For ics As Integer = 0 To lca.Count - 1

      ' legge gli spostamenti del caso corrente
      lsp.f(dp.DirLavoro, 1, lcs.nomcas_cas(lca(ics)), ierr)
      ' Here ierr = 0 is taken as a failed read. Any nonzero value lets the scan go on.
      If ierr = 0 Then
        eer.Errore(String.Format("Impossibile leggere il file spostamenti di PrineraWin (caso {0}).", lcs.nomcas_cas(lca(ics))), Err.LivelloErrore.Normale)
        ' Returning False leaves in the output lists the entries already added for earlier cases.
        ' Those lists are then not complete for lca.
        Return False
      End If

      ' inizializza le sollecitazioni massime
      sol_ic0 = -1
      sol_in0 = -1
      sol_pm0 = 0.0

      For ia = 0 To indtrv.Count - 1

        na = indtrv(ia)

        ' individua nome asta
        If na < 0 Then
          eer.Errore(String.Format("L'asta n° {0} della travata non esiste.", ia + 1), Err.LivelloErrore.Normale)
          Return False
        End If

        ' individua posizioni nodi
        EstPLeggi3D.AltelinCercaNodiAsta(na, lst, pa0, pa1)
        If pa0 < 0 OrElse pa1 < 0 Then
          eer.Errore(String.Format("L'asta ID{0} della travata non è collegata a nodi.", lst.m3d_nomast(na)), Err.LivelloErrore.Normale)
          Return False
        End If

        ' individua costante di Winkler
        kw = 0.0
        ' Only section codes R, O, L, T and H give a Winkler constant. Any other code, or kw <= 0,
        ' stops the whole scan at this bar.
        If Not EstPLeggi3D.AltelinWinklerSezione(lst.m3d_punsez(na), lsz, kw) OrElse kw <= 0.0 Then
          eer.Errore(String.Format("L'asta ID{0} della travata non è su suolo elastico.", lst.m3d_nomast(na)), Err.LivelloErrore.Normale)
          Return False
        End If

        ' individua spostamenti di pa0
        sso = Nothing
        sso = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pa0), lsp)
        If sso Is Nothing OrElse sso.Length <= 0 Then
          eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", lca(ics) + 1, lst.m3d_nomnod(pa0)), Err.LivelloErrore.Normale)
          Return False
        End If
        For ic = 0 To sso.Length - 1
          ' Soil pressure is the Winkler constant times the downward displacement, and an upward
          ' displacement gives zero, so soil takes no tension here. With kw = 2 and SpoZ = -0.5
          ' the pressure is 1. With SpoZ = +0.3 it is 0.
          pr = Math.Max(kw * (-sso(ic).SpoZ), 0)
          If pr > sol_pm0 Then
            sol_pm0 = pr
            ' sol_ic0 keeps the index of the sestetto inside the displacement file, not a case
            ' index. sol_in0 keeps the node position, not its name. The caller receives both as
            ' they are in sol_is and sol_in.
            sol_ic0 = ic
            sol_in0 = pa0
          End If
        Next ic

        ' individua spostamenti di pa1
        sso = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pa1), lsp)
        If sso Is Nothing OrElse sso.Length <= 0 Then
          eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", lca(ics) + 1, lst.m3d_nomnod(pa1)), Err.LivelloErrore.Normale)
          Return False
        End If
        For iv = 0 To sso.Length - 1
          pr = Math.Max(kw * (-sso(iv).SpoZ), 0)
          ' A node shared by two consecutive bars is scanned twice. The strict > keeps the first
          ' hit, so the repeat changes nothing.
          If pr > sol_pm0 Then
            sol_pm0 = pr
            sol_ic0 = iv
            sol_in0 = pa1
          End If
        Next iv

      Next ia

      ' memorizza le soluzioni
      If sol_ic0 >= 0 AndAlso sol_in0 >= 0 AndAlso sol_pm0 > 0.0 Then
        sol_ic.Add(lca(ics))
        sol_is.Add(sol_ic0)
        sol_in.Add(sol_in0)
        sol_pm.Add(sol_pm0)
      End If

    Next ics

    Return True

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' ritorna in "sol_ic","sol_is","sol_in","sol_pm" rispettivamente: il caso,il bordo della travata in corrispondenza del quale
  ' si esercita la pressione massima e la pressione massima
  ' indtrv: elenco degli indici delle aste della travata
  ' lca: elenco dei casi da analizzare
  ' lst: libreria strutture
  ' lsz: libreria sezioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinPressioneMassimaTravata(ByVal indtrv As IList(Of Integer), _
                                               ByVal lca As IList(Of Integer), _
                                               ByVal lst As LegStr, _
                                               ByVal lsz As LegSez, _
                                               ByVal lcs As LegCas, _
                                               ByVal dp As EstDatiProgramma, _
                                               ByRef sol_ic As Integer, _
                                               ByRef sol_is As Integer, _
                                               ByRef sol_in As Integer, _
                                               ByRef sol_pm As Double, _
                                               ByVal eer As IErrAscoltatore) _
                                               As Boolean

    sol_ic = -1
    sol_is = -1
    sol_in = -1
    sol_pm = 0.0
    Dim lic0 As New List(Of Integer)
    Dim lis0 As New List(Of Integer)
    Dim lin0 As New List(Of Integer)
    Dim lpm0 As New List(Of Double)

    If Not EstPLeggi3D.AltelinPressioneMassimaTravata(indtrv, lca, lst, lsz, lcs, dp, lic0, lis0, lin0, lpm0, eer) Then
      Return False
    End If

    For ims As Integer = 0 To lic0.Count - 1
      ' The first entry seeds the maximum, and after that the strict > keeps the earliest case on
      ' ties. If no case had pressure, the outputs stay -1, -1, -1 and 0.0 while True is still
      ' returned.
      If sol_ic < 0 OrElse lpm0(ims) > sol_pm Then
        sol_ic = lic0(ims)
        sol_is = lis0(ims)
        sol_in = lin0(ims)
        sol_pm = lpm0(ims)
      End If
    Next ims

    Return True

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' Legge le sollecitazioni in un'asta (ib) del caso indicato 
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinSollecitazioniAsta(ByVal indast As Integer, _
                                          ByVal icas As Integer, _
                                          ByVal ises As Integer, _
                                          ByVal lst As LegStr, _
                                          ByVal lcs As LegCas, _
                                          ByVal dp As EstDatiProgramma, _
                                          ByVal eer As IErrAscoltatore) _
                                          As SdcSestettoSol()

    Dim isol As Integer = 0
    Dim la As New LegAst

    ' The bar file of the case is read on every call, and isol = 0 marks a failed read.
    la.g(dp.DirLavoro, 1, lcs.nomcas_cas(icas), isol)
    If isol = 0 Then
      eer.Errore(String.Format("Impossibile leggere il file aste di PrineraWin (caso {0}).", lcs.nomcas_cas(icas)), Err.LivelloErrore.Normale)
      Return Nothing
    End If

    Dim sdc As SdcSestettoSol()
    Dim pst As Integer

    ' There is one sestetto per output point of the bar. Any point not found aborts with Nothing,
    ' never a partial array.
    sdc = New SdcSestettoSol(la.nropro - 1) {}
    For ipr As Integer = 0 To la.nropro - 1
      isol = 0
      ' indast is a position in the bar list of la, and la.nomast turns it into the name used for
      ' the search.
      pst = la.punPosSol_(la.nomast(indast), ises, ipr, isol)
      If isol = 0 Then
        eer.Errore(String.Format("Impossibile leggere le sollecitazioni di un'asta di PrineraWin (caso {0}, asta {1}).", lcs.nomcas_cas(icas), la.nomast(indast)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      sdc(ipr) = New SdcSestettoSol
      sdc(ipr).NorX = la.forx(pst)
      sdc(ipr).NorY = la.fory(pst)
      sdc(ipr).NorZ = la.forz(pst)
      sdc(ipr).MomX = la.momx(pst)
      sdc(ipr).MomY = la.momy(pst)
      sdc(ipr).MomZ = la.momz(pst)
    Next ipr

    Return sdc

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' ricerca spessore minimo-massimo e l'area circoscritta di un insieme di gusci individuando sul terreno limiti quanto 
  ' più compatibili con esso
  ' indgus: lista dei gusci da analizzare.
  ' ------------------------------------------------------------------------------------------------------------------------
  Public Function AltelinIngombroGusci(ByVal indgus As IList(Of Integer), _
                                     ByVal lst As LegStr, _
                                     ByVal lse As legSpe, _
                                     ByRef spe_min As Double, _
                                     ByRef spe_max As Double, _
                                     ByRef z_min As Double, _
                                     ByRef z_max As Double, _
                                     ByRef ramcc As G2dQuadrilatero, _
                                     ByVal eer As IErrAscoltatore) _
                                     As Boolean

    ' Outputs are reset first. A later failure can leave them holding values from the shells
    ' already read.
    spe_max = 0.0
    spe_min = 0.0
    z_max = 0.0
    z_min = 0.0
    ramcc = Nothing

    Dim ptakd As New List(Of G2dPunto)
    Dim poliv As G2dPoligono
    Dim pn0 As G3dPunto
    Dim pn1 As G3dPunto
    Dim pn2 As G3dPunto
    Dim pg As Integer
    Dim res As Integer
    Dim pn00 As Integer
    Dim pn01 As Integer
    Dim pn02 As Integer
    Dim pn03 As Integer
    Dim pn3 As G3dPunto

    For ii As Integer = 0 To indgus.Count - 1

      ' individua indice del guscio
      pg = indgus(ii)
      If pg < 0 Then
        eer.Errore(String.Format("Il guscio n° {0} dell'insieme non esiste.", ii + 1), Err.LivelloErrore.Normale)
        Return False
      End If
      ' individua posizioni nodi
      res = AltelinCercaNodiGuscio(pg, lst, pn00, pn01, pn02, pn03)
      ' A shell with fewer than three resolved corners stops the whole evaluation.
      If res <= 0 Then
        eer.Errore(String.Format("Il guscio ID {0} dell'insieme non è collegato a nodi.", lst.m3d_nomgus(pg)), Err.LivelloErrore.Normale)
        Return False
      End If
      pn0 = AltelinCoordinateNodo(pn00, lst)
      pn1 = AltelinCoordinateNodo(pn01, lst)
      pn2 = AltelinCoordinateNodo(pn02, lst)
      ' Only plan coordinates are collected, so the outline ignores the slope of the shells.
      ptakd.Add(New G2dPunto(pn0.x, pn0.y))
      ptakd.Add(New G2dPunto(pn1.x, pn1.y))
      ptakd.Add(New G2dPunto(pn2.x, pn2.y))
      ' The first shell seeds the extremes so they do not start from zero. z covers every corner,
      ' while thickness is one value per shell.
      If ii = 0 Then
        z_max = pn0.z
        z_min = pn0.z
        spe_max = lse.spepia(lst.m3d_punspe(pg))
        spe_min = lse.spepia(lst.m3d_punspe(pg))
      Else
        z_max = Math.Max(z_max, pn0.z)
        z_min = Math.Min(z_min, pn0.z)
        spe_max = Math.Max(spe_max, lse.spepia(lst.m3d_punspe(pg)))
        spe_min = Math.Min(spe_min, lse.spepia(lst.m3d_punspe(pg)))
      End If
      z_max = Math.Max(z_max, pn1.z)
      z_min = Math.Min(z_min, pn1.z)
      z_max = Math.Max(z_max, pn2.z)
      z_min = Math.Min(z_min, pn2.z)
      If res = 4 Then
        pn3 = AltelinCoordinateNodo(pn03, lst)
        ptakd.Add(New G2dPunto(pn3.x, pn3.y))
        z_max = Math.Max(z_max, pn3.z)
        z_min = Math.Min(z_min, pn3.z)
      End If
    Next ii

    ' The rectangle is built from all shell corners in plan. A Nothing rectangle is reported as
    ' failure.
    poliv = G2dPoligono.ConvessoCircoscritto(ptakd, False)
    ramcc = poliv.RettangoloAreaMin()
    If ramcc Is Nothing Then
      eer.Errore("Impossibile stabilire il contorno complessivo dei gusci.", Err.LivelloErrore.Normale)
      Return False
    End If

    Return True

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' individua la risultante delle pressioni su di un insieme di gusci
  ' indgus: elenco degli indici dei gusci
  ' pcas: caso coinvolto
  ' ises: caso/gruppo degli spostamenti coinvolto
  ' lst: libreria strutture
  ' lse: libreria spessori
  ' lsp: libreria spostamenti
  ' psol: punto su cui sono riportati i risultati
  ' ----------------------------------------------------------------------------------------------------------------------
  Public Function AltelinPressioneGusci(ByVal indgus As IList(Of Integer), _
                                      ByVal pcas As Integer, _
                                      ByVal ises As Integer, _
                                      ByVal lst As LegStr, _
                                      ByVal lse As legSpe, _
                                      ByVal lsp As LegSpo, _
                                      ByVal psol As G3dPunto, _
                                      ByVal eer As IErrAscoltatore) _
                                      As SdcSestettoSol

    Dim ierr As Integer

    Dim sp1 As SdcSestettoSpo

    ierr = 0
    Dim sso As New SdcSestettoSol()
    For ig As Integer = 0 To indgus.Count - 1

      ' individua indice del guscio
      Dim pg As Integer = indgus(ig)
      If pg < 0 Then
        eer.Errore(String.Format("Il guscio n° {0} del macroguscio non esiste.", ig + 1), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      ' individua posizioni nodi
      Dim pn00 As Integer
      Dim pn01 As Integer
      Dim pn02 As Integer
      Dim pn03 As Integer
      Dim res As Integer = AltelinCercaNodiGuscio(pg, lst, pn00, pn01, pn02, pn03)
      If res <= 0 Then
        eer.Errore(String.Format("Il guscio ID {0} del macroguscio non è collegato a nodi.", lst.m3d_nomgus(pg)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      ' individua costante di Winkler
      Dim kw As Double = EstPLeggi3D.AltelinWinklerSpessore(lst.m3d_punspe(pg), lse)
      ' A single shell without soil stiffness aborts the whole sum and returns Nothing, never a
      ' partial resultant.
      If kw <= 0.0 Then
        eer.Errore(String.Format("Il guscio ID {0} del macroguscio non è su suolo elastico.", lst.m3d_nomgus(pg)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      ' individua spostamenti
      sp1 = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pn00), lsp, ises)
      If sp1 Is Nothing Then
        eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", pcas + 1, lst.m3d_nomnod(pn00)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      ' Unlike the beam scan, the pressure is not clipped at zero here, so an upward displacement
      ' gives a negative pressure that lowers the resultant. kw = 3 and SpoZ = -0.01 give 0.03.
      Dim pr0 As Double = -kw * sp1.SpoZ
      sp1 = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pn01), lsp, ises)
      If sp1 Is Nothing Then
        eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", pcas + 1, lst.m3d_nomnod(pn01)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      Dim pr1 As Double = -kw * sp1.SpoZ
      sp1 = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pn02), lsp, ises)
      If sp1 Is Nothing Then
        eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", pcas + 1, lst.m3d_nomnod(pn02)), Err.LivelloErrore.Normale)
        Return Nothing
      End If
      Dim pr2 As Double = -kw * sp1.SpoZ
      ' individua coordinate rispetto a psol
      Dim p0 As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(pn00, lst)
      Dim p1 As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(pn01, lst)
      Dim p2 As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(pn02, lst)
      ' calcola risultante e momento
      Dim rcp As G2dPunto = G2dPunto.Zero
      Dim ris As Double = 0.0
      ' A three-node shell goes to the triangle overload, where pn03 is -1 and is never read.
      If res = 4 Then
        sp1 = EstPLeggi3D.AltelinCercaSpostamentiNodali(lst.m3d_nomnod(pn03), lsp, ises)
        If sp1 Is Nothing Then
          eer.Errore(String.Format("Impossibile leggere gli spostamenti nodali (caso {0} nodo {1}).", pcas + 1, lst.m3d_nomnod(pn03)), Err.LivelloErrore.Normale)
          Return Nothing
        End If
        Dim pr3 As Double = -kw * sp1.SpoZ
        Dim p3 As G3dPunto = EstPLeggi3D.AltelinCoordinateNodo(pn03, lst)
        RisultantePressioniGuscio(New G2dPunto(p0.x, p0.y), New G2dPunto(p1.x, p1.y), New G2dPunto(p2.x, p2.y), _
                                  New G2dPunto(p3.x, p3.y), _
                                  pr0, pr1, pr2, pr3, _
                                  ris, rcp)
      Else
        RisultantePressioniGuscio(New G2dPunto(p0.x, p0.y), New G2dPunto(p1.x, p1.y), New G2dPunto(p2.x, p2.y), _
                                  pr0, pr1, pr2, _
                                  ris, rcp)
      End If
      ' The vertical resultant ris acts at rcp and gives moments about psol in plan. With ris =
      ' 10, rcp = (3, 2) and psol = (1, 1), MomX grows by 10 and MomY falls by 20. psol.z is not
      ' used.
      sso.NorZ += ris
      sso.MomX += ris * (rcp.y - psol.y)
      sso.MomY -= ris * (rcp.x - psol.x)

    Next ig

    ' Totals are rounded to whole units after the sum, not shell by shell, so small shells still
    ' count.
    sso.NorZ = Math.Round(sso.NorZ, 0)
    sso.MomX = Math.Round(sso.MomX, 0)
    sso.MomY = Math.Round(sso.MomY, 0)

    ' Vertical pressures give no horizontal force and no moment about Z, so these components are
    ' set to zero.
    sso.NorX = 0.0
    sso.NorY = 0.0
    sso.MomZ = 0.0

    Return sso

  End Function

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola risultante e centro delle pressioni all'interno di un triangolo
  ' Questa versione è utilizzata per calcolare l'area dei gusci di un macroguscio
  ' e le relative sollecitazioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Private Sub RisultantePressioniGuscio(ByVal v0 As G2dPunto, _
                                        ByVal v1 As G2dPunto, _
                                        ByVal v2 As G2dPunto, _
                                        ByVal pr0 As Double, _
                                        ByVal pr1 As Double, _
                                        ByVal pr2 As Double, _
                                        ByRef fri As Double, _
                                        ByRef pri As G2dPunto)

    ' senza giacitura
    Dim are As Double = G2d.AreaTriangolo2(v0, v1, v2)
    ' A degenerate triangle carries no resultant. Since fri is 0, the point chosen adds no moment
    ' to the totals.
    If Math.Abs(are) <= 0.001 Then
      fri = 0.0
      pri = G2d.PuntoMedio(v0, v2, 0.5)
    Else
      Dim pcn As New G3dPunto
      ' The nodal pressures are passed as heights above the plane z = 0, and the returned value
      ' becomes the resultant. Only the plan position of pcn is kept.
      fri = G3d.CentroideSezioneCilindroTri(New G3dPunto(v0.x, v0.y, 0.0), _
                                            New G3dPunto(v1.x, v1.y, 0.0), _
                                            New G3dPunto(v2.x, v2.y, 0.0), _
                                            New G3dPunto(v0.x, v0.y, pr0), _
                                            New G3dPunto(v1.x, v1.y, pr1), _
                                            New G3dPunto(v2.x, v2.y, pr2), pcn)
      pri.x = pcn.x
      pri.y = pcn.y
    End If

  End Sub

  ' ----------------------------------------------------------------------------------------------------------------------
  ' calcola risultante e centro delle pressioni all'interno di un quadrilatero
  ' Questa versione è utilizzata per calcolare l'area dei gusci di un piano e le relative sollecitazioni
  ' ----------------------------------------------------------------------------------------------------------------------
  Private Sub RisultantePressioniGuscio(ByVal v0 As G2dPunto, _
                                        ByVal v1 As G2dPunto, _
                                        ByVal v2 As G2dPunto, _
                                        ByVal v3 As G2dPunto, _
                                        ByVal pr0 As Double, _
                                        ByVal pr1 As Double, _
                                        ByVal pr2 As Double, _
                                        ByVal pr3 As Double, _
                                        ByRef fri As Double, _
                                        ByRef pri As G2dPunto)

    Dim pcm As G2dPunto
    Dim fq0, fq1, fq2, fq3 As Double
    Dim fqm As Double
    Dim are As Double
    Dim prc0, prc1, prc2, prc3 As G3dPunto

    ' senza giacitura
    are = G2d.AreaTriangolo2(v0, v1, v2)
    ' If any corner triangle is degenerate, with three corners in line, the split around the
    ' centre is not used. Instead the pressure is the mean of the four corners times the polygon
    ' area: pressures 1, 2, 3, 2 on an area of 4 give 2 × 4 = 8.
    If Math.Abs(are) <= 0.001 _
     OrElse Math.Abs(G2d.AreaTriangolo2(v1, v2, v3)) <= 0.001 _
     OrElse Math.Abs(G2d.AreaTriangolo2(v2, v3, v0)) <= 0.001 _
     OrElse Math.Abs(G2d.AreaTriangolo2(v3, v0, v1)) <= 0.001 Then
      fri = 0.25 * (pr0 + pr1 + pr2 + pr3)
      ' The ring is closed by repeating v0, and CentroidePoli is given 4 as the number of sides.
      Dim parp(4) As G2dPunto
      parp(0) = v0
      parp(1) = v1
      parp(2) = v2
      parp(3) = v3
      parp(4) = v0
      Dim TotalArea As Double = G2d.CentroidePoli(parp, 4, pri)
      ' The absolute value keeps the sign of the result independent of the direction in which the
      ' corners run.
      fri *= Math.Abs(TotalArea)
    Else
      ' individua il centro dell'area
      Dim parp(4) As G2dPunto
      parp(0) = v0
      parp(1) = v1
      parp(2) = v2
      parp(3) = v3
      parp(4) = v0
      ' The quadrilateral is split into four triangles. They share the centroid pcm, and each has
      ' one edge of the shell.
      G2d.CentroidePoli(parp, 4, pcm)
      ' individua valore della pressione nel centro e le relative risultanti sui quattro triangoli
      fqm = Mat.InterpolaQuadArea(v0.x, v0.y, pr0, v1.x, v1.y, pr1, v2.x, v2.y, pr2, v3.x, v3.y, pr3, pcm.x, pcm.y)
      fq0 = G3d.CentroideSezioneCilindroTri(New G3dPunto(v0.x, v0.y, 0.0), _
                                            New G3dPunto(v1.x, v1.y, 0.0), _
                                            New G3dPunto(pcm.x, pcm.y, 0.0), _
                                            New G3dPunto(v0.x, v0.y, pr0), _
                                            New G3dPunto(v1.x, v1.y, pr1), _
                                            New G3dPunto(pcm.x, pcm.y, fqm), prc0)
      ' Each partial resultant takes the sign of the sum of its three pressures, so parts in
      ' uplift subtract from the total.
      If pr0 + pr1 + fqm < 0.0 Then fq0 = -fq0
      fq1 = G3d.CentroideSezioneCilindroTri(New G3dPunto(v1.x, v1.y, 0.0), _
                                            New G3dPunto(v2.x, v2.y, 0.0), _
                                            New G3dPunto(pcm.x, pcm.y, 0.0), _
                                            New G3dPunto(v1.x, v1.y, pr1), _
                                            New G3dPunto(v2.x, v2.y, pr2), _
                                            New G3dPunto(pcm.x, pcm.y, fqm), prc1)
      If pr1 + pr2 + fqm < 0.0 Then fq1 = -fq1
      fq2 = G3d.CentroideSezioneCilindroTri(New G3dPunto(v2.x, v2.y, 0.0), _
                                            New G3dPunto(v3.x, v3.y, 0.0), _
                                            New G3dPunto(pcm.x, pcm.y, 0.0), _
                                            New G3dPunto(v2.x, v2.y, pr2), _
                                            New G3dPunto(v3.x, v3.y, pr3), _
                                            New G3dPunto(pcm.x, pcm.y, fqm), prc2)
      If pr2 + pr3 + fqm < 0.0 Then fq2 = -fq2
      fq3 = G3d.CentroideSezioneCilindroTri(New G3dPunto(v3.x, v3.y, 0.0), _
                                            New G3dPunto(v0.x, v0.y, 0.0), _
                                            New G3dPunto(pcm.x, pcm.y, 0.0), _
                                            New G3dPunto(v3.x, v3.y, pr3), _
                                            New G3dPunto(v0.x, v0.y, pr0), _
                                            New G3dPunto(pcm.x, pcm.y, fqm), prc3)
      If pr3 + pr0 + fqm < 0.0 Then fq3 = -fq3
      ' calcola risultante e centro delle pressioni della sezione corrente
      fri = fq0 + fq1 + fq2 + fq3
      ' When the signed parts cancel, the weighted centre is undefined and pcm is used instead.
      ' With fri = 0 it adds no moment.
      If fri <> 0.0 Then
        pri.x = (fq0 * prc0.x + fq1 * prc1.x + fq2 * prc2.x + fq3 * prc3.x) / fri
        pri.y = (fq0 * prc0.y + fq1 * prc1.y + fq2 * prc2.y + fq3 * prc3.y) / fri
      Else
        pri.x = pcm.x
        pri.y = pcm.y
      End If
    End If

  End Sub

End Module
'//: End of File.
