' For each load case this computes overturning and uplift equilibrium figures for a rectangular or
' circular footing, optionally also at the level of its sottofondo. It then runs drained and
' undrained verifications against a vertical soil profile and stores one result per entry of
' m_r.Portate. Everything is read from m_d and written into m_r, so m_r.Imposta has to run before
' any per-case write. The drawing routine calls its drawing steps in a fixed order with the same
' indications object.
Option Explicit On
Option Strict On

Imports MideVan.Norme
Imports MideVan.Geotecnica
Imports MideVan.Base
Imports Gt = MideVan.Geotecnica
Imports IS2D = MideVan.G2d
Imports IS3D = MideVan.Base.G3d

Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

    ''' <summary>
    ''' Equilibrium is computed here, case by case, while the two verification passes run through
    ''' GeoFondSup. Every path that gets to the end returns True, and eer is passed only to the
    ''' verification calls.
    ''' </summary>
    Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Imposta gets the case count before the loops, because every later m_r(cas) access
        ' indexes by case.
        m_r.Imposta(m_d.CasNumero)

        ' Only the rectangular and circular shapes have branches here and in the verification
        ' selects. Any other shape skips the equilibrium results and the verification storage.
        Select Case m_d.FonForma
            Case IS2D.Forma.Rettangolare
                ' x1 and y1 hold the walls on the negative and positive Y sides, and x2 and y2
                ' those on the negative and positive X sides. They are used as opposite edges for
                ' overturning about the X and Y axes.
                Dim x1 As G3dFacciaRett = m_d.Fondazione.RetPareteYNeg()
                Dim y1 As G3dFacciaRett = m_d.Fondazione.RetPareteYPos()
                Dim x2 As G3dFacciaRett = m_d.Fondazione.RetPareteXNeg()
                Dim y2 As G3dFacciaRett = m_d.Fondazione.RetPareteXPos()
                ' The midpoint of each wall's YNeg edge is the point handed to
                ' EquilibrioRibaltamento for that side.
                Dim x1fon As G3dPunto = x1.PuntoMedioLatoYNeg()
                Dim y1fon As G3dPunto = y1.PuntoMedioLatoYNeg()
                Dim x2fon As G3dPunto = x2.PuntoMedioLatoYNeg()
                Dim y2fon As G3dPunto = y2.PuntoMedioLatoYNeg()
                Dim x1sot As G3dFacciaRett = Nothing
                Dim y1sot As G3dFacciaRett = Nothing
                Dim x2sot As G3dFacciaRett = Nothing
                Dim y2sot As G3dFacciaRett = Nothing
                ' The Zero and Nothing defaults only keep these variables assigned. They are read
                ' only inside SottofondoAttivo branches, so the placeholders never reach a
                ' calculation.
                Dim x1sot1 As G3dPunto = G3dPunto.Zero
                Dim y1sot1 As G3dPunto = G3dPunto.Zero
                Dim x2sot1 As G3dPunto = G3dPunto.Zero
                Dim y2sot1 As G3dPunto = G3dPunto.Zero
                If m_d.Fondazione.SottofondoAttivo Then
                    x1sot = m_d.Fondazione.RetPareteSottofondoYNeg()
                    y1sot = m_d.Fondazione.RetPareteSottofondoYPos()
                    x2sot = m_d.Fondazione.RetPareteSottofondoXNeg()
                    y2sot = m_d.Fondazione.RetPareteSottofondoXPos()
                    x1sot1 = x1sot.PuntoMedioLatoYNeg()
                    y1sot1 = y1sot.PuntoMedioLatoYNeg()
                    x2sot1 = x2sot.PuntoMedioLatoYNeg()
                    y2sot1 = y2sot.PuntoMedioLatoYNeg()
                End If
                ' pol is the reference point for the stress resultants and is shared by every case
                ' and every combination.
                Dim pol As G3dPunto = m_d.Fondazione.PuntoSollecitazioni()
                Dim cas As Integer
                ' Each case owns CasSolNumero(cas) combinations, and the equilibrium result object
                ' is sized with that count.
                For cas = 0 To m_d.CasNumero - 1
                    ' ********************* EQUILIBRIO *****************************
                    Dim sest As SdcSestettoSol = Nothing
                    Dim feq As Geo.FsEquIdr = Nothing
                    ' feq stays Nothing unless the case enables it, and it is passed unchanged to
                    ' every EquilibrioRibaltamento call.
                    If m_d(cas).UsaFsEquIdr Then feq = m_d(cas).FsEquIdr
                    ' *** RIBALTAMENTO ***
                    If m_d(cas).TipoVerificaEqu <> ModTipoVerificaEqu.Nessuna Then _
                        m_r(cas).DatiFondSupVerEquRett = New RisEquilibrioRett(m_d.CasSolNumero(cas))
                    ' The result object is created above whenever any check type is set, so both
                    ' this block and the uplift block can write into it. TipoVerificaEqu is tested
                    ' as bit flags, so both blocks can run for the same case.
                    If (m_d(cas).TipoVerificaEqu And ModTipoVerificaEqu.Ribaltamento) =
                                ModTipoVerificaEqu.Ribaltamento Then
                        Dim i As Integer
                        For i = 0 To m_d.CasSolNumero(cas) - 1
                            ' asse X verticale
                            sest = SollecitazioniTotaliEqu(cas, i, False)

                            ' About the X axis the Y-negative and Y-positive wall points are
                            ' passed. The overturning output goes to the default indexer and the
                            ' stabilising output goes to FondMstaX.
                            Dim mx1 As Double
                            Dim mr1 As Double
                            Geo.EquilibrioRibaltamento(sest, pol, G3dVettore.VersoreIx, x1fon, y1fon, feq, mr1, mx1)
                            m_r(cas).DatiFondSupVerEquRett(i) = mr1
                            m_r(cas).DatiFondSupVerEquRett.FondMstaX(i) = mx1

                            Dim my1 As Double
                            Dim mr2 As Double
                            ' The Y-axis call passes the X-positive point before the X-negative
                            ' one. Its outputs go to FondMribY and FondMstaY.
                            Geo.EquilibrioRibaltamento(sest, pol, G3dVettore.VersoreJy, y2fon, x2fon, feq, mr2, my1)
                            m_r(cas).DatiFondSupVerEquRett.FondMribY(i) = mr2
                            m_r(cas).DatiFondSupVerEquRett.FondMstaY(i) = my1

                            If m_d.Fondazione.SottofondoAttivo Then
                                ' Stresses are recomputed with the True flag for the sottofondo
                                ' check, so the sest used for the foundation level is overwritten
                                ' here.
                                sest = SollecitazioniTotaliEqu(cas, i, True)

                                Dim mx1sot As Double
                                Dim mr1sot As Double
                                Geo.EquilibrioRibaltamento(sest, pol, G3dVettore.VersoreIx, x1sot1, y1sot1, feq, mr1sot, mx1sot)
                                m_r(cas).DatiFondSupVerEquRett.SottMribX(i) = mr1sot
                                m_r(cas).DatiFondSupVerEquRett.SottMstaX(i) = mx1sot

                                Dim my1sot As Double
                                Dim mr2sot As Double
                                Geo.EquilibrioRibaltamento(sest, pol, G3dVettore.VersoreJy, y2sot1, x2sot1, feq, mr2sot, my1sot)
                                m_r(cas).DatiFondSupVerEquRett.SottMribY(i) = mr2sot
                                m_r(cas).DatiFondSupVerEquRett.SottMstaY(i) = my1sot
                            Else
                                ' Without a sottofondo, its slots are filled with copies of the
                                ' foundation values, so each Sott array is populated in both
                                ' branches.
                                m_r(cas).DatiFondSupVerEquRett.SottMribX(i) = m_r(cas).DatiFondSupVerEquRett(i)
                                m_r(cas).DatiFondSupVerEquRett.SottMstaX(i) = m_r(cas).DatiFondSupVerEquRett.FondMstaX(i)
                                m_r(cas).DatiFondSupVerEquRett.SottMribY(i) = m_r(cas).DatiFondSupVerEquRett.FondMribY(i)
                                m_r(cas).DatiFondSupVerEquRett.SottMstaY(i) = m_r(cas).DatiFondSupVerEquRett.FondMstaY(i)
                            End If
                        Next
                    End If
                    ' *** SOLLEVAMENTO ***			
                    If (m_d(cas).TipoVerificaEqu And ModTipoVerificaEqu.Sollevamento) =
                                ModTipoVerificaEqu.Sollevamento Then
                        Dim i As Integer
                        For i = 0 To m_d.CasSolNumero(cas) - 1
                            ' asse X verticale
                            Dim nsta As Double
                            Dim nupl As Double
                            ' SollecitazioniTotaliUpl returns both forces by reference. The
                            ' stabilising one is stored negated, so a returned nsta of -120 is
                            ' stored as 120.
                            SollecitazioniTotaliUpl(cas, i, nsta, nupl)
                            m_r(cas).DatiFondSupVerEquRett.SollNsta(i) = -nsta
                            m_r(cas).DatiFondSupVerEquRett.SollNupl(i) = nupl
                        Next
                    End If
                Next

            Case IS2D.Forma.Circolare
                Dim pol As G3dPunto = m_d.Fondazione.PuntoSollecitazioni()
                Dim cas As Integer
                For cas = 0 To m_d.CasNumero - 1
                    ' ********************* EQUILIBRIO *****************************
                    Dim sest As SdcSestettoSol = Nothing
                    Dim feq As Geo.FsEquIdr = Nothing
                    If m_d(cas).UsaFsEquIdr Then feq = m_d(cas).FsEquIdr
                    ' *** RIBALTAMENTO ***
                    If m_d(cas).TipoVerificaEqu <> ModTipoVerificaEqu.Nessuna Then _
                        m_r(cas).DatiFondSupVerEquCirc = New RisEquilibrioCirc(m_d.CasSolNumero(cas))
                    If (m_d(cas).TipoVerificaEqu And ModTipoVerificaEqu.Ribaltamento) =
                                ModTipoVerificaEqu.Ribaltamento Then
                        Dim i As Integer
                        For i = 0 To m_d.CasSolNumero(cas) - 1
                            ' generico
                            sest = SollecitazioniTotaliEqu(cas, i, False)
                            ' For a circular footing the overturning axis comes from the resultant
                            ' moment computed with pol and FonCentro. Versore is called on it
                            ' before it is used as the axis.
                            Dim axr As G3dVettore = sest.RisultanteMomenti(pol, m_d.FonCentro)
                            axr.Versore()
                            ' A rotation of a quarter turn about Z gives the in-plan direction
                            ' across the axis. The two points half a diameter away along it are
                            ' opposite edge points. For example, with centre (0,0,0), diameter 2
                            ' and axx (1,0,0), the points are (-1,0,0) and (1,0,0).
                            Dim axx As G3dVettore = axr.Ruotato(Math.PI / 2, G3dVettore.VersoreKz)
                            Dim pext1 As G3dPunto = m_d.FonCentro - 0.5 * m_d.FonCerDiametro * axx
                            Dim pext2 As G3dPunto = m_d.FonCentro + 0.5 * m_d.FonCerDiametro * axx
                            Dim mrib As Double
                            Dim msta As Double
                            Geo.EquilibrioRibaltamento(sest, pol, axr, pext1, pext2, feq, mrib, msta)
                            m_r(cas).DatiFondSupVerEquCirc(i) = mrib
                            m_r(cas).DatiFondSupVerEquCirc.FondMsta(i) = msta


                            If m_d.Fondazione.SottofondoAttivo Then
                                ' The sottofondo uses its own stresses, so its overturning axis
                                ' and edge points can differ from the foundation's.
                                sest = SollecitazioniTotaliEqu(cas, i, True)
                                Dim axrsot As G3dVettore = sest.RisultanteMomenti(pol, m_d.FonCentro)
                                axrsot.Versore()
                                Dim axxsot As G3dVettore = axrsot.Ruotato(Math.PI / 2, G3dVettore.VersoreKz)
                                Dim pext1sot As G3dPunto = m_d.FonCentro - 0.5 * m_d.FonCerDiametro * axxsot
                                Dim pext2sot As G3dPunto = m_d.FonCentro + 0.5 * m_d.FonCerDiametro * axxsot
                                Dim mribsot As Double
                                Dim mstasot As Double
                                Geo.EquilibrioRibaltamento(sest, pol, axrsot, pext1sot, pext2sot, feq, mribsot, mstasot)
                                m_r(cas).DatiFondSupVerEquCirc.SottMrib(i) = mribsot
                                m_r(cas).DatiFondSupVerEquCirc.SottMsta(i) = mstasot
                            Else
                                ' Without a sottofondo, the foundation results are copied so that
                                ' SottMrib and SottMsta are populated in both branches.
                                m_r(cas).DatiFondSupVerEquCirc.SottMrib(i) = m_r(cas).DatiFondSupVerEquCirc(i)
                                m_r(cas).DatiFondSupVerEquCirc.SottMsta(i) = m_r(cas).DatiFondSupVerEquCirc.FondMsta(i)
                            End If
                        Next
                    End If
                    ' *** SOLLEVAMENTO ***			
                    If (m_d(cas).TipoVerificaEqu And ModTipoVerificaEqu.Sollevamento) =
                                ModTipoVerificaEqu.Sollevamento Then
                        Dim i As Integer
                        For i = 0 To m_d.CasSolNumero(cas) - 1
                            ' generico
                            Dim nsta As Double
                            Dim nupl As Double
                            ' This uses the same uplift scheme as the rectangular branch,
                            ' including the negated stabilising force.
                            SollecitazioniTotaliUpl(cas, i, nsta, nupl)
                            m_r(cas).DatiFondSupVerEquCirc.SollNsta(i) = -nsta
                            m_r(cas).DatiFondSupVerEquCirc.SollNupl(i) = nupl
                        Next
                    End If
                Next
        End Select

        ' *** OPZIONI di CALCOLO ***
        Dim opz As GeoFondSup.OpzCalcolo = GeneraOpzioniFondSup()

        ' *** SONDAGGIO GEOTECNICO ***
        Dim sdg As GeoSondStrPiana2d = m_d.Stratigrafia.SondaggioVerticale()

        ' *** GENERA CASI STRATIGRAFICI DRENATI ***
        Dim cas1 As GeoDatiFondSupCasoCarico() = GeneraCasiFondSup(Geo.Comportamento.Drenato)

        ' *** VERIFICHE DRENATE ***
        Select Case m_d.FonForma
            ' The drained pass uses opz, sdg and cas1 prepared above. Its array must hold at least
            ' PortNumero entries, because the loop indexes it up to PortNumero - 1.
            Case IS2D.Forma.Rettangolare
                ' Under Option Strict this assignment compiles only if the declared type of
                ' Fondazione converts implicitly to the rectangular interface, and likewise for
                ' the circular one below.
                Dim fon As IGeoFondSupRettangolare = m_d.Fondazione
                Dim ver1 As GeoDatiFondSupVerDrenRett() = GeoFondSup.CalcolaVerificheDrenate(fon, sdg, cas1, opz, eer)
                Dim i As Integer
                ' Drained results are stored position by position, so entry i of the returned
                ' array goes to Portate(i).
                For i = 0 To m_r.PortNumero - 1
                    m_r.Portate(i).DatiFondSupVerDrenRett = ver1(i)
                Next
            ' The circular branch mirrors the rectangular one and fills the circular drained slot
            ' of each Portate entry.
            Case IS2D.Forma.Circolare
                Dim fon As IGeoFondSupCircolare = m_d.Fondazione
                Dim ver1 As GeoDatiFondSupVerDrenCirc() = GeoFondSup.CalcolaVerificheDrenate(fon, sdg, cas1, opz, eer)
                Dim i As Integer
                For i = 0 To m_r.PortNumero - 1
                    m_r.Portate(i).DatiFondSupVerDrenCirc = ver1(i)
                Next
        End Select

        ' *** GENERA CASI STRATIGRAFICI NON DRENATI ***
        Dim cas2 As GeoDatiFondSupCasoCarico() = GeneraCasiFondSup(Geo.Comportamento.NonDrenato)

        ' *** VERIFICHE NON DRENATE ***
        Select Case m_d.FonForma
            ' The undrained pass repeats the scheme using cases built with NonDrenato behaviour.
            ' It shares the same options and profile with the drained pass.
            Case IS2D.Forma.Rettangolare
                Dim fon As IGeoFondSupRettangolare = m_d.Fondazione
                Dim ver2 As GeoDatiFondSupVerNonDrenRett() = GeoFondSup.CalcolaVerificheNonDrenate(fon, sdg, cas2, opz, eer)
                Dim i As Integer
                ' Entry i of the undrained array is stored in Portate(i) up to PortNumero - 1, so
                ' the array needs at least that many entries.
                For i = 0 To m_r.PortNumero - 1
                    m_r.Portate(i).DatiFondSupVerNonDrenRett = ver2(i)
                Next
            ' The circular undrained results fill the circular slot, and the rectangular slot is
            ' left as it was.
            Case IS2D.Forma.Circolare
                Dim fon As IGeoFondSupCircolare = m_d.Fondazione
                Dim ver2 As GeoDatiFondSupVerNonDrenCirc() = GeoFondSup.CalcolaVerificheNonDrenate(fon, sdg, cas2, opz, eer)
                Dim i As Integer
                For i = 0 To m_r.PortNumero - 1
                    m_r.Portate(i).DatiFondSupVerNonDrenCirc = ver2(i)
                Next
        End Select

        ' No result is checked here, so the caller receives True whenever the code gets this far.
        Return True

    End Function

    ''' <summary>
    ''' The drawing steps always run in this fixed order with the same dis and ind. The drawing data
    ''' and styles are created before any of the drawing calls.
    ''' </summary>
    Protected Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        CreaDatiPerDisegno(ind)
        CreaStiliDisegno(dis, ind)
        DisegnaTerreno(dis, ind)
        DisegnaFondazione(dis, ind)
        DisegnaPressioni(dis, ind)
        DisegnaSollecitazioni(dis, ind)
        DisegnaTesti(dis, ind)
    End Sub

End Class
