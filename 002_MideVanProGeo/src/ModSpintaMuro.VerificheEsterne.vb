' Computes the internal actions along three sets of wall sections and then runs the overall checks
' of overturning, bearing capacity and sliding, reading input from m_d and writing every result
' into m_r. CalcolaVerSollecitazioni walks the sections of GmMesn, GmMmsn and GmMvsn, adds the
' relevant push and pressure vectors to each section's own vector, and stores N, T and M per
' section. CalcolaVerRisultati then calls CalcolaMrib, CalcolaQlim and CalcolaHlim in turn. Each
' of these three collects its inputs and then picks a per-method routine from m_d.Metodo; each
' routine sets one pass/fail flag.
Imports MideVan.Geotecnica
Imports MideVan.Base

Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

#Region "Dati"

#End Region 'Dati

#Region "Risultati"

#End Region 'Risultati

#Region "Calcoli verifiche esterne"

    ''' <summary>
    ''' Fills three groups of N, T, M arrays, one value per section: VerNmen/VerTmen/VerMmen for
    ''' GmMesn, VerNmem/VerTmem/VerMmem for GmMmsn, and VerNmev/VerTmev/VerMmev for GmMvsn. Under
    ''' En1997p1 loads are built with GammaGs or GammaQs and passive pushes with 1/GammaRe. Every
    ''' other method passes 1.
    ''' </summary>
    Private Sub CalcolaVerSollecitazioni()
        Dim k, i As Int32
        Dim pt As G2dPunto
        Dim f, f1 As G2dVettApp
        ' Sized from the section count. When Numero is 0 the bound is -1, so each array is empty
        ' and the loop below does not run.
        Dim nyr(m_r.GmMesn.Numero - 1) As Double
        Dim tyr(m_r.GmMesn.Numero - 1) As Double
        Dim myr(m_r.GmMesn.Numero - 1) As Double
        'Setta array
        m_r.VerNmen = nyr
        m_r.VerTmen = tyr
        m_r.VerMmen = myr
        'Carichi stabilizzanti faccia Monte
        For i = 0 To m_r.GmMesn.Numero - 1
            ' Each section is represented by the midpoint of its paired points i in GmMep1 and
            ' GmMep0. The moment M of this section is taken about that point.
            pt = G2d.PuntoMedio(m_r.GmMep1.Punto(i), m_r.GmMep0.Punto(i), 0.5)
            f = m_r.GmMesn.Vettore(i)
            f = f.Clone
            'Curva spinta del terreno
            For k = 0 To m_r.VsTdina.Length - 1
                If m_r.VsTdina(k).y > pt.y Then
                    ' Entries flagged Nullo are skipped, but they do not stop the scan. Only a low
                    ' y does.
                    If Not m_r.VsTdina(k).Nullo Then
                        If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                            f1 = New G2dVettApp(m_r.VsTdina(k), m_d.DatiEC7.GammaGs)
                        Else
                            f1 = New G2dVettApp(m_r.VsTdina(k), 1)
                        End If
                        f = f.Risultante(f1)
                    End If
                Else
                    Exit For
                End If
            Next
            'Curva spinta dovuta ad acqua in falda
            For k = 0 To m_r.VsAdina.Length - 1
                If m_r.VsAdina(k).y > pt.y Then
                    If Not m_r.VsAdina(k).Nullo Then
                        If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                            f1 = New G2dVettApp(m_r.VsAdina(k), m_d.DatiEC7.GammaGs)
                        Else
                            f1 = New G2dVettApp(m_r.VsAdina(k), 1)
                        End If
                        f = f.Risultante(f1)
                    End If
                Else
                    Exit For
                End If
            Next
            'Carichi accidentali
            For k = 0 To m_r.VsCarm.Length - 1
                If m_r.VsCarm(k).y > pt.y Then
                    If Not m_r.VsCarm(k).Nullo Then
                        If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                            f1 = New G2dVettApp(m_r.VsCarm(k), m_d.DatiEC7.GammaQs)
                        Else
                            f1 = New G2dVettApp(m_r.VsCarm(k), 1)
                        End If
                        f = f.Risultante(f1)
                    End If
                Else
                    Exit For
                End If
            Next
            'Spinta passiva
            For k = 0 To m_r.VsTstatp.Length - 1
                If m_r.VsTstatp(k).y > pt.y Then
                    If Not m_r.VsTstatp(k).Nullo Then
                        If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                            ' Passive pushes are treated as resistances, so they get the
                            ' reciprocal of GammaRe rather than a load factor. With GammaRe = 1.4
                            ' the factor passed is about 0.714.
                            f1 = New G2dVettApp(m_r.VsTstatp(k), 1 / m_d.DatiEC7.GammaRe)
                        Else
                            f1 = New G2dVettApp(m_r.VsTstatp(k), 1)
                        End If
                        f = f.Risultante(f1)
                    End If
                Else
                    Exit For
                End If
            Next
            For k = 0 To m_r.VsAstatp.Length - 1
                If m_r.VsAstatp(k).y > pt.y Then
                    If Not m_r.VsAstatp(k).Nullo Then
                        If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                            f1 = New G2dVettApp(m_r.VsAstatp(k), 1 / m_d.DatiEC7.GammaRe)
                        Else
                            f1 = New G2dVettApp(m_r.VsAstatp(k), 1)
                        End If
                        f = f.Risultante(f1)
                    End If
                Else
                    Exit For
                End If
            Next
            'Setta valori
            m_r.VerNmen(i) = f.v
            m_r.VerTmen(i) = -f.u
            m_r.VerMmen(i) = f.Momento(pt)
        Next
        ' Fresh arrays are made for the second section set. Reusing nyr, tyr and myr would
        ' overwrite the values just stored for GmMesn.
        nyr = New Double(m_r.GmMmsn.Numero - 1) {}
        tyr = New Double(m_r.GmMmsn.Numero - 1) {}
        myr = New Double(m_r.GmMmsn.Numero - 1) {}
        'Setta array
        m_r.VerNmem = nyr
        m_r.VerTmem = tyr
        m_r.VerMmem = myr
        ' app sums the horizontal components u of all the pushes whose y lies strictly between
        ' GmMmp1.Punto(0).y and GmMmp0.Punto(1).y. That single total becomes N for every section
        ' of this set. Unlike the first loop there is no early exit: each entry is tested against
        ' both bounds, so order does not matter. With no sections app stays 0.
        Dim app As Double = 0
        If m_r.GmMmsn.Numero > 0 Then
            'Spinta dinamica del terreno
            For k = 0 To m_r.VsTdina.Length - 1
                If m_r.VsTdina(k).y > m_r.GmMmp1.Punto(0).y Then
                    If m_r.VsTdina(k).y < m_r.GmMmp0.Punto(1).y Then
                        If Not m_r.VsTdina(k).Nullo Then
                            If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                                f1 = New G2dVettApp(m_r.VsTdina(k), m_d.DatiEC7.GammaGs)
                            Else
                                f1 = New G2dVettApp(m_r.VsTdina(k), 1)
                            End If
                            app += f1.u
                        End If
                    End If
                End If
            Next
            'Spinta dinamica dell'acqua in falda
            For k = 0 To m_r.VsAdina.Length - 1
                If m_r.VsAdina(k).y > m_r.GmMmp1.Punto(0).y Then
                    If m_r.VsAdina(k).y < m_r.GmMmp0.Punto(1).y Then
                        If Not m_r.VsAdina(k).Nullo Then
                            If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                                f1 = New G2dVettApp(m_r.VsAdina(k), m_d.DatiEC7.GammaGs)
                            Else
                                f1 = New G2dVettApp(m_r.VsAdina(k), 1)
                            End If
                            app += f1.u
                        End If
                    End If
                End If
            Next
            'Carichi accidentali
            For k = 0 To m_r.VsCarm.Length - 1
                If m_r.VsCarm(k).y > m_r.GmMmp1.Punto(0).y Then
                    If m_r.VsCarm(k).y < m_r.GmMmp0.Punto(1).y Then
                        If Not m_r.VsCarm(k).Nullo Then
                            If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                                f1 = New G2dVettApp(m_r.VsCarm(k), m_d.DatiEC7.GammaQs)
                            Else
                                f1 = New G2dVettApp(m_r.VsCarm(k), 1)
                            End If
                            app += f1.u
                        End If
                    End If
                End If
            Next
        End If

        For i = 0 To m_r.GmMmsn.Numero - 1
            m_r.VerNmem(i) = app
        Next
        'Carichi stabilizzanti mensola di Monte
        For i = 0 To m_r.GmMmsn.Numero - 1
            ' For this set the section midpoint is found the same way. Contributions are selected
            ' by x rather than by y: only vectors with x greater than pt.x are added. There is no
            ' ordering assumption because every entry is tested.
            pt = G2d.PuntoMedio(m_r.GmMmp1.Punto(i), m_r.GmMmp0.Punto(i), 0.5)
            f = m_r.GmMmsn.Vettore(i)
            f = f.Clone
            'Pressione verticale
            For k = 0 To m_r.VsPprom.Length - 1
                If m_r.VsPprom(k).x > pt.x And Not m_r.VsPprom(k).Nullo Then
                    ' VsPprom is added as it stands, with no partial factor under any method.
                    f = f.Risultante(m_r.VsPprom(k))
                End If
            Next
            'Carichi derivanti da spinta sismica dinamica
            For k = 0 To m_r.VsSsidr.Length - 1
                If m_r.VsSsidr(k).x > pt.x And Not m_r.VsSsidr(k).Nullo Then
                    If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                        f1 = New G2dVettApp(m_r.VsSsidr(k), m_d.DatiEC7.GammaGs)
                    Else
                        f1 = New G2dVettApp(m_r.VsSsidr(k), 1)
                    End If
                    f = f.Risultante(f1)
                End If
            Next
            'Pressione di strato dovuta a pressione al contorno
            For k = 0 To m_r.VerPt.Length - 1
                If m_r.VerPt(k).x > pt.x And Not m_r.VerPt(k).Nullo Then
                    ' Each VerPt entry is paired by the same index k with GmApbm.Vettore(k), whose
                    ' Modulo is passed as the factor. GmApbm must therefore hold at least as many
                    ' vectors as VerPt.
                    f1 = New G2dVettApp(m_r.VerPt(k), m_r.GmApbm.Vettore(k).Modulo)
                    f = f.Risultante(f1)
                End If
            Next
            'Setta valori
            m_r.VerTmem(i) = -f.v
            m_r.VerMmem(i) = f.Momento(pt)
        Next
        nyr = New Double(m_r.GmMvsn.Numero - 1) {}
        tyr = New Double(m_r.GmMvsn.Numero - 1) {}
        myr = New Double(m_r.GmMvsn.Numero - 1) {}
        'Setta array
        m_r.VerNmev = nyr
        m_r.VerTmev = tyr
        m_r.VerMmev = myr
        ' app must be reset, because it still holds the total used for the GmMmsn sections.
        app = 0
        If m_r.GmMvsn.Numero > 0 Then
            'Spinta passiva
            For k = 0 To m_r.VsTstatp.Length - 1
                ' Only passive pushes between GmMvp1.Punto(0).y and GmMvp0.Punto(0).y are counted.
                ' Their u is subtracted, so N for these sections has the opposite sign convention
                ' to the GmMmsn set.
                If m_r.VsTstatp(k).y > m_r.GmMvp1.Punto(0).y Then
                    If m_r.VsTstatp(k).y < m_r.GmMvp0.Punto(0).y Then
                        If Not m_r.VsTstatp(k).Nullo Then
                            If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                                f1 = New G2dVettApp(m_r.VsTstatp(k), 1 / m_d.DatiEC7.GammaRe)
                            Else
                                f1 = New G2dVettApp(m_r.VsTstatp(k), 1)
                            End If
                            app -= f1.u
                        End If
                    End If
                End If
            Next
            For k = 0 To m_r.VsAstatp.Length - 1
                If m_r.VsAstatp(k).y > m_r.GmMvp1.Punto(0).y Then
                    If m_r.VsAstatp(k).y < m_r.GmMvp0.Punto(0).y Then
                        If Not m_r.VsAstatp(k).Nullo Then
                            If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                                f1 = New G2dVettApp(m_r.VsAstatp(k), 1 / m_d.DatiEC7.GammaRe)
                            Else
                                f1 = New G2dVettApp(m_r.VsAstatp(k), 1)
                            End If
                            app -= f1.u
                        End If
                    End If
                End If
            Next
        End If

        For i = 0 To m_r.GmMvsn.Numero - 1
            m_r.VerNmev(i) = app
        Next
        'Carichi stabilizzanti faccia Valle
        For i = 0 To m_r.GmMvsn.Numero - 1
            pt = G2d.PuntoMedio(m_r.GmMvp1.Punto(i), m_r.GmMvp0.Punto(i), 0.5)
            f = m_r.GmMvsn.Vettore(i)
            f = f.Clone
            'Pressione verticale
            For k = 0 To m_r.VsPprov.Length - 1
                ' This mirrors the GmMmsn loop: contributions whose x is less than pt.x are added,
                ' that is, those on the other side of the section.
                If m_r.VsPprov(k).x < pt.x And Not m_r.VsPprov(k).Nullo Then
                    f = f.Risultante(m_r.VsPprov(k))
                End If
            Next
            'Carichi derivanti da spinta sismica dinamica
            For k = 0 To m_r.VsSsidr.Length - 1
                If m_r.VsSsidr(k).x < pt.x And Not m_r.VsSsidr(k).Nullo Then
                    If m_d.Metodo = ModSpintaMuro.ModMetodo.En1997p1 Then
                        f1 = New G2dVettApp(m_r.VsSsidr(k), m_d.DatiEC7.GammaGs)
                    Else
                        f1 = New G2dVettApp(m_r.VsSsidr(k), 1)
                    End If
                    f = f.Risultante(f1)
                End If
            Next
            'Pressione di strato dovuta a pressione al contorno
            For k = 0 To m_r.VerPt.Length - 1
                If m_r.VerPt(k).x < pt.x And Not m_r.VerPt(k).Nullo Then
                    f1 = New G2dVettApp(m_r.VerPt(k), m_r.GmApbm.Vettore(k).Modulo)
                    f = f.Risultante(f1)
                End If
            Next
            'Setta valori
            m_r.VerTmev(i) = f.v
            m_r.VerMmev(i) = -f.Momento(pt)
        Next
    End Sub

