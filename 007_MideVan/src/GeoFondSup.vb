' Runs shallow-foundation checks for rectangular and circular footings, in drained and undrained
' variants, and writes them into a report. The CalcolaVerifiche overloads walk each load case and
' each load in it. For every load they first build the foundation geometry result, then pass its
' equivalent bearing plane to a bearing-capacity object and, with PrsPareti, to a
' sliding-resistance object. The RelazioneVerifiche overloads unpack those results into jagged
' arrays indexed by case and load, and hand them with the load cases to the Descrizione routines
' under numbered headings. SollecitazioniPianoPosa moves a force-and-moment set to another point,
' and PuntiPianoPosa gets the base-plane points from a shared overload.
Partial Public Module GeoFondSup

#Region "Verifiche fondazione superficiale - tipo rettangolare"

#Region "Pubbliche"

    ''' <summary>
    ''' Calcola i <see cref="G3dPunti"/> del piano di posa di un fondazione superficiale
    ''' rettangolare.
    ''' </summary>
    Public Function PuntiPianoPosa(ByVal r As IGeoFondSupRettangolare) As G3dPunto()

        ' Halves both sides so the shared overload gets half-extents measured from the centre; for
        ' example, a 4 by 2 footing is passed as 2 and 1, together with its own rotation axis and
        ' angle.
        Return PuntiPianoPosa(r.Centro, 0.5 * r.LatoX, 0.5 * r.LatoY, r.AsseRotazione, r.AngoloRotazione)

    End Function

    ''' <summary>
    ''' Calcola i <see cref="G3dPunti"/> del piano di posa di un fondazione superficiale
    ''' circolare.
    ''' </summary>
    Public Function PuntiPianoPosa(ByVal c As IGeoFondSupCircolare) As G3dPunto()

        ' The radius goes in as both half-extents, and the axis and angle are passed as 0, so the
        ' circle uses the same point routine as an unrotated square of side twice the radius.
        Return PuntiPianoPosa(c.Centro, c.Raggio, c.Raggio, 0, 0)

    End Function

    ''' <summary>
    ''' Ricalcola un <see cref="SdcSestettoSol"/> con un diverso
    ''' <see cref="G3dPunto"/>.
    ''' </summary>
    Public Function SollecitazioniPianoPosa(ByVal cpp As G3dPunto, ByVal assr As G2d.AsseCartesiano, ByVal angr As Double, _
                                            ByVal vs As SdcSestettoSol, ByVal ps As G3dPunto) As SdcSestettoSol

        ' A new object is filled and returned, so the values in vs are only read, never written.
        Dim vscpp As New SdcSestettoSol
        Dim cose As Double
        Dim sene As Double
        Dim ang As Double

        'Calcola le componenti del momento nell'asse del piano di posa X e Y
        'assumendo che il minimo tra queste sia la componente del momento
        'nell'asse di piegamento del piano di posa.

        vscpp.MomZ = 0
        ' Transfers the moment from ps to cpp as the cross product of the offset (ps - cpp) with
        ' the force. Only the X and Y components are carried; the torsional MomZ is set to zero
        ' above rather than transferred. Example: with ps = (0,0,1), cpp at the origin and NorX =
        ' 10, MomX is unchanged while MomY grows by 1 × 10 = 10.
        vscpp.MomX = vs.MomX + (ps.y - cpp.y) * vs.NorZ - (ps.z - cpp.z) * vs.NorY
        vscpp.MomY = vs.MomY - (ps.x - cpp.x) * vs.NorZ + (ps.z - cpp.z) * vs.NorX

        'Calcola le componeneti della norma, assumendo che la componente z sia la
        'norma della fondazione considerata come lastra, il taglio massimo e il taglio
        'minimo, siano le componente lungo gli assi x e y del piano di posa.

        Select Case assr
            ' Only the force components are rotated in this Select; the moments computed above
            ' stay in the unrotated axes.
            Case G2d.AsseCartesiano.AsseX
                ' A zero angle copies the forces directly, which is what the general formula gives
                ' with cos = 1 and sin = 0.
                If angr = 0 Then
                    vscpp.NorZ = vs.NorZ
                    vscpp.NorX = vs.NorX
                    vscpp.NorY = vs.NorY
                Else
                    ' angr is in degrees and is converted to radians before the trigonometric
                    ' calls.
                    ang = angr * Math.PI / 180
                    cose = Math.Cos(ang)
                    sene = Math.Sin(ang)

                    ' Rotates the force in the Y-Z plane about X. For example, with angr = 90 the
                    ' new NorZ is -NorY and the new NorY is the old NorZ, while NorX is kept.
                    vscpp.NorZ = vs.NorZ * cose - vs.NorY * sene
                    vscpp.NorX = vs.NorX
                    vscpp.NorY = vs.NorZ * sene + vs.NorY * cose
                End If
            Case G2d.AsseCartesiano.AsseY
                If angr = 0 Then
                    vscpp.NorZ = vs.NorZ
                    vscpp.NorX = vs.NorX
                    vscpp.NorY = vs.NorY
                Else
                    ang = angr * Math.PI / 180
                    cose = Math.Cos(ang)
                    sene = Math.Sin(ang)

                    ' Rotates the force in the X-Z plane about Y. With angr = 90 the new NorZ is
                    ' the old NorX and the new NorX is -NorZ, while NorY is kept.
                    vscpp.NorZ = vs.NorX * sene + vs.NorZ * cose
                    vscpp.NorX = vs.NorX * cose - vs.NorZ * sene
                    vscpp.NorY = vs.NorY
                End If
            ' Any other axis value leaves the forces unrotated, whatever angr holds.
            Case Else 'G2d.AsseCartesiano.CocZ
                vscpp.NorZ = vs.NorZ
                vscpp.NorX = vs.NorX
                vscpp.NorY = vs.NorY
        End Select

        Return vscpp

    End Function

    ''' <summary>
    ''' Calcola collezzione di <see cref="GeoDatiFondSupVerDrenRett"/> in condizioni
    ''' drenate.
    ''' </summary>
    Public Function CalcolaVerificheDrenate(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, _
                                            ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal ocal As OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) _
                                            As GeoDatiFondSupVerDrenRett()

        Dim i As Integer, j As Integer
        ' The outer arrays get one slot per load case; with an empty dc they are created empty and
        ' the method returns an empty array without calling anything.
        Dim FondSuo(dc.Count - 1) As GeoDatiFondSupVerDrenRett
        Dim FondSup(dc.Count - 1)() As GeoDatiFondSupRettangolare
        Dim CapPort(dc.Count - 1)() As GeoDatiFondSupCapPortDrenata
        Dim ResScor(dc.Count - 1)() As GeoDatiFondSupResScorDrenata

        For i = 0 To dc.Count - 1

            ' Each inner array has one slot per load of case i, so FondSup(i)(j), CapPort(i)(j)
            ' and ResScor(i)(j) all describe the same load. A case with SolNumero 0 yields empty
            ' inner arrays.
            ReDim FondSup(i)(dc(i).SolNumero - 1)
            ReDim CapPort(i)(dc(i).SolNumero - 1)
            ReDim ResScor(i)(dc(i).SolNumero - 1)

            For j = 0 To dc(i).SolNumero - 1
                FondSup(i)(j) = New GeoDatiFondSupRettangolare
                ' The geometry result must be computed first, because both checks below read
                ' PprEquivalente, PprAsseL and PrsPareti from it. Every load of the case uses the
                ' same application point SolPunto.
                FondSup(i)(j).Calcola(r, so, dc(i).SolValore(j), dc(i).SolPunto, eer)

                CapPort(i)(j) = New GeoDatiFondSupCapPortDrenata

                ' Chooses the bearing-capacity direction vector from the long axis: when PprAsseL
                ' is the Y axis the unit X vector is passed, otherwise the unit Y vector.
                If FondSup(i)(j).PprAsseL = G2d.AsseCartesiano.AsseY Then
                    CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, _
                                          G2dVettore.VersoreIx, so, dc(i), ocal, eer)
                Else
                    CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, _
                                          G2dVettore.VersoreJy, so, dc(i), ocal, eer)
                End If

                ResScor(i)(j) = New GeoDatiFondSupResScorDrenata
                ' Sliding resistance uses the same equivalent plane plus PrsPareti, together with
                ' the case's data and options.
                ResScor(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PrsPareti, so, dc(i), ocal, eer)
            Next

            ' Bundles the three parallel arrays of case i. Example: two cases with 3 and 1 loads
            ' make four of each computation and a result of length 2.
            FondSuo(i) = New GeoDatiFondSupVerDrenRett(FondSup(i), CapPort(i), ResScor(i))
        Next

        Return FondSuo

    End Function

    ''' <summary>
    ''' Calcola collezzione di <see cref="GeoDatiFondSupVerNonDrenRett"/> in condizioni
    ''' non drenate.
    ''' </summary>
    Public Function CalcolaVerificheNonDrenate(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, _
                                               ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                               ByVal ocal As OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) _
                                               As GeoDatiFondSupVerNonDrenRett()

        Dim i As Integer, j As Integer
        ' Same flow as the drained rectangular overload, with the undrained bearing-capacity and
        ' sliding classes in place of the drained ones.
        Dim FondSuo(dc.Count - 1) As GeoDatiFondSupVerNonDrenRett
        Dim FondSup(dc.Count - 1)() As GeoDatiFondSupRettangolare
        Dim CapPort(dc.Count - 1)() As GeoDatiFondSupCapPortNonDrenata
        Dim ResScor(dc.Count - 1)() As GeoDatiFondSupResScorNonDrenata

        For i = 0 To dc.Count - 1

            ReDim FondSup(i)(dc(i).SolNumero - 1)
            ReDim CapPort(i)(dc(i).SolNumero - 1)
            ReDim ResScor(i)(dc(i).SolNumero - 1)

            For j = 0 To dc(i).SolNumero - 1
                FondSup(i)(j) = New GeoDatiFondSupRettangolare
                FondSup(i)(j).Calcola(r, so, dc(i).SolValore(j), dc(i).SolPunto, eer)

                CapPort(i)(j) = New GeoDatiFondSupCapPortNonDrenata

                ' Direction choice as in the drained case: a long axis along Y gives the unit X
                ' vector, anything else the unit Y vector.
                If FondSup(i)(j).PprAsseL = G2d.AsseCartesiano.AsseY Then
                    CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, _
                                          G2dVettore.VersoreIx, so, dc(i), ocal, eer)
                Else
                    CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, _
                                          G2dVettore.VersoreJy, so, dc(i), ocal, eer)
                End If

                ResScor(i)(j) = New GeoDatiFondSupResScorNonDrenata

                ' Runs after the geometry result of the same load, whose equivalent plane and
                ' PrsPareti it reads.
                ResScor(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PrsPareti, so, dc(i), ocal, eer)
            Next

            FondSuo(i) = New GeoDatiFondSupVerNonDrenRett(FondSup(i), CapPort(i), ResScor(i))
        Next

        Return FondSuo

    End Function

