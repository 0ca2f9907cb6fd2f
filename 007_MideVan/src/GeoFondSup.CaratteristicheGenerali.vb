' Builds the written report for a shallow-foundation bearing-capacity check: prose paragraphs and
' tables, each constructed on orel.Relazione and then filled fragment by fragment. The
' calculation-method text is driven by the calculation options and by the drained/undrained bits
' of tc, so the same options give different prose depending on soil behaviour. The two foundation
' overloads describe rectangular or circular footing geometry. The soil description emits a layer
' table whose columns follow the same behaviour bits, then a water-table table. The load
' description flattens load cases and verification data into parallel jagged arrays before
' delegating to another overload.
Imports [IS].MideVan.Base

Partial Public Module GeoFondSup


#Region "Caratteristiche generali"


    ''' <summary>Descrizione del metodo di calcolo</summary>
    Public Sub DescrizioneMetodoCalcolo(ByVal dc As IList(Of GeoDatiFondSupCasoCarico),
                                        ByVal tc As Geo.Comportamento, ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione)
        ' prg and rt are reused throughout. Each New RelEParagrafo starts a new paragraph, and
        ' fragments appear in the order Inserisci is called, so the call sequence is the reading
        ' order of each sentence.
        Dim prg As RelEParagrafo, rt As RelTesto
        prg = New RelEParagrafo(orel.Relazione)
        rt = New RelTesto("Il calcolo della capacità portante viene eseguito secondo la formula trinomia, " &
                          "considerando separatamente i contributi dovuti alla coesione, al sovraccarico laterale ed al peso del terreno. ")
        prg.Inserisci(rt)
        ' Only when lateral surcharge is neglected does this extra sentence join the first
        ' paragraph. Otherwise the paragraph holds only the trinomial-formula sentence.
        If ocal.TrascuraCaricoLaterale Then
            rt = New RelTesto("A favore di sicurezza, si pone uguale a zero il valore del sovraccarico laterale (carichi e infossamento). ")
            prg.Inserisci(rt)
        End If
        'Condizioni drenate
        If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
            prg = New RelEParagrafo(orel.Relazione)
            rt = New RelTesto("Per le verifiche in condizioni drenate, si utilizzano i coefficienti di capacità portante Nq")
            prg.Inserisci(rt)
            ' Each factor choice appends its citation. Any enum value not listed falls to Case
            ' Else, and the text then says the factor is zero.
            Select Case ocal.McCapPorDren.McNq
                Case Geo.MCalFondSupFattoreNq.Prandtl
                    rt = New RelTesto(" (Prandtl, 1921)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNq.Terzaghi
                    rt = New RelTesto(" (Terzaghi, 1943)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNq.Meyerhof
                    rt = New RelTesto(" (Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNq.StaggZienkiewicz
                    rt = New RelTesto(" (Stagg e Zienkiewicz, 1968)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto(" (pari a 0)")
                    prg.Inserisci(rt)
            End Select
            rt = New RelTesto(", Nc")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McNc
                Case Geo.MCalFondSupFattoreNc.Reissner
                    rt = New RelTesto(" (Reissner, 1924)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNc.Terzaghi
                    rt = New RelTesto(" (Terzaghi, 1943)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNc.Meyerhof
                    rt = New RelTesto(" (Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNc.StaggZienkiewicz
                    rt = New RelTesto(" (Stagg e Zienkiewicz, 1968)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto(" (pari a 0)")
                    prg.Inserisci(rt)
            End Select
            rt = New RelTesto(", N")
            prg.Inserisci(rt)
            ' "g" in Greek character style with subscript position renders the gamma subscript, so
            ' the reader sees N followed by a subscript gamma.
            rt = New RelTesto("g", New RelStileTes(RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice))
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McNg
                Case Geo.MCalFondSupFattoreNg.Terzaghi
                    rt = New RelTesto(" (Terzaghi, 1943)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNg.Meyerhof
                    rt = New RelTesto(" (Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNg.Vesic
                    rt = New RelTesto(" (Vesic, 1973)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNg.BrinchHansen
                    rt = New RelTesto(" (Brinch Hansen, 1970)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoreNg.StaggZienkiewicz
                    rt = New RelTesto(" (Stagg e Zienkiewicz, 1968)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto(" (pari a 0)")
                    prg.Inserisci(rt)
            End Select
            ' The opening parenthesis is in this fragment, and every case below supplies the
            ' closing ")". A new case that omits it would leave the sentence unbalanced. Case Else
            ' states the factors are unit values rather than zero.
            rt = New RelTesto(", i coefficienti correttivi dovuti alla forma della fondazione (s, ")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McForma
                Case Geo.MCalFondSupFattoriForma.Terzaghi
                    rt = New RelTesto("Terzaghi, 1943)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriForma.Meyerhof
                    rt = New RelTesto("Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriForma.DeBeer
                    rt = New RelTesto("De Beer, 1967)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto("unitari)")
                    prg.Inserisci(rt)
            End Select
            ' Same open-here, close-in-each-case pattern as the shape factors. Case Else again
            ' reports unit factors.
            rt = New RelTesto(", all'approfondimento (d, ")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McApprofondimento
                Case Geo.MCalFondSupFattoriProfondita.Meyerhof
                    rt = New RelTesto("Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriProfondita.BrinchHansen
                    rt = New RelTesto("Brinch Hansen, 1970)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto("unitari)")
                    prg.Inserisci(rt)
            End Select
            ' Same pattern for load-inclination factors. The closing parenthesis comes from
            ' whichever case runs.
            rt = New RelTesto(", all'inclinazione del carico (i, ")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McInclinazioneCarico
                Case Geo.MCalFondSupFattoriIncliCar.Meyerhof
                    rt = New RelTesto("Meyerhof, 1951 e 1963)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriIncliCar.Vesic
                    rt = New RelTesto("Vesic, 1973)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto("unitari)")
                    prg.Inserisci(rt)
            End Select
            ' Same pattern for base-inclination factors.
            rt = New RelTesto(", all'inclinazione del piano di posa (b, ")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McInclinazioneFondazione
                Case Geo.MCalFondSupFattoriIncliFon.BrinchHansen
                    rt = New RelTesto("Brinch Hansen, 1970)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriIncliFon.Vesic
                    rt = New RelTesto("Vesic, 1973)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto("unitari)")
                    prg.Inserisci(rt)
            End Select
            ' Same pattern for ground-slope factors. The sentence is still open after this block,
            ' and the seismic logic below decides how it ends.
            rt = New RelTesto(", all'inclinazione del piano campagna (g, ")
            prg.Inserisci(rt)
            Select Case ocal.McCapPorDren.McInclinazioneTerreno
                Case Geo.MCalFondSupFattoriIncliTer.BrinchHansen
                    rt = New RelTesto("Brinch Hansen, 1970)")
                    prg.Inserisci(rt)
                Case Geo.MCalFondSupFattoriIncliTer.Vesic
                    rt = New RelTesto("Vesic, 1973)")
                    prg.Inserisci(rt)
                Case Else
                    rt = New RelTesto("unitari)")
                    prg.Inserisci(rt)
            End Select
            ' flg becomes True only when a seismic factor method is chosen and some load case has
            ' solutions, is seismic, and has a positive horizontal coefficient in X or Y. Example:
            ' one case with SolNumero 2, Sisma True, SismaKhX 0 and SismaKhY 0.1 sets flg. With
            ' SismaKhX and SismaKhY both 0 or negative it stays False. The loop stops at the first
            ' match.
            Dim flg As Boolean = False
            If ocal.McCapPorDren.McSisma <> Geo.MCalFondSupFattoriSisma.Nessuno Then
                For i As Integer = 0 To dc.Count - 1
                    If dc(i).SolNumero > 0 AndAlso dc(i).Sisma Then
                        If dc(i).SismaKhX > 0 OrElse dc(i).SismaKhY > 0 Then flg = True : Exit For
                    End If
                Next i
            End If
            ' Without a qualifying seismic case the sentence is closed with a plain "." and the
            ' seismic clause is omitted entirely, even if a seismic method is selected.
            If flg Then
                Select Case ocal.McCapPorDren.McSisma
                    Case Geo.MCalFondSupFattoriSisma.PaolucciPecker
                        rt = New RelTesto(", e all'azione sismica (h - Paolucci e Pecker, 1997")
                    Case Geo.MCalFondSupFattoriSisma.MaugeriNovita
                        rt = New RelTesto(", e all'azione sismica (h - Maugeri e Novità, 2004")
                    Case Else
                        rt = New RelTesto(", e all'azione sismica (h")
                End Select
                ' With SismaSoloNgamma, the seismic fragment is extended and inserted, then a
                ' separate Greek-style "g" and a closing ")." follow. Otherwise ")." is appended
                ' to the same fragment before its single insertion. In both branches, rt is
                ' inserted only after its Stringa is final.
                If ocal.SismaSoloNgamma Then
                    rt.Stringa &= " - applicato al solo coefficiente N"
                    prg.Inserisci(rt)
                    ' Stile is created by StileCrea before CarTipo is changed. This is the same
                    ' order used for table cells elsewhere in the module.
                    rt = New RelTesto("g") : rt.StileCrea
                    rt.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
                    prg.Inserisci(rt)
                    rt = New RelTesto(").")
                    prg.Inserisci(rt)
                Else
                    rt.Stringa &= ")."
                    prg.Inserisci(rt)
                End If
            Else
                rt = New RelTesto(".")
                prg.Inserisci(rt)
            End If
        End If
        'In caso di condizione non drenata
        If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
            prg = New RelEParagrafo(orel.Relazione)
            rt = New RelTesto("Per le verifiche in condizioni non drenate si utilizzando i coefficienti " &
                              "di capacità portante, quelli correttivi dovuti alla forma della " &
                              "fondazione (s), all'approfondimento (d), alla presenza di un'azione " &
                              "orizzontale (i), " &
                              "all'inclinazione del piano di posa (b) e del piano campagna (g), " &
                              "suggeriti da Brinch Hansen e Vesic (1970, 1973).")
            prg.Inserisci(rt)
        End If
        ' The heterogeneous-soil paragraph is emitted for every tc value.
        prg = New RelEParagrafo(orel.Relazione)
        rt = New RelTesto("Nel caso di terreno eterogeneo (litologie differenti, presenza di falda), " &
                          "i parametri meccanici utilizzati nel calcolo sono ottenuti come media " &
                          "ponderata dei valori rinvenuti all'interno del cuneo di rottura.")
        prg.Inserisci(rt)
        ' prg is not replaced after this point, so all drained, undrained and lateral-pressure
        ' sentences below are appended to this sliding-resistance paragraph. Each fragment
        ' therefore starts with a space.
        prg = New RelEParagrafo(orel.Relazione)
        rt = New RelTesto("La resistenza a scorrimento, viene ottenuta sommando i contributi " &
                          "del carico normale al piano di posa moltiplicato per il coefficiente " &
                          "d'attrito, e dell'area del piano di posa (eventualmente ridotta per " &
                          "carico verticale eccentrico) per l'adesione fondazione-terreno.")
        prg.Inserisci(rt)
        If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
            rt = New RelTesto(" In condizioni drenate,")
            prg.Inserisci(rt)
            ' A coefficient of 0 or less is reported as friction neglected. A positive one is
            ' printed with N2 in the current culture; for example, 0.666 becomes 0.67, or 0,67
            ' under an Italian culture.
            If ocal.BaseDeltaSuFi > 0 Then
                rt = New RelTesto(" l'attrito fondazione terreno è assunto pari all'angolo di " &
                                  "resistenza al taglio del terreno moltiplicato per il coefficiente")
                prg.Inserisci(rt)
                ' The fragment ends with ", " so the adhesion clause that follows continues the
                ' same sentence.
                rt = New RelTesto(String.Format(" {0:N2}, ", ocal.BaseDeltaSuFi))
                prg.Inserisci(rt)
            Else
                rt = New RelTesto(" l'attrito fondazione terreno è trascurato (assunto pari a 0),")
                prg.Inserisci(rt)
            End If
            ' Same rule as friction: only a positive coefficient is printed, otherwise adhesion is
            ' stated as zero.
            If ocal.BaseAderenzaSuCoe > 0 Then
                rt = New RelTesto(" l'adesione fondazione terreno è assunta pari alla coesione " &
                                  "efficace del terreno moltiplicata per il coefficiente")
                prg.Inserisci(rt)
                rt = New RelTesto(String.Format(" {0:N2}.", ocal.BaseAderenzaSuCoe))
                prg.Inserisci(rt)
            Else
                rt = New RelTesto(" l'adesione fondazione terreno è trascurata (assunta pari a 0).")
                prg.Inserisci(rt)
            End If
        End If
        If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
            rt = New RelTesto(" In condizioni non drenate,")
            prg.Inserisci(rt)
            ' The undrained adhesion coefficient follows the same positive-or-neglected rule,
            ' independently of the drained coefficients.
            If ocal.BaseAderenzaSuSu > 0 Then
                rt = New RelTesto(" l'adesione fondazione terreno è assunta pari alla resistenza " &
                                  "al taglio non drenata del terreno moltiplicata per il coefficiente")
                prg.Inserisci(rt)
                rt = New RelTesto(String.Format(" {0:N2}.", ocal.BaseAderenzaSuSu))
                prg.Inserisci(rt)
            Else
                rt = New RelTesto(" l'adesione fondazione terreno è trascurata (assunta pari a 0).")
                prg.Inserisci(rt)
            End If
        End If
        ' The passive-resistance sentences appear only when CoefKpScorrimento is positive. The
        ' active-thrust subtraction is nested inside, so a positive CoefKaScorrimento is never
        ' mentioned when Kp is 0.
        If ocal.CoefKpScorrimento > 0 Then
            rt = New RelTesto(" Si considera il contributo della pressione del terreno a lato della fondazione.")
            prg.Inserisci(rt)
            rt = New RelTesto(" La resistenza laterale del terreno è assunta pari alla resistenza" &
                              " passiva disponibile moltiplicata per")
            prg.Inserisci(rt)
            rt = New RelTesto(String.Format(" {0:N2}.", ocal.CoefKpScorrimento))
            prg.Inserisci(rt)
            If ocal.CoefKaScorrimento > 0 Then
                rt = New RelTesto(" Al valore così ottenuto, si sottrae la spinta attiva moltiplicata per")
                prg.Inserisci(rt)
                rt = New RelTesto(String.Format(" {0:N2},", ocal.CoefKaScorrimento))
                prg.Inserisci(rt)
                rt = New RelTesto(" fino al massimo ad annullare la resistenza precedentemente ottenuta.")
                prg.Inserisci(rt)
            End If
        End If

    End Sub

    ''' <summary>Descrizione della fondazione rettangolare</summary>
    Public Sub DescrizioneFondazione(ByVal r As IGeoFondSupRettangolare, ByVal orel As OpzRelazione)
        ' Writes a single paragraph for the rectangular footing. The value overloads of Inserisci
        ' take a quantity type plus orel.UMConvenzioni, so side lengths and the centre elevation
        ' are printed in the report's length units with default text options.
        Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim prg As RelEParagrafo = Nothing
        prg = New RelEParagrafo(orel.Relazione)
        prg.Inserisci("La fondazione ha piano di posa rettangolare, con lato X di ")
        prg.Inserisci(r.LatoX, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot)
        prg.Inserisci(", lato Y di ")
        prg.Inserisci(r.LatoY, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot)
        prg.Inserisci(", e centro alla quota z = ")
        prg.Inserisci(r.Centro.z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot)
        prg.Inserisci(".")
        ' Inclination text appears only when a rotation axis is set and the angle is nonzero;
        ' either condition failing gives "horizontal". An axis other than X or Y still prints the
        ' angle, then just ".". The angle is formatted through UMisGrandezza.AngoloPiano and
        ' orel.UMSistema, not the convention table.
        If r.AsseRotazione <> G2d.AsseCartesiano.nessuno AndAlso r.AngoloRotazione <> 0 Then
            prg.Inserisci(" Il piano di posa è inclinato di ")
            prg.Inserisci(r.AngoloRotazione, UMisGrandezza.AngoloPiano, orel.UMSistema, ot)
            Select Case r.AsseRotazione
                Case G2d.AsseCartesiano.AsseX
                    prg.Inserisci(" attorno all'asse X passante per il suo centro.")
                Case G2d.AsseCartesiano.AsseY
                    prg.Inserisci(" attorno all'asse Y passante per il suo centro.")
                Case Else
                    prg.Inserisci(".")
            End Select
        Else
            prg.Inserisci(" Il piano di posa è orizzontale.")
        End If
    End Sub

    ''' <summary>Descrizione della fondazione circolare</summary>
    Public Sub DescrizioneFondazione(ByVal c As IGeoFondSupCircolare, ByVal orel As OpzRelazione)
        ' The circular footing paragraph never consults any rotation and always states the base is
        ' horizontal.
        Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim prg As RelEParagrafo = Nothing
        prg = New RelEParagrafo(orel.Relazione)
        prg.Inserisci("La fondazione ha piano di posa circolare, con raggio di ")
        prg.Inserisci(c.Raggio, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot)
        prg.Inserisci(", e centro alla quota z = ")
        prg.Inserisci(c.Centro.z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot)
        prg.Inserisci(".")
        prg.Inserisci(" Il piano di posa è orizzontale.")
    End Sub


    ''' <summary>Descrizione del terreno di fondazione</summary>
    Public Sub DescrizioneTerreno(ByVal so As IGeoSondaggioVerticale, ByVal orel As OpzRelazione, ByVal tc As Geo.Comportamento)
        ' Emits two tables: layers, then water tables. Column presence is decided once up front,
        ' and the header and every data row must add cells under exactly the same conditions so
        ' that columns line up.
        Dim cel As RelTabCella, rig As RelTabRiga, tab As RelETabella
        Dim StraBinFal As Boolean = False, StraRqd As Boolean = False
        Dim ifal As Integer
        Dim zc As Double = 0, zf As Double = 0
        Dim zwc As Double = 0, zwf As Double = 0
        ' The optional G' and RQD columns are detected only in the drained case. With
        ' undrained-only behaviour they never appear, even if layers carry those values. A single
        ' layer with a positive value turns on its column for all rows.
        If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
            For jgen As Integer = 0 To so.NumeroStrati - 1
                If so.StratoInd(jgen).ModG1 > 0 Then StraBinFal = True : Exit For
            Next jgen
            For jgen As Integer = 0 To so.NumeroStrati - 1
                If so.StratoInd(jgen).RQD > 0 Then StraRqd = True : Exit For
            Next jgen
        End If
        ' There are six fixed columns: number, name, z start, z end, dry weight and wet weight.
        ' Drained adds c' and phi' (8), undrained adds su (7), and both give 9.
        Dim NumCol As Integer = 0
        If (tc And (Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato)) = (Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato) Then
            NumCol = 9
        Else
            If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                NumCol = 8
            ElseIf (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
                NumCol = 7
            End If
        End If
        ' If tc has neither behaviour bit, the method returns before either table is created, so
        ' the water-table table is skipped too.
        If NumCol <= 0 Then Exit Sub
        ' Example: drained only, with some ModG1 > 0 and some RQD > 0, gives 8 + 1 + 1 = 10
        ' columns.
        If StraBinFal Then NumCol += 1
        If StraRqd Then NumCol += 1
        Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        tab = Nothing : rig = Nothing : cel = Nothing
        tab = New RelETabella(orel.Relazione)
        rig = New RelTabRiga(tab)
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        ' The title cell spans NumCol columns so it covers the full header width.
        cel.IntervalloColonne = NumCol
        ' Counts of 0 or less give the empty-stratigraphy text, 1 gives homogeneous, and any
        ' larger count is printed in the message.
        Select Case so.NumeroStrati
            Case Is <= 0
                cel.Inserisci("Nessuno strato - la stratigrafia è vuota")
            Case 1
                cel.Inserisci("La stratigrafia è omogenea, presenta un solo strato")
            Case Else
                cel.Inserisci(String.Format("La stratigrafia è eterogenea, presenta {0} strati", so.NumeroStrati))
        End Select
        ' The header row is added only when layers exist. With no layers the data loop below also
        ' runs zero times, leaving a title-only table.
        If so.NumeroStrati > 0 Then
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("n.") 'Numero
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("nome") 'Nome
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("z") : cel.Inserisci("i", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            ' Header unit cells use ot.OpzioniSimbolo to print the unit symbol only. Data cells
            ' use ot.OpzioniNumero for the number only, so units are not repeated in every row.
            cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniSimbolo)      'z i
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("z") : cel.Inserisci("f", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniSimbolo)      'z f
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("d", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniSimbolo)     'Gamma Secco
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("t", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniSimbolo)     'Gamma Umido
            If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                cel = New RelTabCella(rig)
                cel.StileCrea()
                cel.Stile.SfoColore = Drawing.Color.LightGray
                cel.Inserisci("c' ")
                cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)  'Coesione efficace
                cel = New RelTabCella(rig)
                cel.StileCrea()
                cel.Stile.SfoColore = Drawing.Color.LightGray
                cel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                cel.Inserisci("' ")
                cel.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniSimbolo)                       'Angolo d'attrito interno efficace
            End If
            If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
                cel = New RelTabCella(rig)
                cel.StileCrea()
                cel.Stile.SfoColore = Drawing.Color.LightGray
                cel.Inserisci("s") : cel.Inserisci("u", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
                cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)  'Cu
            End If
            If StraBinFal Then
                cel = New RelTabCella(rig)
                cel.StileCrea()
                cel.Stile.SfoColore = Drawing.Color.LightGray
                cel.Inserisci("G' ")
                cel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniSimbolo)  'Rigidezza equivalente
            End If
            If StraRqd Then
                cel = New RelTabCella(rig)
                cel.StileCrea()
                cel.Stile.SfoColore = Drawing.Color.LightGray
                cel.Inserisci("RQD")
            End If
        End If
        ' Data cells are created in the same order and under the same conditions as the header
        ' cells above; changing one side without the other shifts the columns.
        For istr As Integer = 0 To so.NumeroStrati - 1
            ' zc and zf, as left after ZStratoInd for this layer, are printed as its initial and
            ' final depth. The same two variables are reused for every layer.
            so.ZStratoInd(istr, zc, zf)
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci(String.Format("{0}", istr + 1))                                       'Numero
            cel = New RelTabCella(rig)
            cel.Inserisci(so.StratoInd(istr).Nome)                                              'Nome
            cel = New RelTabCella(rig)
            cel.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniNumero)            'z iniziale
            cel = New RelTabCella(rig)
            cel.Inserisci(zf, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniNumero)            'z finale
            cel = New RelTabCella(rig)
            cel.Inserisci(so.StratoInd(istr).Gd, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniNumero)           'Gamma Secco
            cel = New RelTabCella(rig)
            cel.Inserisci(so.StratoInd(istr).Gt, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniNumero)           'Gamma Umido
            If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                cel = New RelTabCella(rig)
                cel.Inserisci(so.StratoInd(istr).CoeMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)         'Coesione efficace
                cel = New RelTabCella(rig)
                cel.Inserisci(so.StratoInd(istr).FiMedio, UMisGrandezza.AngoloPiano, orel.UMSistema, ot.OpzioniNumero)   'Angolo d'attrito interno efficace
            End If
            If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
                cel = New RelTabCella(rig)
                cel.Inserisci(so.StratoInd(istr).SuMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)         'Cu
            End If
            If StraBinFal Then
                cel = New RelTabCella(rig)
                cel.Inserisci(so.StratoInd(istr).ModG1, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ot.OpzioniNumero)            'Rigidezza equivalente
            End If
            If StraRqd Then
                cel = New RelTabCella(rig)
                ' RQD is printed as a plain two-decimal number with no unit conversion.
                cel.Inserisci(String.Format("{0:N2}", so.StratoInd(istr).RQD))                  'RQD
            End If
        Next

        ' The water-table table has a fixed 4-column layout: number, z start, z end and water unit
        ' weight. The title cell spans all four.
        tab = New RelETabella(orel.Relazione)
        rig = New RelTabRiga(tab)
        cel = New RelTabCella(rig)
        cel.StileCrea()
        cel.Stile.SfoColore = Drawing.Color.LightGray
        cel.IntervalloColonne = 4
        ' Mirrors the layer title: 0 or less, exactly 1, or a count.
        Select Case so.NumeroFalde
            Case Is <= 0
                cel.Inserisci("La stratigrafia non contiene una falda")
            Case 1
                cel.Inserisci("La stratigrafia contiene una falda")
            Case Else
                cel.Inserisci(String.Format("La stratigrafia contiene {0} falde", so.NumeroFalde))
        End Select
        If so.NumeroFalde > 0 Then
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("n.")
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("z") : cel.Inserisci("i", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniSimbolo)      'z i
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("z") : cel.Inserisci("f", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniSimbolo)      'z f
            cel = New RelTabCella(rig)
            cel.StileCrea()
            cel.Stile.SfoColore = Drawing.Color.LightGray
            cel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cel.Inserisci("w", RelStileTes.RelPosTesto.Pedice) : cel.Inserisci(" ")
            cel.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniSimbolo)     'Gamma Acqua
        End If
        ' ifal is declared at method level but is used only as this loop counter. zwc and zwf are
        ' reused per water table like zc and zf.
        For ifal = 0 To so.NumeroFalde - 1
            so.ZFaldaInd(ifal, zwc, zwf)
            rig = New RelTabRiga(tab)
            cel = New RelTabCella(rig)
            cel.Inserisci(String.Format("{0}", ifal + 1))                               'Numero
            cel = New RelTabCella(rig)
            cel.Inserisci(zwc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniNumero)         'z iniziale falda
            cel = New RelTabCella(rig)
            cel.Inserisci(zwf, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ot.OpzioniNumero)         'z finale falda
            cel = New RelTabCella(rig)
            cel.Inserisci(so.FaldaInd(ifal).Gw, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ot.OpzioniNumero)        'Gamma Acqua
        Next
    End Sub