#End Region 'Calcoli verifiche esterne

#Region "Calcoli verifiche risultati"

    ''' <summary>
    ''' The three checks run in this order. Each writes its own results and flag in m_r. CalcolaQlim
    ''' and CalcolaHlim both read m_r.VerRt.
    ''' </summary>
    Private Sub CalcolaVerRisultati()
        'Calcolo momento stabilizzante e ribaltante
        CalcolaMrib()
        'Calcolo carico limite in fondazione
        CalcolaQlim()
        'Calcolo verifica scorrimento
        CalcolaHlim()
    End Sub

    ''' <summary>
    ''' Takes moments of the resultant vectors about PuntoInferioreValle and sorts them by sign.
    ''' Positive moments add to VerMdes. Zero and negative ones add to VerMsta, which therefore
    ''' never ends above 0. With moments +30, -50 and +10, VerMdes = 40 and VerMsta = -50. If Metodo
    ''' matches no case, VerMomOk keeps its previous value.
    ''' </summary>
    Private Sub CalcolaMrib()
        'Calcolo versore di momento
        Dim pt As G2dPunto = m_d.Muro.PuntoInferioreValle()
        ' Both totals are reset because they are accumulated with +=. A second run would otherwise
        ' add onto the first.
        m_r.VerMsta = 0
        m_r.VerMdes = 0
        'Spinta esercitata dal terreno   
        Dim mom As Double = m_r.VerTsa.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerTda.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        'Spinta esercitata dall'acqua in falda
        mom = m_r.VerAsa.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerAda.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerCsm.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerTsp.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerAsp.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        'Carico sulla mensola di monte
        mom = m_r.VerPpm.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerPpv.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        'Spinta sismica dinamica
        mom = m_r.VerSsi.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerMs.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        mom = m_r.VerMd.Momento(pt)
        If mom > 0 Then
            m_r.VerMdes += mom
        Else
            m_r.VerMsta += mom
        End If
        'A seconda dell'approccio 
        Select Case m_d.Metodo
            Case ModSpintaMuro.ModMetodo.DMLLPP13mar88
                CalcolaMribMet0()
            Case ModSpintaMuro.ModMetodo.En1997p1
                CalcolaMribMet1()
            Case ModSpintaMuro.ModMetodo.Opcm3274
                CalcolaMribMet2()
            Case ModSpintaMuro.ModMetodo.En1998p5
                CalcolaMribMet3()
        End Select
    End Sub
    Private Sub CalcolaMribMet0()
        ' The comparison uses magnitudes because VerMsta is non-positive. The destabilizing moment
        ' is amplified by CoefMRib. With VerMdes = 40, VerMsta = -50 and CoefMRib = 1.5: 60 > 50,
        ' so the check fails. Equality passes.
        If Math.Abs(m_r.VerMdes) * m_d.DatiDM88.CoefMRib > Math.Abs(m_r.VerMsta) Then
            m_r.VerMomOk = False
        Else
            m_r.VerMomOk = True
        End If
    End Sub
    ''' <summary>
    ''' This is a plain comparison of magnitudes with no extra coefficient. CalcolaMribMet2 and
    ''' CalcolaMribMet3 apply the same test.
    ''' </summary>
    Private Sub CalcolaMribMet1()
        If Math.Abs(m_r.VerMdes) > Math.Abs(m_r.VerMsta) Then
            m_r.VerMomOk = False
        Else
            m_r.VerMomOk = True
        End If
    End Sub
    Private Sub CalcolaMribMet2()
        If Math.Abs(m_r.VerMdes) > Math.Abs(m_r.VerMsta) Then
            m_r.VerMomOk = False
        Else
            m_r.VerMomOk = True
        End If
    End Sub
    Private Sub CalcolaMribMet3()
        If Math.Abs(m_r.VerMdes) > Math.Abs(m_r.VerMsta) Then
            m_r.VerMomOk = False
        Else
            m_r.VerMomOk = True
        End If
    End Sub

    Private Sub CalcolaQlim()
        Dim B, L As Double
        Dim N, M, T As Double
        Dim fi As Double
        Dim szv As Double
        Dim g1, q1 As Double
        ' Inverti is called on the result of Clone rather than on m_r.VerRt, which CalcolaHlim
        ' reads afterwards.
        Dim rt As G2dVettApp = m_r.VerRt.Clone
        'Setta valori
        Dim pt As G2dPunto = m_d.Muro.PuntoMedioBaseInf
        m_r.VerQapp = 0
        m_r.VerQamm = 0
        'Variabili verifica
        rt.Inverti()
        ' The actions of the inverted resultant are rescaled by Lunghezza / LarghezzaRif. With
        ' rt.v = 200, Lunghezza = 10 and LarghezzaRif = 1, N = 2000. M is taken about the midpoint
        ' of the lower base.
        M = rt.Momento(pt) * m_d.Muro.Lunghezza / m_d.LarghezzaRif
        N = rt.v * m_d.Muro.Lunghezza / m_d.LarghezzaRif
        T = rt.u * m_d.Muro.Lunghezza / m_d.LarghezzaRif
        B = m_d.Muro.BaseInf
        L = m_d.Muro.Lunghezza
        'Verifica 
        If m_d.TerrenoFondazione.AttivaQlim Then
            szv = m_d.TerrenoFondazione.AltezzaValle
        Else
            szv = 0
        End If
        fi = m_d.TerrenoFondazione.Fi
        ' The unit weight is Gt minus the fluid Gw when the first water table is active. Otherwise
        ' it is Gd. Falda(0) must exist in either case.
        If m_d.Stratigrafia.Falda(0).Attiva Then
            g1 = m_d.TerrenoFondazione.Gt - m_d.Stratigrafia.Falda(0).Fluido.Gw
        Else
            g1 = m_d.TerrenoFondazione.Gd
        End If
        ' q1 is the vertical stress TensSigma1v0 evaluated at the lower downslope corner of the
        ' wall. The routines below use it as the overburden term.
        q1 = m_d.TerrenoFondazione.TensSigma1v0(m_d.Muro.PuntoInferioreValle.x, m_d.Muro.PuntoInferioreValle.y, m_d.Muro, m_d.Stratigrafia)
        Select Case m_d.Metodo
            Case ModSpintaMuro.ModMetodo.DMLLPP13mar88
                CalcolaQlimMet0(N, M, T, B, L, szv, fi, g1, q1)
            Case ModSpintaMuro.ModMetodo.En1997p1
                CalcolaQlimMet1(N, M, T, B, L, szv, fi, g1, q1)
            Case ModSpintaMuro.ModMetodo.Opcm3274
                CalcolaQlimMet2(N, M, T, B, L, szv, fi, g1, q1)
            Case ModSpintaMuro.ModMetodo.En1998p5
                CalcolaQlimMet3(N, M, T, B, L, szv, fi, g1, q1)
        End Select
    End Sub
    ''' <summary>
    ''' Geo.QlimBrinchHansen returns the acting value in VerQapp and the limit in VerQamm, which are
    ''' read right after the call.
    ''' </summary>
    Private Sub CalcolaQlimMet0(ByVal N As Double, ByVal M As Double, ByVal T As Double, ByVal B As Double, ByVal L As Double, ByVal D As Double, ByVal fi As Double, ByVal g1 As Double, ByVal q1 As Double)
        'Verifica D.M. 11 marzo 1988
        'Verifica condizione "a breve" secondo il criterio della portanza limite
        Geo.QlimBrinchHansen(B, L, D, 0, 0, fi, 0, g1, q1, N, M, T, m_r.VerQapp, m_r.VerQamm)
        ' Only the part of the limit above q1 is divided by CoefQlim. With q1 = 20, limit 320 and
        ' CoefQlim = 3, VerQamm = 20 + 300 / 3 = 120.
        m_r.VerQamm = q1 + (m_r.VerQamm - q1) / m_d.DatiDM88.CoefQlim
        'Verifica della portanza limite
        If m_r.VerQapp > m_r.VerQamm Then
            m_r.VerQlimOk = False
        Else
            m_r.VerQlimOk = True
        End If
    End Sub
    ''' <summary>
    ''' Under EC7 the friction angle is replaced by DatiEC7.Fid before the call. The excess over q1
    ''' is then divided by GammaRv instead of CoefQlim.
    ''' </summary>
    Private Sub CalcolaQlimMet1(ByVal N As Double, ByVal M As Double, ByVal T As Double, ByVal B As Double, ByVal L As Double, ByVal D As Double, ByVal fi As Double, ByVal g1 As Double, ByVal q1 As Double)
        'EC7
        fi = m_d.DatiEC7.Fid(fi)
        'Verifica condizione "a breve" secondo il criterio della portanza limite
        Geo.QlimBrinchHansen(B, L, D, 0, 0, fi, 0, g1, q1, N, M, T, m_r.VerQapp, m_r.VerQamm)
        m_r.VerQamm = q1 + (m_r.VerQamm - q1) / m_d.DatiEC7.GammaRv
        'Verifica della portanza limite
        If m_r.VerQapp > m_r.VerQamm Then
            m_r.VerQlimOk = False
        Else
            m_r.VerQlimOk = True
        End If
    End Sub
    ''' <summary>
    ''' The limit from QlimBrinchHansen is used unchanged, with no coefficient applied.
    ''' </summary>
    Private Sub CalcolaQlimMet2(ByVal N As Double, ByVal M As Double, ByVal T As Double, ByVal B As Double, ByVal L As Double, ByVal D As Double, ByVal fi As Double, ByVal g1 As Double, ByVal q1 As Double)
        'Circolare OPCM 3274
        'Verifica condizione "a breve" secondo il criterio della portanza limite
        Geo.QlimBrinchHansen(B, L, D, 0, 0, fi, 0, g1, q1, N, M, T, m_r.VerQapp, m_r.VerQamm)
        'Verifica della portanza limite
        If m_r.VerQapp > m_r.VerQamm Then
            m_r.VerQlimOk = False
        Else
            m_r.VerQlimOk = True
        End If
    End Sub
    ''' <summary>
    ''' g1 is divided by 9.81 before being passed on. D and q1 are not used here. The forces and
    ''' moment go in divided by L, and Agd goes in divided by 100.
    ''' </summary>
    Private Sub CalcolaQlimMet3(ByVal N As Double, ByVal M As Double, ByVal T As Double, ByVal B As Double, ByVal L As Double, ByVal D As Double, ByVal fi As Double, ByVal g1 As Double, ByVal q1 As Double)
        Dim gt As Double
        gt = g1 / 9.81
        m_r.VerQapp = NorEC8p5v2001.CalcolaQlimNonCoe(fi, m_d.DatiEC8.GammaFi, gt, m_d.DatiEC8.Agd / 100, B, 0, N / L, T / L, M / L)
        ' The limit is fixed at 1, so the value returned by CalcolaQlimNonCoe passes only if it
        ' does not exceed 1.
        m_r.VerQamm = 1
        'Verifica della portanza limite
        If m_r.VerQapp > m_r.VerQamm Then
            m_r.VerQlimOk = False
        Else
            m_r.VerQlimOk = True
        End If
    End Sub

    ''' <summary>
    ''' N and T are taken as absolute values of VerRt, so the direction of the resultant does not
    ''' affect the sliding check. The per-method routines use fi scaled by RappAttrito as the base
    ''' friction angle.
    ''' </summary>
    Private Sub CalcolaHlim()
        Dim N, T As Double
        Dim fi As Double
        Dim dsufi As Double
        'Setta valori
        Dim pt As G2dPunto = m_d.Muro.PuntoMedioBaseInf
        m_r.VerHapp = 0
        m_r.VerHamm = 0
        'Variabili verifica
        N = Math.Abs(m_r.VerRt.v)
        T = Math.Abs(m_r.VerRt.u)
        fi = m_d.TerrenoFondazione.Fi
        dsufi = m_d.TerrenoFondazione.RappAttrito
        Select Case m_d.Metodo
            Case ModSpintaMuro.ModMetodo.DMLLPP13mar88
                CalcolaHlimMet0(N, T, fi, dsufi)
            Case ModSpintaMuro.ModMetodo.En1997p1
                CalcolaHlimMet1(N, T, fi, dsufi)
            Case ModSpintaMuro.ModMetodo.Opcm3274
                CalcolaHlimMet2(N, T, fi, dsufi)
            Case ModSpintaMuro.ModMetodo.En1998p5
                CalcolaHlimMet3(N, T, fi, dsufi)
        End Select
    End Sub
    Private Sub CalcolaHlimMet0(ByVal N As Double, ByVal T As Double, ByVal fi As Double, ByVal dsufi As Double)
        'Verifica D.M. 11 marzo 1988
        m_r.VerHapp = T
        ' The interface angle is dsufi times fi in degrees, converted to radians. With fi = 30 and
        ' dsufi = 2/3 the angle is 20°, and N = 100 gives VerHamm ≈ 36.4. With T = 30 and CoefHTra
        ' = 1.3: 39 > 36.4, so the check fails.
        m_r.VerHamm = N * Math.Tan(dsufi * fi * Math.PI / 180)
        If Math.Abs(m_r.VerHapp) * m_d.DatiDM88.CoefHTra > Math.Abs(m_r.VerHamm) Then
            m_r.VerHlimOk = False
        Else
            m_r.VerHlimOk = True
        End If
    End Sub
    Private Sub CalcolaHlimMet1(ByVal N As Double, ByVal T As Double, ByVal fi As Double, ByVal dsufi As Double)
        'EC7
        'Verifica 
        fi = m_d.DatiEC7.Fid(fi)
        m_r.VerHapp = T
        ' The design angle from DatiEC7.Fid is used, and the resistance is divided by GammaRh. The
        ' acting T is compared without a coefficient.
        m_r.VerHamm = N * Math.Tan(dsufi * fi * Math.PI / 180) / m_d.DatiEC7.GammaRh
        If Math.Abs(m_r.VerHapp) > Math.Abs(m_r.VerHamm) Then
            m_r.VerHlimOk = False
        Else
            m_r.VerHlimOk = True
        End If
    End Sub
    Private Sub CalcolaHlimMet2(ByVal N As Double, ByVal T As Double, ByVal fi As Double, ByVal dsufi As Double)
        'Circolare OPCM 3274
        'Verifica 
        m_r.VerHapp = T
        ' This is the same friction resistance as the DM88 routine, but T is compared without
        ' CoefHTra.
        m_r.VerHamm = N * Math.Tan(dsufi * fi * Math.PI / 180)
        If Math.Abs(m_r.VerHapp) > Math.Abs(m_r.VerHamm) Then
            m_r.VerHlimOk = False
        Else
            m_r.VerHlimOk = True
        End If
    End Sub
    Private Sub CalcolaHlimMet3(ByVal N As Double, ByVal T As Double, ByVal fi As Double, ByVal dsufi As Double)
        'EC8
        fi = m_d.DatiEC8.Fid(fi)
        m_r.VerHapp = T
        m_r.VerHamm = N * Math.Tan(dsufi * fi * Math.PI / 180)
        If Math.Abs(m_r.VerHapp) > Math.Abs(m_r.VerHamm) Then
            m_r.VerHlimOk = False
        Else
            m_r.VerHlimOk = True
        End If
    End Sub
#End Region 'Calcoli verifiche risultati

End Class 'ModSpintaMuro