#End Region

#End Region

#Region "Verifiche fondazione superficiale - tipo circolare"

#Region "Pubbliche"

    ''' <summary>
    ''' Calcola collezzione di <see cref="GeoDatiFondSupVerDrenCirc"/> in condizioni
    ''' drenate.
    ''' </summary>
    Public Function CalcolaVerificheDrenate(ByVal r As IGeoFondSupCircolare, ByVal so As IGeoSondaggioVerticale, _
                                            ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal ocal As OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) _
                                            As GeoDatiFondSupVerDrenCirc()

        Dim i As Integer, j As Integer
        ' Circular counterpart of the drained rectangular overload; the only difference in flow is
        ' where the bearing-capacity direction comes from.
        Dim FondSuo(dc.Count - 1) As GeoDatiFondSupVerDrenCirc
        Dim FondSup(dc.Count - 1)() As GeoDatiFondSupCircolare
        Dim CapPort(dc.Count - 1)() As GeoDatiFondSupCapPortDrenata
        Dim ResScor(dc.Count - 1)() As GeoDatiFondSupResScorDrenata

        For i = 0 To dc.Count - 1

            ReDim FondSup(i)(dc(i).SolNumero - 1)
            ReDim CapPort(i)(dc(i).SolNumero - 1)
            ReDim ResScor(i)(dc(i).SolNumero - 1)

            For j = 0 To dc(i).SolNumero - 1
                FondSup(i)(j) = New GeoDatiFondSupCircolare
                FondSup(i)(j).Calcola(r, so, dc(i).SolValore(j), dc(i).SolPunto, eer)

                CapPort(i)(j) = New GeoDatiFondSupCapPortDrenata
                ' No axis test is needed here: the direction is taken straight from the geometry
                ' result's PprAsseB.
                CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PprAsseB, so, dc(i), ocal, eer)

                ResScor(i)(j) = New GeoDatiFondSupResScorDrenata
                ResScor(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PrsPareti, so, dc(i), ocal, eer)
            Next

            FondSuo(i) = New GeoDatiFondSupVerDrenCirc(FondSup(i), CapPort(i), ResScor(i))
        Next

        Return FondSuo

    End Function

    ''' <summary>
    ''' Calcola collezzione di <see cref="GeoDatiFondSupVerNonDrenCirc"/> in condizioni
    ''' non drenate.
    ''' </summary>
    Public Function CalcolaVerificheNonDrenate(ByVal r As IGeoFondSupCircolare, ByVal so As IGeoSondaggioVerticale, _
                                               ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                               ByVal ocal As OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) _
                                               As GeoDatiFondSupVerNonDrenCirc()

        Dim i As Integer, j As Integer
        ' Undrained circular variant, with the same per-case and per-load loops and the same index
        ' alignment across the three arrays.
        Dim FondSuo(dc.Count - 1) As GeoDatiFondSupVerNonDrenCirc
        Dim FondSup(dc.Count - 1)() As GeoDatiFondSupCircolare
        Dim CapPort(dc.Count - 1)() As GeoDatiFondSupCapPortNonDrenata
        Dim ResScor(dc.Count - 1)() As GeoDatiFondSupResScorNonDrenata

        For i = 0 To dc.Count - 1

            ReDim FondSup(i)(dc(i).SolNumero - 1)
            ReDim CapPort(i)(dc(i).SolNumero - 1)
            ReDim ResScor(i)(dc(i).SolNumero - 1)

            For j = 0 To dc(i).SolNumero - 1
                FondSup(i)(j) = New GeoDatiFondSupCircolare
                FondSup(i)(j).Calcola(r, so, dc(i).SolValore(j), dc(i).SolPunto, eer)

                CapPort(i)(j) = New GeoDatiFondSupCapPortNonDrenata
                ' The direction comes from PprAsseB, as in the drained circular overload.
                CapPort(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PprAsseB, so, dc(i), ocal, eer)

                ResScor(i)(j) = New GeoDatiFondSupResScorNonDrenata
                ResScor(i)(j).Calcola(FondSup(i)(j).PprEquivalente, FondSup(i)(j).PrsPareti, so, dc(i), ocal, eer)
            Next

            FondSuo(i) = New GeoDatiFondSupVerNonDrenCirc(FondSup(i), CapPort(i), ResScor(i))
        Next

        Return FondSuo

    End Function

