Imports System.Drawing

''' <summary>
''' Metodo di calcolo della resistenza trasversale laterale secondo Brinch Hansen per terreni non coesivi
''' </summary>
<Serializable()>
Public NotInheritable Class GeoPaloMetTrBrinchHansen
    Inherits GeoPaloMetTr

#Region "Shared"

    ''' <summary>
    ''' Descrizione sintetica
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Brinch Hansen"
    End Function

    ''' <summary>
    ''' Descrizione sintetica
    ''' </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "La resistenza trasversale laterale viene calcolata secondo le indicazioni proposte da Brinch Hansen (1961), mutuate dalla teoria della spinta dei terreni."
    End Function

    ''' <summary>
    ''' Aggiunge ad un Relazione Elaborato la descrizione del metodo
    ''' </summary>
    ''' <param name="rl">Relazione o paragrafo dove inserire il testo</param>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim rp As New RelEParagrafo(rl)
        rp.Inserisci("Nel caso di un terreno non coesivo è possibile fare riferimento ai suggerimenti di Brinch Hansen (1961), mutuata dalla teoria della spinta dei terreni. ")
        ' Text inserted with Indice is set as a subscript, so the sentence reads pl = q Kq +
        ' c' Kc.
        rp.Inserisci("In questo caso la variazione della resistenza limite laterale con la profondità lungo il palo assume l'espressione p")
        rp.Inserisci("l", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" = q K")
        rp.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" + c' K")
        rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" dove q è la pressione verticale efficace litostatica, c' la coesione efficace")
        rp.Inserisci(" ed i coefficienti K")
        rp.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci("e K")
        rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci("sono funzioni dell’angolo di attrito ")
        ' The letter is written in the Greek character type to show the friction angle symbol.
        rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci(" e del rapporto z/D.")
    End Sub

    ''' <summary>
    ''' Determina se il metodo è indicato per la modalità di esecuzione e la classe di terreno
    ''' </summary>
    ''' <param name="ms">Modalitàdi esecuzione</param>
    ''' <param name="ct">Classe di terreno</param>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        ' Controllo categoria
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then

            ' Controllo modalità 
            Select Case ms
                ' All three Case groups return the same value. Any mode not listed, and any
                ' category other than TerraAGranaGrossa, falls through to NonIndicato.
                Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo
                    Return Geo.MCalIndicazione.Indicato
            End Select

        End If

        Return Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>
    ''' Determina se il metodo è indicato per la modalità di esecuzione e la classe di terreno
    ''' </summary>
    ''' <param name="ms">Modalitàdi esecuzione</param>
    ''' <param name="ct">Classe di roccia</param>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        ' Rock is never suitable for this method.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>
    ''' Calcola Kc
    ''' </summary>
    ''' <param name="zd">Profondità rapportata a B</param>
    ''' <param name="fi">Angolo di resistenza al taglio</param>
    Public Overloads Shared Function CalcolaKc(ByVal zd As Double, ByVal fi As Double) As Double

        ' Controllo validità
        If fi <= 0 Or zd < 0 Then Return 0

        ' Intervalli intorno all'angolo d'interesse
        Dim fi1, fi2 As Double
        ' Each band holds six table values. kct1, kct2 and kcs1 are taken at the lower angle
        ' fi1, for z/D of 0, 5 and 20 or more. kcc1, kcc2 and kcs2 are taken at the upper
        ' angle fi2, for the same depths. Up to 45 degrees each band's lower-angle values
        ' equal the previous band's upper-angle values, so the result is continuous across the
        ' 5 degree steps. Kc is 0 at z/D = 0 for every angle. An fi of zero or less, or a
        ' negative zd, has already returned 0.
        Dim kct1, kct2, kcs1 As Double
        Dim kcc1, kcc2, kcs2 As Double
        ' Each band includes its upper bound. For example, fi = 30 falls in the 25-30 band
        ' with weight 1 and yields the 30 degree values exactly.
        If 0 < fi And fi <= 5 Then
            fi1 = 0 : fi2 = 5
            kct1 = 0 : kct2 = 6
            kcs1 = 8.14 : kcc1 = 0 : kcc2 = 8 : kcs2 = 10.2
        ElseIf 5 < fi And fi <= 10 Then
            fi1 = 5 : fi2 = 10
            kct1 = 0 : kct2 = 8
            kcs1 = 10.2 : kcc1 = 0 : kcc2 = 10 : kcs2 = 13.2
        ElseIf 10 < fi And fi <= 15 Then
            fi1 = 10 : fi2 = 15
            kct1 = 0 : kct2 = 10
            kcs1 = 13.2 : kcc1 = 0 : kcc2 = 13 : kcs2 = 17.6
        ElseIf 15 < fi And fi <= 20 Then
            fi1 = 15 : fi2 = 20
            kct1 = 0 : kct2 = 13
            kcs1 = 17.6 : kcc1 = 0 : kcc2 = 18 : kcs2 = 24.5
        ElseIf 20 < fi And fi <= 25 Then
            fi1 = 20 : fi2 = 25
            kct1 = 0 : kct2 = 18
            kcs1 = 24.5 : kcc1 = 0 : kcc2 = 25 : kcs2 = 36.8
        ElseIf 25 < fi And fi <= 30 Then
            fi1 = 25 : fi2 = 30
            kct1 = 0 : kct2 = 25
            kcs1 = 36.8 : kcc1 = 0 : kcc2 = 38 : kcs2 = 61.4
        ElseIf 30 < fi And fi <= 35 Then
            fi1 = 30 : fi2 = 35
            kct1 = 0 : kct2 = 38
            kcs1 = 61.4 : kcc1 = 0 : kcc2 = 60 : kcs2 = 118
        ElseIf 35 < fi And fi <= 40 Then
            fi1 = 35 : fi2 = 40
            kct1 = 0 : kct2 = 60
            kcs1 = 118 : kcc1 = 0 : kcc2 = 90 : kcs2 = 272
        ElseIf 40 < fi And fi <= 45 Then
            fi1 = 40 : fi2 = 45
            kct1 = 0 : kct2 = 90
            kcs1 = 272 : kcc1 = 0 : kcc2 = 160 : kcs2 = 759
        Else
            ' Above 45 degrees fi2 is set to fi itself. The angle weight (fi - fi1)/(fi2 -
            ' fi1) is then 1, so only kcc1, kcc2 and kcs2 are used and the result no longer
            ' grows with fi.
            fi1 = 45 : fi2 = fi
            kct1 = 0 : kct2 = 160
            kcs1 = 759 : kcc1 = 0 : kcc2 = 489 : kcs2 = 759
        End If

        ' Cacolo intermedio
        If zd >= 20 Then Return kcs1 + (fi - fi1) * (kcs2 - kcs1) / (fi2 - fi1)
        ' From z/D 20 on, only kcs1 and kcs2 are used, interpolated on the angle and returned
        ' above. Below 20, each angle edge follows two straight segments in z/D, one from 0 to
        ' 5 and one from 5 to 20, meeting at kct2 or kcc2.
        Dim kct, kcc As Double
        If zd <= 5 Then
            kct = kct1 + (zd - 0) * (kct2 - kct1) / 5
        Else
            kct = kct2 + (zd - 5) * (kcs1 - kct2) / 15
        End If
        If zd <= 5 Then
            kcc = kcc1 + (zd - 0) * (kcc2 - kcc1) / 5
        Else
            kcc = kcc2 + (zd - 5) * (kcs2 - kcc2) / 15
        End If

        ' This is the final linear blend on the angle. Example with zd = 10 and fi = 27.5
        ' (band 25-30): kct = 25 + 5*(36.8-25)/15 = 28.93 and kcc = 38 + 5*(61.4-38)/15 =
        ' 45.8, so Kc = 28.93 + 2.5*(45.8-28.93)/5 = 37.37.
        Return kct + (fi - fi1) * (kcc - kct) / (fi2 - fi1)

    End Function

    ''' <summary>
    ''' Calcola Kq
    ''' </summary>
    ''' <param name="zd">Profondità rapportata a B</param>
    ''' <param name="fi">Angolo di resistenza al taglio</param>
    Public Overloads Shared Function CalcolaKq(ByVal zd As Double, ByVal fi As Double) As Double

        ' Controllo validità
        If fi <= 0 Or zd < 0 Then Return 0

        ' Intervalli intorno all'angolo d'interesse
        Dim fi1, fi2 As Double
        ' This uses the same band layout and the same depth breakpoints 0, 5 and 20 as
        ' CalcolaKc, with the Kq table. Unlike Kc, Kq at z/D = 0 is not zero once fi is above
        ' 0.
        Dim kct1, kct2, kcs1 As Double
        Dim kcc1, kcc2, kcs2 As Double
        If 0 < fi And fi <= 5 Then
            fi1 = 0 : fi2 = 5
            kct1 = 0 : kct2 = 0
            kcs1 = 0 : kcc1 = 0.4 : kcc2 = 0.6 : kcs2 = 0.82
        ElseIf 5 < fi And fi <= 10 Then
            fi1 = 5 : fi2 = 10
            kct1 = 0.4 : kct2 = 0.6
            kcs1 = 0.82 : kcc1 = 1 : kcc2 = 1.5 : kcs2 = 1.93
        ElseIf 10 < fi And fi <= 15 Then
            fi1 = 10 : fi2 = 15
            kct1 = 1 : kct2 = 1.5
            kcs1 = 1.93 : kcc1 = 1.9 : kcc2 = 2.7 : kcs2 = 3.5
        ElseIf 15 < fi And fi <= 20 Then
            fi1 = 15 : fi2 = 20
            kct1 = 1.9 : kct2 = 2.7
            kcs1 = 3.5 : kcc1 = 2.5 : kcc2 = 4 : kcs2 = 5.88
        ElseIf 20 < fi And fi <= 25 Then
            fi1 = 20 : fi2 = 25
            kct1 = 2.5 : kct2 = 4
            kcs1 = 5.88 : kcc1 = 3.7 : kcc2 = 6 : kcs2 = 9.91
        ElseIf 25 < fi And fi <= 30 Then
            fi1 = 25 : fi2 = 30
            kct1 = 3.7 : kct2 = 6
            kcs1 = 9.91 : kcc1 = 5.2 : kcc2 = 9.5 : kcs2 = 17.7
        ElseIf 30 < fi And fi <= 35 Then
            fi1 = 30 : fi2 = 35
            kct1 = 5.2 : kct2 = 9.5
            kcs1 = 17.7 : kcc1 = 7.5 : kcc2 = 14.5 : kcs2 = 35.3
        ElseIf 35 < fi And fi <= 40 Then
            fi1 = 35 : fi2 = 40
            kct1 = 7.5 : kct2 = 14.5
            kcs1 = 35.3 : kcc1 = 12 : kcc2 = 22 : kcs2 = 81.4
        ElseIf 40 < fi And fi <= 45 Then
            fi1 = 40 : fi2 = 45
            kct1 = 12 : kct2 = 22
            kcs1 = 81.4 : kcc1 = 20 : kcc2 = 34 : kcs2 = 222
        Else
            ' As in CalcolaKc, above 45 degrees the angle weight is 1, so only the kcc1, kcc2
            ' and kcs2 row counts.
            fi1 = 45 : fi2 = fi
            kct1 = 20 : kct2 = 34
            kcs1 = 222 : kcc1 = 80 : kcc2 = 115.5 : kcs2 = 222
        End If

        ' Cacolo intermedio
        If zd >= 20 Then Return kcs1 + (fi - fi1) * (kcs2 - kcs1) / (fi2 - fi1)
        Dim kct, kcc As Double
        If zd <= 5 Then
            kct = kct1 + (zd - 0) * (kct2 - kct1) / 5
        Else
            kct = kct2 + (zd - 5) * (kcs1 - kct2) / 15
        End If
        If zd <= 5 Then
            kcc = kcc1 + (zd - 0) * (kcc2 - kcc1) / 5
        Else
            kcc = kcc2 + (zd - 5) * (kcs2 - kcc2) / 15
        End If

        ' Example with zd = 2.5 and fi = 32.5 (band 30-35): kct = 5.2 + 2.5*(9.5-5.2)/5 = 7.35
        ' and kcc = 7.5 + 2.5*(14.5-7.5)/5 = 11, so Kq = 7.35 + 2.5*(11-7.35)/5 = 9.18.
        Return kct + (fi - fi1) * (kcc - kct) / (fi2 - fi1)

    End Function

