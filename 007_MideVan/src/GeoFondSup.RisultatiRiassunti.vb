' Builds summary tables in the report held by orel.Relazione, one row per load case and per result
' index, comparing Ed and Rd side by side for drained and undrained conditions. Each overload
' fills its own new RelETabella: two grey header rows, then data rows read from the paired drained
' and undrained result arrays. The two overloads differ only in the result types they take and the
' properties they print (PresNorApp/PresNorLim or ScorHapp/ScorHlim). The riass flag selects a
' compact form with no unit symbols in the headers and only the factor fs in each verdict. The
' procedures keep no state between calls.
Imports MideVan.RegoleDiCalcolo
Imports MideVan.Eccezioni
Imports MideVan.UMis
Imports MideVan.RegoleDiCalcolo.UMisConvenzioni

Partial Public Module GeoFondSup

    Public Sub DescrizioneRisultatiRiassunti(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                             ByVal dpd As IList(Of GeoDatiFondSupCapPortDrenata()), _
                                             ByVal dpnd As IList(Of GeoDatiFondSupCapPortNonDrenata()), _
                                             ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione, _
                                             ByVal riass As Boolean)

        ' Rounding by decimals is set on the number options before any value is formatted below,
        ' so every Ed and Rd in the table uses it.
        Dim opts1 As OpzTesto = OpzTesto.Predefinito
        Dim opnum As OpzTestoNumero = opts1.OpzioniNumero
        Dim opsim As OpzTestoSimbolo = opts1.OpzioniSimbolo
        opnum.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        opnum.OrdinePredefinito = 1

        Dim n1, n2, i, n3 As Integer
        Dim s2, s3, s4, s5 As String
        ' Only load cases present in all three lists are emitted. For example, dc with 5 items,
        ' dpd with 3 and dpnd with 4 give 3 cases. dc is used only for this count.
        n1 = Math.Min(Math.Min(dc.Count, dpd.Count), dpnd.Count)
        Dim r As RelETabella = New RelETabella(orel.Relazione)
        Dim rtr As RelTabRiga
        Dim rtc As RelTabCella

        ' First header row: a corner cell with its top and left rules turned off, then two group
        ' titles that each span 3 columns. Together with the Caso column this gives the 7-column
        ' layout that every later row must fill.
        rtr = New RelTabRiga(r)
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.RigaSup = False
        rtc.Stile.RigaSin = False
        rtc.Stile.SfoColore = Color.LightGray
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Cond. drenate")
        rtc.IntervalloColonne = 3
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Cond. non drenate")
        rtc.IntervalloColonne = 3
        ' Second header row: Caso, then Ed, Rd and Verifica for the drained group, and the same
        ' three for the undrained group.
        rtr = New RelTabRiga(r)
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Caso")
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        ' The symbol is written as "E" followed by a "d" inserted with position Apice.
        rtc.Inserisci("E", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        ' The unit symbol for forces is appended to the header only in the full form. In the
        ' summary form the header carries no unit.
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("R", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Verifica")
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("E", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("R", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Verifica")

        ' The number of rows for case i depends on which arrays exist. If both exist, the shorter
        ' length is used, so lengths 4 and 2 give 2 rows and the extra drained results are not
        ' shown. If only one exists, its length is used. If both are Nothing, n2 stays 0 and the
        ' case prints no row. This keeps every later index dpd(i)(n3) or dpnd(i)(n3) within
        ' bounds.
        For i = 0 To n1 - 1
            n2 = 0
            If Not dpd(i) Is Nothing AndAlso Not dpnd(i) Is Nothing Then
                n2 = Math.Min(dpd(i).Length, dpnd(i).Length)
            ElseIf Not dpd(i) Is Nothing Then
                n2 = dpd(i).Length
            ElseIf Not dpnd(i) Is Nothing Then
                n2 = dpnd(i).Length
            End If
            For n3 = 0 To n2 - 1
                rtr = New RelTabRiga(r)

                rtc = New RelTabCella(rtr)
                ' The row label joins the 1-based case number and result number, so i = 0 and n3 =
                ' 2 give "1-3".
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, n3 + 1))

                ' A missing drained array fills the whole 3-column group with one spanning cell,
                ' so the undrained cells that follow stay aligned.
                If dpd(i) Is Nothing Then
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 3
                    rtc.Inserisci("Verifica non richiesta.")
                ElseIf dpd(i)(n3).CalcoloEseguitoCorrettamente Then
                    s2 = orel.UMConvenzioni.TestoNumero( _
                        dpd(i)(n3).PresNorApp, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s2)
                    s3 = orel.UMConvenzioni.TestoNumero( _
                        dpd(i)(n3).PresNorLim, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s3)
                    rtc = New RelTabCella(rtr)
                    ' The verdict is green when VerOk is set and red otherwise. The printed factor
                    ' is VerFs, shown with two decimals through N2; it is not recomputed from s3
                    ' and s2. In the full form a pass reads like "SI (300/150 = 2.00 >= 1.0)",
                    ' which puts Rd's text over Ed's text.
                    If dpd(i)(n3).VerOk Then
                        If riass Then
                            rtc.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", dpd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        Else
                            rtc.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", s3, s2, dpd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        End If
                    Else
                        If riass Then
                            rtc.Inserisci(String.Format("NO (fs={0:N2})", dpd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        Else
                            rtc.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        End If
                    End If
                Else
                    ' A failed calculation still fills 3 columns: a message spanning 2 columns
                    ' plus a red NON SODDISFATTA cell, so the row keeps its 7-column width.
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 2
                    rtc.Inserisci("Calcolo non eseguibile.")
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                End If

                ' The undrained group follows the same three cases as the drained one, using dpnd
                ' and the strings s4 and s5, and it adds its cells after the drained ones in the
                ' same row.
                If dpnd(i) Is Nothing Then
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 3
                    rtc.Inserisci("Verifica non richiesta.")
                ElseIf dpnd(i)(n3).CalcoloEseguitoCorrettamente Then
                    s4 = orel.UMConvenzioni.TestoNumero( _
                        dpnd(i)(n3).PresNorApp, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s4)
                    s5 = orel.UMConvenzioni.TestoNumero( _
                        dpnd(i)(n3).PresNorLim, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s5)
                    rtc = New RelTabCella(rtr)
                    If dpnd(i)(n3).VerOk Then
                        If riass Then
                            rtc.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", dpnd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        Else
                            ' s5 is Rd and s4 is Ed, the same order as in the drained full-form
                            ' message.
                            rtc.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", s5, s4, dpnd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        End If
                    Else
                        If riass Then
                            rtc.Inserisci(String.Format("NO (fs={0:N2})", dpnd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        Else
                            rtc.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpnd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        End If
                    End If
                Else
                    ' Keeps the undrained group at 3 columns when its calculation did not succeed.
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 2
                    rtc.Inserisci("Calcolo non eseguibile.")
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Same table layout and row logic as the overload above, but for result arrays whose Ed and Rd
    ''' come from ScorHapp and ScorHlim. These values are also formatted with the Forze unit type.
    ''' </summary>
    Public Sub DescrizioneRisultatiRiassunti(ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
                                             ByVal dpd As IList(Of GeoDatiFondSupResScorDrenata()), _
                                             ByVal dpnd As IList(Of GeoDatiFondSupResScorNonDrenata()), _
                                             ByVal ocal As OpzCalcolo, ByVal orel As OpzRelazione, _
                                             ByVal riass As Boolean)


        Dim opts1 As OpzTesto = OpzTesto.Predefinito
        Dim opnum As OpzTestoNumero = opts1.OpzioniNumero
        Dim opsim As OpzTestoSimbolo = opts1.OpzioniSimbolo
        opnum.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.Decimali
        opnum.OrdinePredefinito = 1

        Dim n1, n2, i, n3 As Integer
        Dim s2, s3, s4, s5 As String
        ' Cases beyond the shortest of dc, dpd and dpnd are not emitted.
        n1 = Math.Min(Math.Min(dc.Count, dpd.Count), dpnd.Count)
        Dim r As RelETabella = New RelETabella(orel.Relazione)
        Dim rtr As RelTabRiga
        Dim rtc As RelTabCella

        ' Header rows match the other overload, giving the 7 columns: Caso plus 3 drained and 3
        ' undrained.
        rtr = New RelTabRiga(r)
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.RigaSup = False
        rtc.Stile.RigaSin = False
        rtc.Stile.SfoColore = Color.LightGray
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Cond. drenate")
        rtc.IntervalloColonne = 3
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Cond. non drenate")
        rtc.IntervalloColonne = 3
        rtr = New RelTabRiga(r)
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Caso")
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("E", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        ' The force unit appears in the headers only when riass is False.
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("R", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Verifica")
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("E", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("R", New RelStileTes(False, True))
        rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Apice, _
                                           False, True))
        If Not riass Then
            rtc.Inserisci(" ")
            rtc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opsim)
        End If
        rtc = New RelTabCella(rtr)
        rtc.StileCrea()
        rtc.Stile.SfoColore = Color.LightGray
        rtc.Inserisci("Verifica")

        ' Row count per case: the shorter array length when both arrays exist, the only length
        ' when one exists, and zero rows when both are Nothing. Within this range dpd(i)(n3) and
        ' dpnd(i)(n3) can be indexed directly.
        For i = 0 To n1 - 1
            n2 = 0
            If Not dpd(i) Is Nothing AndAlso Not dpnd(i) Is Nothing Then
                n2 = Math.Min(dpd(i).Length, dpnd(i).Length)
            ElseIf Not dpd(i) Is Nothing Then
                n2 = dpd(i).Length
            ElseIf Not dpnd(i) Is Nothing Then
                n2 = dpnd(i).Length
            End If
            For n3 = 0 To n2 - 1
                rtr = New RelTabRiga(r)

                rtc = New RelTabCella(rtr)
                ' The label has the form "case-result", both 1-based, for example "2-1" for i = 1
                ' and n3 = 0.
                rtc.Inserisci(String.Format("{0}-{1}", i + 1, n3 + 1))

                ' A Nothing array means no check was requested for that condition. One cell
                ' spanning 3 columns keeps the row aligned.
                If dpd(i) Is Nothing Then
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 3
                    rtc.Inserisci("Verifica non richiesta.")
                ElseIf dpd(i)(n3).CalcoloEseguitoCorrettamente Then
                    s2 = orel.UMConvenzioni.TestoNumero( _
                        dpd(i)(n3).ScorHapp, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s2)
                    s3 = orel.UMConvenzioni.TestoNumero( _
                        dpd(i)(n3).ScorHlim, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s3)
                    rtc = New RelTabCella(rtr)
                    ' Green SI or red NO/NON SODDISFATTA follows VerOk alone. VerFs is printed
                    ' with N2 and is not checked against 1.0 here.
                    If dpd(i)(n3).VerOk Then
                        If riass Then
                            rtc.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", dpd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        Else
                            rtc.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", s3, s2, dpd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        End If
                    Else
                        If riass Then
                            rtc.Inserisci(String.Format("NO (fs={0:N2})", dpd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        Else
                            rtc.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        End If
                    End If
                Else
                    ' When the calculation could not run, two spanning columns plus one red cell
                    ' preserve the group's width of 3.
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 2
                    rtc.Inserisci("Calcolo non eseguibile.")
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                End If

                ' The undrained results repeat the drained logic, writing their cells after the
                ' drained group in the same row.
                If dpnd(i) Is Nothing Then
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 3
                    rtc.Inserisci("Verifica non richiesta.")
                ElseIf dpnd(i)(n3).CalcoloEseguitoCorrettamente Then
                    s4 = orel.UMConvenzioni.TestoNumero( _
                        dpnd(i)(n3).ScorHapp, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s4)
                    s5 = orel.UMConvenzioni.TestoNumero( _
                        dpnd(i)(n3).ScorHlim, UMisConvenzioni.Tipologia.Forze, opts1.OpzioniNumero)
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci(s5)
                    rtc = New RelTabCella(rtr)
                    If dpnd(i)(n3).VerOk Then
                        If riass Then
                            rtc.Inserisci(String.Format("SI (fs={0:N2}>=1.0)", dpnd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        Else
                            ' In the full form the message shows Rd's text over Ed's text, then
                            ' VerFs.
                            rtc.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", s5, s4, dpnd(i)(n3).VerFs), New RelStileTes(Color.Green))
                        End If
                    Else
                        If riass Then
                            rtc.Inserisci(String.Format("NO (fs={0:N2})", dpnd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        Else
                            rtc.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dpnd(i)(n3).VerFs), New RelStileTes(Color.Red))
                        End If
                    End If
                Else
                    ' Keeps the row at 7 columns when the undrained calculation did not succeed.
                    rtc = New RelTabCella(rtr)
                    rtc.IntervalloColonne = 2
                    rtc.Inserisci("Calcolo non eseguibile.")
                    rtc = New RelTabCella(rtr)
                    rtc.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
                End If
            Next
        Next

    End Sub

End Module