#End Region

#End Region

#Region "Relazioni fondazione supericiale - tipo rettangolare"

    ''' <summary>
    ''' Genera la relazione delle verifiche in condizioni drenate per le fondazioni 
    ''' superficiali rettangolari.
    ''' </summary>
    Public Sub RelazioneVerificheDrenate(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, _
                                         ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                         ByVal ocal As OpzCalcolo, _
                                         ByVal dv As IList(Of GeoDatiFondSupVerDrenRett), _
                                         ByVal orel As OpzRelazione)

        Dim eti As RelETitolo = Nothing

        ' Each heading is constructed against orel.Relazione; the reference kept in eti is
        ' overwritten and never read again. This top heading is level 1 and the optional sections
        ' below are level 2.
        eti = New RelETitolo("Verifiche in condizioni drenate.", 1, orel.Relazione)

        If orel.InserisciDescrizioneMetodoCalcolo Then
            eti = New RelETitolo("Descrizione del metodo di calcolo.", 2, orel.Relazione)

            ' The method description and the bearing-capacity safety factors are written only when
            ' InserisciDescrizioneMetodoCalcolo is set, and both are told the drained behaviour.
            DescrizioneMetodoCalcolo(dc, Geo.Comportamento.Drenato, ocal, orel)
            DescrizioneCoeffSicurezzaCapPort(dc, Geo.Comportamento.Drenato, orel, True)
        End If

        If orel.InserisciDescrizioneFondazione Then
            eti = New RelETitolo("Descrizione della fondazione.", 2, orel.Relazione)
            DescrizioneFondazione(r, orel)
        End If

        If orel.InserisciDescrizioneTerreno Then
            eti = New RelETitolo("Descrizione del terreno.", 2, orel.Relazione)
            DescrizioneTerreno(so, orel, Geo.Comportamento.Drenato)
        End If

        ' Result headings sit at level 3 under an extra level 2 'Risultati.' heading when any
        ' descriptive section was written. If all three descriptive sections are off, that heading
        ' is skipped and the results move up to level 2.
        Dim lll As Integer = 3
        If (Not orel.InserisciDescrizioneMetodoCalcolo) _
            AndAlso (Not orel.InserisciDescrizioneFondazione) _
            AndAlso (Not orel.InserisciDescrizioneTerreno) Then lll = 2 Else eti = New RelETitolo("Risultati.", 2, orel.Relazione)

        eti = New RelETitolo("Sollecitazioni al piano di posa.", lll, orel.Relazione)
        DescrizioneSollecitazioni(dc, dv, orel)

        ' Rebuilds a case-by-load array of geometry results through dv's default indexer; its
        ' shape matches what CalcolaVerificheDrenate returns, which has one element per element of
        ' dc, in the same order.
        Dim pprq1(dv.Count - 1)() As GeoDatiFondSupRettangolare
        For i As Integer = 0 To dv.Count - 1
            ReDim pprq1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                pprq1(i)(j) = dv(i)(j)
            Next
        Next
        ' The foundation data is written under the same 'Sollecitazioni' heading, with no title of
        ' its own.
        DescrizioneDatiFondazione(dc, pprq1, orel)

        eti = New RelETitolo("Capacità portante.", lll, orel.Relazione)
        ' Pulls the bearing-capacity results out of each bundle into the jagged shape
        ' DescrizioneRisultati takes.
        Dim cprt1(dv.Count - 1)() As GeoDatiFondSupCapPortDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim cprt1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                cprt1(i)(j) = dv(i).DatiCapPort(j)
            Next
        Next
        DescrizioneRisultati(dc, cprt1, ocal, orel)

        eti = New RelETitolo("Scorrimento.", lll, orel.Relazione)
        ' The sliding results are unpacked the same way and written last, under their own heading.
        Dim rsct1(dv.Count - 1)() As GeoDatiFondSupResScorDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim rsct1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                rsct1(i)(j) = dv(i).DatiResScor(j)
            Next
        Next
        DescrizioneRisultati(dc, rsct1, ocal, orel)

    End Sub

    ''' <summary>
    ''' Genera la relazione delle verifiche in condizioni non drenate per le fondazioni
    ''' superficiali rettangolari.
    ''' </summary>
    Public Sub RelazioneVerificheNonDrenate(ByVal r As IGeoFondSupRettangolare, ByVal so As IGeoSondaggioVerticale, _
                                            ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal ocal As OpzCalcolo, _
                                            ByVal dv As IList(Of GeoDatiFondSupVerNonDrenRett), _
                                            ByVal orel As OpzRelazione)

        Dim eti As RelETitolo = Nothing

        ' Same layout as the drained rectangular report; only the titles, the NonDrenato behaviour
        ' and the undrained result types change.
        eti = New RelETitolo("Verifiche in condizioni non drenate.", 1, orel.Relazione)

        If orel.InserisciDescrizioneMetodoCalcolo Then
            eti = New RelETitolo("Descrizione del metodo di calcolo.", 2, orel.Relazione)

            DescrizioneMetodoCalcolo(dc, Geo.Comportamento.NonDrenato, ocal, orel)
            DescrizioneCoeffSicurezzaCapPort(dc, Geo.Comportamento.NonDrenato, orel, True)
        End If

        If orel.InserisciDescrizioneFondazione Then
            eti = New RelETitolo("Descrizione della fondazione.", 2, orel.Relazione)
            DescrizioneFondazione(r, orel)
        End If

        If orel.InserisciDescrizioneTerreno Then
            eti = New RelETitolo("Descrizione del terreno.", 2, orel.Relazione)
            DescrizioneTerreno(so, orel, Geo.Comportamento.NonDrenato)
        End If

        ' Heading depth follows the same rule as in the drained report: 3 under 'Risultati.' if
        ' any description was written, otherwise 2.
        Dim lll As Integer = 3
        If (Not orel.InserisciDescrizioneMetodoCalcolo) _
            AndAlso (Not orel.InserisciDescrizioneFondazione) _
            AndAlso (Not orel.InserisciDescrizioneTerreno) Then lll = 2 Else eti = New RelETitolo("Risultati.", 2, orel.Relazione)

        eti = New RelETitolo("Sollecitazioni al piano di posa.", lll, orel.Relazione)
        DescrizioneSollecitazioni(dc, dv, orel)

        ' dv(i)(j) is read through the bundle's default indexer and DatiNumero bounds j, so each
        ' bundle must hold as many entries as it was built with.
        Dim pprq1(dv.Count - 1)() As GeoDatiFondSupRettangolare
        For i As Integer = 0 To dv.Count - 1
            ReDim pprq1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                pprq1(i)(j) = dv(i)(j)
            Next
        Next
        DescrizioneDatiFondazione(dc, pprq1, orel)

        eti = New RelETitolo("Capacità portante.", lll, orel.Relazione)
        ' Undrained bearing-capacity results, arranged by case and then by load.
        Dim cprt1(dv.Count - 1)() As GeoDatiFondSupCapPortNonDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim cprt1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                cprt1(i)(j) = dv(i).DatiCapPort(j)
            Next
        Next
        DescrizioneRisultati(dc, cprt1, ocal, orel)

        eti = New RelETitolo("Scorrimento.", lll, orel.Relazione)
        ' Undrained sliding results, also arranged by case and then by load, are the last section
        ' of the report.
        Dim rsct1(dv.Count - 1)() As GeoDatiFondSupResScorNonDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim rsct1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                rsct1(i)(j) = dv(i).DatiResScor(j)
            Next
        Next
        DescrizioneRisultati(dc, rsct1, ocal, orel)

    End Sub