#End Region


#Region "Tabelle letterali"

    ''' <summary>Tabella letterale delle sollecitazioni al piano di posa</summary>
    Public Sub DescrizioneSollecitazioni(ByVal dc As IList(Of GeoDatiFondSupCasoCarico),
                                         ByVal dv As IList(Of GeoDatiFondSupVerDrenRett), ByVal orel As OpzRelazione)
        ' Builds one inner array per load case. VB's Dim x(n - 1) gives an empty array when n is
        ' 0, so an empty dc or a case with SolNumero 0 yields empty arrays rather than an error.
        Dim solc(dc.Count - 1)() As SdcSestettoSol
        Dim punc(dc.Count - 1)() As G3dPunto
        For i As Integer = 0 To dc.Count - 1
            ' Each case's solution array is paired with a point array of equal length. The point
            ' is the same SolPunto repeated for every solution. Example: SolNumero 3 gives three
            ' solutions and three copies of that case's point.
            Dim sol(dc(i).SolNumero - 1) As SdcSestettoSol
            Dim pun(dc(i).SolNumero - 1) As G3dPunto
            For j As Integer = 0 To dc(i).SolNumero - 1
                sol(j) = dc(i).SolValore(j)
                pun(j) = dc(i).SolPunto
            Next j
            solc(i) = sol
            punc(i) = pun
        Next i
        ' Verification data are flattened the same way, but each item supplies its own Centro, so
        ' points can differ within one entry. Indexing dv(i)(j) reads the j-th item of entry i.
        Dim solv(dv.Count - 1)() As SdcSestettoSol
        Dim punv(dv.Count - 1)() As G3dPunto
        For i As Integer = 0 To dv.Count - 1
            Dim sol(dv(i).DatiNumero - 1) As SdcSestettoSol
            Dim pun(dv(i).DatiNumero - 1) As G3dPunto
            For j As Integer = 0 To dv(i).DatiNumero - 1
                sol(j) = dv(i)(j).Sollecitazioni
                pun(j) = dv(i)(j).Centro
            Next j
            solv(i) = sol
            punv(i) = pun
        Next i
        ' The arrays keep the index order of dc and dv, so entry i of solc/punc matches dc(i) and
        ' entry i of solv/punv matches dv(i) when the array overload is called.
        DescrizioneSollecitazioni(dc, solc, punc, solv, punv, orel)
    End Sub


#End Region

End Module