#End Region

    ''' <summary>
    ''' Costruttore di default 
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Costruttore di copia
    ''' <param name="m">Istanza da copiare</param>
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetTrBrinchHansen)
        MyBase.New(m)
    End Sub

    ''' <summary>
    ''' Computes pl = sigma'v*Kq + c*Kc for every entry of the layer's series (CuNumero entries)
    ''' and stores each result in QcPlc column ipl. sigma'v is the same for every entry, so the
    ''' entries differ only in c and fi. Example: sigma'v = 5, Kq = 9.18 and c = 0 give pl =
    ''' 45.9 in the same stress unit. The method returns False only when the general data checks
    ''' fail.
    ''' </summary>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer,
                                           ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione,
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Azzeramento dei valori dello strato di dati penetrometrici in esame
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Every column is cleared first, so a failed check or a liquefied layer leaves
            ' zeros rather than values from an earlier run.
            For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(i, iqc) = 0
            Next
        End If

        ' Controlli generali 
        If Not ControllaDatiPerTr(dp, ida, iqc, 1, rel, eer) Then Return False

        ' Controllo liquefazione
        If Not dp.QcLiqOk(iqc) Then

            ' Emissione relazione
            If rel IsNot Nothing Then
                Dim rp As RelEParagrafo = New RelEParagrafo(rel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' A liquefied layer keeps the zeros written above. Returning True lets the
            ' integration go on with this layer at zero resistance.
            Return True
        End If

        ' Profondità media
        Dim sp As Double = dp.QcZ(iqc).Coordinata

        ' Diametro medio palo
        Dim b As Double = dp.QcDiamPaloPlMed

        ' Profondità adimensionale
        Dim za As Double = 0.0#
        ' za is the depth below PaTerZ0 divided by the mean diameter. It stays 0 when b is not
        ' positive or the point is at or above PaTerZ0. Example: PaTerZ0 = 0, sp = -3 and b =
        ' 0.6 give za = 5. At za = 0 Kc is 0, so cohesion adds nothing there.
        If b > 0 AndAlso sp < dp.PaTerZ0 Then za = (dp.PaTerZ0 - sp) / b

        ' Vettori di appoggio in ogni allineamento
        Dim nta(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim ntfi(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim ntgv(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim ntkc(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim ntkq(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double

        ' Compilazione nelle due serie di dati
        For ipl As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1

            ' Coesione 
            nta(ipl) = 0
            ' The soil is the same for every entry. With no soil, c and fi both stay 0,
            ' CalcolaKq and CalcolaKc return 0, and the stored pressure is 0.
            Dim geor As GeoTerreno = dp.QcStrato(iqc)
            If geor IsNot Nothing Then

                ' Valore non corretto
                nta(ipl) = geor.Coe(ipl)

                ' Valore corretto
                If fsic.UsaFsTerreno Then nta(ipl) = fsic.FsTerreno.CoeCorretto(nta(ipl))

            End If

            ' Angolo di resistenza al taglio

            ' Valore non corretto
            ntfi(ipl) = 0
            If geor IsNot Nothing Then
                ' Fi is read with the same index as Cu, so entry ipl pairs the ipl-th Cu with
                ' the ipl-th Fi. Each value is corrected on its own when soil factors are in
                ' use.
                ntfi(ipl) = geor.Fi(ipl)
                ' Valore corretto
                If fsic.UsaFsTerreno Then ntfi(ipl) = fsic.FsTerreno.FiCorretto(ntfi(ipl))
            End If

            ' Pressione verticale efficace
            ntgv(ipl) = dp.QcTensSigma1v(iqc)

            ' Fattore 
            ntkc(ipl) = CalcolaKc(za, ntfi(ipl))

            ' Fattore 
            ntkq(ipl) = CalcolaKq(za, ntfi(ipl))

            ' Resistenza trasversale limite per unità di superficie laterale
            Dim tal As Double = ntgv(ipl) * ntkq(ipl) + nta(ipl) * ntkc(ipl)

            ' Inserimento del valore in memoria
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(ipl, iqc) = tal

        Next

        ' Segnalazione nella relazione
        If rel IsNot Nothing Then
            Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            Dim rp As RelEParagrafo = New RelEParagrafo(rel.Relazione)
            ' A single entry is reported as a sentence. Several entries are reported as a
            ' table of inputs and coefficients, followed by the list of pressures.
            If dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rp.Inserisci("La coesione efficace c'")
                If fsic.UsaFsTerreno Then
                    ' Subscript d marks values corrected by the soil factors and k marks
                    ' uncorrected ones. The table header makes the same choice.
                    rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                rp.Inserisci(" vale ")
                rp.Inserisci(nta(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
                rp.Inserisci(". L'angolo di resistenza al taglio ")
                rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                rp.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                rp.Inserisci(" vale ")
                rp.Inserisci(ntfi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniNumero)
                rp.Inserisci(". La tensione verticale efficace vale ")
                rp.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                rp.Inserisci("'")
                rp.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(" = ")
                rp.Inserisci(ntgv(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
                rp.Inserisci(". I coefficienti derivati sono K")
                rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' The coefficients have no unit and are printed with two decimals in the
                ' current culture.
                rp.Inserisci(String.Format(" = {0:N2} e K", ntkc(0)))
                rp.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(String.Format(" = {0:N2}. ", ntkq(0)))
                rp.Inserisci("La pressione limite laterale calcolata vale ")
                rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
                rp.Inserisci(".")

            Else

                ' The header row has a gray background. One row per entry follows, in the
                ' column order c', fi', sigma'v, Kc, Kq.
                Dim tab As RelETabella = New RelETabella(rel.Relazione)
                Dim tr_tab As RelTabRiga = New RelTabRiga(tab)
                Dim tc_tab As RelTabCella = New RelTabCella(tr_tab)
                tc_tab.StileCrea()
                tc_tab.Stile.SfoColore = Color.LightGray
                tc_tab.Inserisci("c'")
                tc_tab.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)

                tc_tab = New RelTabCella(tr_tab)
                tc_tab.StileCrea()
                tc_tab.Stile.SfoColore = Color.LightGray
                tc_tab.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                tc_tab.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    tc_tab.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    tc_tab.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                tc_tab.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniSimbolo)

                tc_tab = New RelTabCella(tr_tab)
                tc_tab.StileCrea()
                tc_tab.Stile.SfoColore = Color.LightGray
                tc_tab.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                tc_tab.Inserisci("'")
                tc_tab.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                tc_tab.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)

                tc_tab = New RelTabCella(tr_tab)
                tc_tab.StileCrea()
                tc_tab.Stile.SfoColore = Color.LightGray
                tc_tab.Inserisci("K")
                tc_tab.Inserisci("c", RelStileTes.RelPosTesto.Pedice)

                tc_tab = New RelTabCella(tr_tab)
                tc_tab.StileCrea()
                tc_tab.Stile.SfoColore = Color.LightGray
                tc_tab.Inserisci("K")
                tc_tab.Inserisci("q", RelStileTes.RelPosTesto.Pedice)

                For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    tr_tab = New RelTabRiga(tab)
                    tc_tab = New RelTabCella(tr_tab)
                    tc_tab.Inserisci(nta(i), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
                    tc_tab = New RelTabCella(tr_tab)
                    tc_tab.Inserisci(ntfi(i), UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniNumero)
                    tc_tab = New RelTabCella(tr_tab)
                    tc_tab.Inserisci(ntgv(i), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
                    tc_tab = New RelTabCella(tr_tab)
                    tc_tab.Inserisci(String.Format("{0:N2}", ntkc(i)))
                    tc_tab = New RelTabCella(tr_tab)
                    tc_tab.Inserisci(String.Format("{0:N2}", ntkq(i)))
                Next

                rp = New RelEParagrafo(rel.Relazione)
                rp.Inserisci("I valori di pressione limite laterale calcolati sono: ")
                For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                ' The unit symbol is written once, after the whole list of pressures.
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)
                rp.Inserisci(".")

            End If
        End If

        Return True

    End Function

#Region "IGeoMetodoPalo"

    ''' <summary>
    ''' Esegue i calcoli dei dati di trasmissione
    ''' </summary>
    ''' <param name="dp">Dati del palo cui si riferisce il metodo</param>
    ''' <param name="ist">Indice dell'allineamento (da 0 a NAllineamenti-1) </param>
    ''' <param name="fsic">Opzioni di calcolo dei dati penetrometrici</param>
    ''' <param name="orel">Opzioni inserimento relazione</param>
    ''' <param name="eer">Gestore errori</param>
    Public Overrides Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer,
                                        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Non serve il valore della pressione limite alla punta

        ' Calcola la pressione limite trasversale
        Dim ima As Integer = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.BrinchHansen, 1, fsic, orel, eer)
        ' This is the same three-step chain as the assigned method. The 1 passed here is where
        ' that method passes 0.
        If ima < 0 Then Return False

        ' Calcola la pressione limite trasversale integrata lungo il palo confrontandola con il limite superiore
        If Not CalcolaTrConSommaPl2(dp, ist, ima, fsic, orel, eer) Then Return False

        ' Calcola la pressione limite trasversale unitaria
        Return CalcolaTrConSommaPl3(dp, ist, ima, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Indica se esguibile o meno, ed in che modo
    ''' <param name="dp">Dati del palo cui si riferisce il metodo</param>
    ''' <param name="ist">Indice dell'allineamento (da 0 a NAllineamenti-1) </param>
    ''' <param name="cdd">Vero per coefficienti di sicurezza parziali (D.M. 14/01/08), falso per opere esistenti (O.P.C.M. 3431)</param>
    ''' <param name="rl">Relazione di commento e diagnostica</param>
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean,
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' Segnala il metodo in esame
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        ' Terreno
        Dim geot As GeoTerreno = dp.StTerreno(ist)
        If geot Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' Only soils of type Terreno qualify. Other types are rejected before the class check
        ' and get no suitability text.
        If geot.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Valuta la modalità esecutiva e la classe di roccia o terreno
        Dim cgm As Geo.MCalIndicazione
        cgm = Indicato(dp.Palo.Tipo, geot.ClasseTerreno)

        ' Comunica i risultati
        GeoPalo.AggiungiTestoRelIdoneita(cgm, rl)

        ' Controlli generali
        If cdd Then
            ' This check applies only with partial safety factors (cdd true). Coarse-grained
            ' soil with no friction angle values is refused, since Kq and Kc are derived from
            ' fi. The check runs after the suitability text, so the report shows both.
            If geot.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa AndAlso
                geot.FiNumero <= 0 Then
                GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
                Return Geo.MCalIndicazione.NonIndicato
            End If
        End If

        ' Restituisce il risultato
        Return cgm

    End Function

    ''' <summary>
    ''' Imposta un insieme di valori di default per i metodi in uno strato di terreno
    ''' <param name="dp">Dati del palo da impostare</param>
    ''' <param name="ist">Indice dello strato (da 0 a StratiNumero-1) </param>
    ''' <param name="liv">Livello di confidenza nell'insieme dei dati disponibili, da 1 a 5</param>
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

        ' Non ci sono valori di default

    End Sub

    ''' <summary>
    ''' Nome del metodo
    ''' <param name="ns">Nome semplice</param>
    ''' </summary>
    Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    ''' <summary>
    ''' Descrizione del metodo
    ''' <param name="ino">Includi nome</param>
    ''' </summary>
    Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    ''' <summary>
    ''' Controllo di validità dei dati: effettua tutti i controlli compatibili con lo stato di completamento dei dati. 
    ''' </summary>
    ''' <param name="aee">Errori di validità</param>
    ''' <returns>Numero di errori rilevati</returns>
    Public Overloads Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        Return 0

    End Function

    ''' <summary>
    ''' Crea una copia di tipo GeoPaloMetTr dell'oggetto
    ''' </summary>
    ''' <returns>Copia creata</returns>
    Public Overrides Function Clone() As GeoPaloMetTr
        Return New GeoPaloMetTrBrinchHansen(Me)
    End Function

#End Region

    ''' <summary>
    ''' Controllo di eguglianza
    ''' </summary>
    ''' <param name="obj">Oggetto da confrontare</param>
    ''' <returns>Vero se eguali</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Uguaglianza fondamentale
        If Not MyBase.Equals(obj) Then Return False

        ' Controllo di nullo e classe
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoPaloMetTrBrinchHansen) Then Return False

        ' This class has no fields of its own, so two instances whose base parts are equal are
        ' equal.
        Return True

    End Function

    ''' <summary>
    ''' Controllo di uguaglianza
    ''' </summary>
    ''' <param name="a">Primo oggetto da confrontare</param>
    ''' <param name="b">Secondo oggetto da confrontare</param>
    ''' <returns>Vero se i due oggetti sono uguali</returns>
    Public Shared Operator =(ByVal a As GeoPaloMetTrBrinchHansen, ByVal b As GeoPaloMetTrBrinchHansen) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Controllo di diversità
    ''' </summary>
    ''' <param name="a">Primo oggetto da confrontare</param>
    ''' <param name="b">Secondo oggetto da confrontare</param>
    ''' <returns>Vero se i due oggetti sono diversi</returns>
    Public Shared Operator <>(ByVal a As GeoPaloMetTrBrinchHansen, ByVal b As GeoPaloMetTrBrinchHansen) As Boolean
        Return Not (a = b)
    End Operator

#Region "Xml"
    ''' <summary>
    ''' Scrive in un XmlWriter le informazioni relative al oggetto
    ''' </summary>
    ''' <param name="wrt">Oggetto su cui scrivere</param>
    ''' <param name="ns_uri">Namespace di riferimento</param>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("GeoPaloMetTrBrinchHansen", ns_uri)
        ' versione must stay the first attribute, because the reader checks only the first
        ' attribute and ignores the rest.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub


    ''' <summary>
    ''' Legge da un XmlReader le informazioni relative al oggetto
    ''' </summary>
    ''' <param name="rdr">Oggetto da cui leggere</param>
    ''' <param name="ns_uri">Namespace di riferimento</param>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        ' Osserva se è un oggetto gestibile
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTrBrinchHansen" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetTrBrinchHansen", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTrBrinchHansen", "versione")
        ' Only version 1.0 is accepted.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTrBrinchHansen", rdr.Value)

        rdr.MoveToElement()
        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children leaves the base part as constructed.
        If rdr.Depth <= d Then Exit Sub
        Do

            If rdr.NodeType <> Xml.XmlNodeType.Element Then
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
                Continue Do
            End If
            ' Only the first child element is handed to the base class.
            MyBase.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, d)
            Exit Do

        Loop

    End Sub

    ''' <summary>
    ''' Il nome dell'elemento XML corrispondente a questa classe
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace relazionato all'Uri</param>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name, and a prefix "g" gives
        ' "g:GeoPaloMetTrBrinchHansen".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetTrBrinchHansen"
        Return ns_prefix & ":" & "GeoPaloMetTrBrinchHansen"
    End Function

#End Region

End Class