#End Region

#Region "Relazioni fondazione supericiale - tipo circolare"

    ''' <summary>
    ''' Genera la relazione delle verifiche in condizioni drenate per le fondazioni 
    ''' superficiali circolari.
    ''' </summary>
    Public Sub RelazioneVerificheDrenate(ByVal r As IGeoFondSupCircolare, ByVal so As IGeoSondaggioVerticale, _
                                         ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                         ByVal ocal As OpzCalcolo, _
                                         ByVal dv As IList(Of GeoDatiFondSupVerDrenCirc), _
                                         ByVal orel As OpzRelazione)

        Dim eti As RelETitolo = Nothing

        ' Circular drained report: the section order matches the rectangular one, and only the
        ' foundation and result types differ.
        eti = New RelETitolo("Verifiche in condizioni drenate.", 1, orel.Relazione)

        If orel.InserisciDescrizioneMetodoCalcolo Then
            eti = New RelETitolo("Descrizione del metodo di calcolo.", 2, orel.Relazione)

            DescrizioneMetodoCalcolo(dc, Geo.Comportamento.Drenato, ocal, orel)
            DescrizioneCoeffSicurezzaCapPort(dc, Geo.Comportamento.Drenato, orel, True)
        End If

        If orel.InserisciDescrizioneFondazione Then
            eti = New RelETitolo("Descrizione della fondazione.", 2, orel.Relazione)
            DescrizioneFondazione(r, orel)
        End If

        If orel.InserisciDescrizioneTerreno Then
            eti = New RelETitolo("Descrizione del terreno.", 2, orel.Relazione)
            DescrizioneTerreno(so, orel, Geo.Comportamento.Drenato)
        End If

        ' Same depth rule: level 2 when no descriptive section precedes the results, level 3 under
        ' 'Risultati.' otherwise.
        Dim lll As Integer = 3
        If (Not orel.InserisciDescrizioneMetodoCalcolo) _
            AndAlso (Not orel.InserisciDescrizioneFondazione) _
            AndAlso (Not orel.InserisciDescrizioneTerreno) Then lll = 2 Else eti = New RelETitolo("Risultati.", 2, orel.Relazione)

        eti = New RelETitolo("Sollecitazioni al piano di posa.", lll, orel.Relazione)
        DescrizioneSollecitazioni(dc, dv, orel)

        ' Geometry results here are the circular type, read from each bundle by load index.
        Dim pprq1(dv.Count - 1)() As GeoDatiFondSupCircolare
        For i As Integer = 0 To dv.Count - 1
            ReDim pprq1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                pprq1(i)(j) = dv(i)(j)
            Next
        Next
        DescrizioneDatiFondazione(dc, pprq1, orel)

        eti = New RelETitolo("Capacità portante.", lll, orel.Relazione)
        ' Drained bearing-capacity results, one row per load case.
        Dim cprt1(dv.Count - 1)() As GeoDatiFondSupCapPortDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim cprt1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                cprt1(i)(j) = dv(i).DatiCapPort(j)
            Next
        Next
        DescrizioneRisultati(dc, cprt1, ocal, orel)

        eti = New RelETitolo("Scorrimento.", lll, orel.Relazione)
        ' Drained sliding results are written last.
        Dim rsct1(dv.Count - 1)() As GeoDatiFondSupResScorDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim rsct1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                rsct1(i)(j) = dv(i).DatiResScor(j)
            Next
        Next
        DescrizioneRisultati(dc, rsct1, ocal, orel)

    End Sub

    ''' <summary>
    ''' Genera la relazione delle verifiche in condizioni non drenate per le fondazioni 
    ''' superficiali circolari.
    ''' </summary>
    Public Sub RelazioneVerificheNonDrenate(ByVal r As IGeoFondSupCircolare, ByVal so As IGeoSondaggioVerticale, _
                                            ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                            ByVal ocal As OpzCalcolo, _
                                            ByVal dv As IList(Of GeoDatiFondSupVerNonDrenCirc), _
                                            ByVal orel As OpzRelazione)

        Dim eti As RelETitolo = Nothing

        ' Circular undrained report, following the same heading and unpacking order as the other
        ' three report routines.
        eti = New RelETitolo("Verifiche in condizioni non drenate.", 1, orel.Relazione)

        If orel.InserisciDescrizioneMetodoCalcolo Then
            eti = New RelETitolo("Descrizione del metodo di calcolo.", 2, orel.Relazione)

            DescrizioneMetodoCalcolo(dc, Geo.Comportamento.NonDrenato, ocal, orel)
            DescrizioneCoeffSicurezzaCapPort(dc, Geo.Comportamento.NonDrenato, orel, True)
        End If

        If orel.InserisciDescrizioneFondazione Then
            eti = New RelETitolo("Descrizione della fondazione.", 2, orel.Relazione)
            DescrizioneFondazione(r, orel)
        End If

        If orel.InserisciDescrizioneTerreno Then
            eti = New RelETitolo("Descrizione del terreno.", 2, orel.Relazione)
            DescrizioneTerreno(so, orel, Geo.Comportamento.NonDrenato)
        End If

        ' Results go one level deeper only when at least one descriptive section was inserted.
        Dim lll As Integer = 3
        If (Not orel.InserisciDescrizioneMetodoCalcolo) _
            AndAlso (Not orel.InserisciDescrizioneFondazione) _
            AndAlso (Not orel.InserisciDescrizioneTerreno) Then lll = 2 Else eti = New RelETitolo("Risultati.", 2, orel.Relazione)

        eti = New RelETitolo("Sollecitazioni al piano di posa.", lll, orel.Relazione)
        DescrizioneSollecitazioni(dc, dv, orel)

        ' Circular undrained geometry results, rebuilt by case and load for
        ' DescrizioneDatiFondazione.
        Dim pprq1(dv.Count - 1)() As GeoDatiFondSupCircolare
        For i As Integer = 0 To dv.Count - 1
            ReDim pprq1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                pprq1(i)(j) = dv(i)(j)
            Next
        Next
        DescrizioneDatiFondazione(dc, pprq1, orel)

        eti = New RelETitolo("Capacità portante.", lll, orel.Relazione)
        ' Undrained bearing-capacity results for the circular footing.
        Dim cprt1(dv.Count - 1)() As GeoDatiFondSupCapPortNonDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim cprt1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                cprt1(i)(j) = dv(i).DatiCapPort(j)
            Next
        Next
        DescrizioneRisultati(dc, cprt1, ocal, orel)

        eti = New RelETitolo("Scorrimento.", lll, orel.Relazione)
        ' Undrained sliding results for the circular footing, closing the report.
        Dim rsct1(dv.Count - 1)() As GeoDatiFondSupResScorNonDrenata
        For i As Integer = 0 To dv.Count - 1
            ReDim rsct1(i)(dv(i).DatiNumero - 1)
            For j As Integer = 0 To dv(i).DatiNumero - 1
                rsct1(i)(j) = dv(i).DatiResScor(j)
            Next
        Next
        DescrizioneRisultati(dc, rsct1, ocal, orel)

    End Sub

#End Region

End Module
