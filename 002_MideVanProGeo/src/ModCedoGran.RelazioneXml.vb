' Writes the granular-soil settlement module's report sections and saves or loads the module as
' XML. The two report routines, one for the Schmertmann method and one for the Berardi and
' Lancellotta method, share one pattern. Each picks a load case, writes its formula, fills a
' Symbol/Value/Description table from that case's results and closes with the settlement and the
' check outcome. The XML routines write and read a version 1 and a version 2 layout. EseguiCalcolo
' resets the results and runs every enabled method on each load case.
Imports System.Drawing
Imports System.Xml
Imports MideVan.Norme
Imports MideVan.UMis
Imports MideVan.Geo
Imports MideVan.ProGeo.Geot

Partial Public NotInheritable Class ModCedoGran
  Inherits ModModello
#Region "Enum"

#End Region 'Enum

#Region "Variabili"
#End Region 'Variabili

#Region "Relazione"

  ''' <summary>
  ''' Builds the Schmertmann part of the report from m_d (input) and m_r (results). The errors in
  ''' m_r must come from a completed EseguiCalcolo, because this routine reads its results and
  ''' messages without recomputing them.
  ''' </summary>
  Private Sub RelazioneRisultatiSch(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
    ' Unit-bearing values in this section all go through this one text option set, rounded with
    ' the UnitaBase method at base order -2. Changing it changes every length and stress printed
    ' below. The dimensionless coefficients use their own String.Format patterns instead.
    Dim opz As UMis.OpzTesto
    opz = UMis.OpzTesto.Predefinito
    opz.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase
    opz.OpzioniNumero.OrdineBase = -2
    Dim p As RelEParagrafo
    ' The sub-heading appears only when more than one method is active, so a single-method report
    ' goes straight to its content.
    If m_d.NumeroMetodiAttivi > 1 Then
      Dim tit As New RelETitolo("Metodo di Schmertmann.", 4, rel)
    End If
    ' A non-empty Schmertmann error replaces the whole section with the message; no formula, table
    ' or settlement is written.
    If Not String.IsNullOrEmpty(m_r.ErroreSch) Then
      p = New RelEParagrafo(rel)
      p.Inserisci("Non è stato possibile calcolare il cedimento per il seguente motivo: " & m_r.ErroreSch)
      Exit Sub
    End If
    Dim merr As Double = 0
    Dim icm As Integer
    ' With several load cases, CedimentoImmMax fills icm and merr by reference with the index and
    ' value of the largest immediate settlement. Only that case is reported.
    If m_d.SolNumero > 1 Then
      Call m_r.CedimentoImmMax(ModMetodo.Schmertmann, icm, merr)
      If merr > 0 Then
        p = New RelEParagrafo(rel)
        ' icm is zero-based, so the text shows it one-based: icm = 2 prints "condizione di carico
        ' 3".
        p.Inserisci("La tabella successiva riassume i risultati del calcolo col metodo di Schmertmann per la condizione di carico " & (icm + 1).ToString & _
                    ", a cui corrisponde il cedimento immediato maggiore.")
      End If
    Else
      ' With a single load case the index is fixed at 0 and merr is read straight from that case.
      icm = 0
      merr = m_r.CedimentoImm(ModMetodo.Schmertmann, 0)
      If merr > 0 Then
        p = New RelEParagrafo(rel)
        p.Inserisci("Di seguito sono riassunti i dati utilizzati per il calcolo col metodo di Schmertmann ed il cedimento risultante:")
      End If
    End If

    ' The formula is assembled piece by piece with subscripts and Greek letters. C2 is included
    ' only when MetSchApplicaC2 is set, which matches the optional C2 row added to the table
    ' further down.
    p = New RelEParagrafo(rel)
    p.Inserisci("w = C")
    p.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
    If m_d.MetSchApplicaC2 Then
      p.Inserisci("C")
      p.Inserisci("2", RelStileTes.RelPosTesto.Pedice)
    End If
    p.Inserisci("D", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("q")
    p.Inserisci("S", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("(")
    p.Inserisci("D", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("z")
    p.Inserisci("I")
    p.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
    p.Inserisci("/E")
    p.Inserisci(")")
    p.Inserisci("i", RelStileTes.RelPosTesto.Pedice)

    Dim socv As GeoSondStrPiana2d = m_d.Stratigrafia.SondaggioVerticale
    ' The mean OCR is taken over the soil from the foundation base Zmin down to Zmin minus the
    ' influence depth RSchZiNul of the chosen load case. Example: Zmin = -1.5 and RSchZiNul = 3
    ' give the range -1.5 to -4.5.
    Dim OCRm As Double = CalcolaOCRMedio(socv, m_d.Fondazione.Zmin, m_d.Fondazione.Zmin - m_r(icm).RSchZiNul)
    ' The note appears only when the soil is overconsolidated (OCR > 1) and the reduction factor
    ' actually changes w. Example: OCR 2.34 and factor 1.5 print "(OCR = 2.3), il cedimento w
    ' viene diviso per 1.50."
    If OCRm > 1 AndAlso m_d.MetSchRiduzioneOC <> 1 Then
      p = New RelEParagrafo(rel)
      p.Inserisci("Per tenere conto della sovraconsolidazione del terreno (OCR = ")
      p.Inserisci(String.Format("{0:N1})", OCRm))
      p.Inserisci(", il cedimento w viene diviso per ")
      p.Inserisci(String.Format("{0:N2}.", m_d.MetSchRiduzioneOC))
    End If
    ' A positive settlement gets the full table; zero or less falls to the "no settlement"
    ' sentence at the end.
    If merr > 0 Then
      Dim ris As RisCedimenti = m_r(icm)
      Dim t As RelETabella
      Dim r As RelTabRiga
      Dim c As RelTabCella
      ' Each row is built as three cells in order (symbol, value, description). Only the symbol
      ' cell and the header cells get a light gray fill.
      t = New RelETabella(rel)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("Simbolo")
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("Valore")
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("Descrizione")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("z")
      c.Inserisci("fon", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      ' The foundation base level comes from the input data, while the rows that follow read the
      ' chosen case's results in ris.
      c.Inserisci(m_d.Fondazione.Zmin, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Quota di base della fondazione")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("z")
      c.Inserisci("i", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RSchZiNul, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Profondità di influenza")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      c.Inserisci("'")
      c.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RSchS1v0, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Tensione verticale geostatica alla quota della base")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("D", RelStileTes.RelCarTipo.Greco)
      c.Inserisci("q")
      c = New RelTabCella(r)
      c.Inserisci(ris.RSchDq, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Carico unitario netto")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("I")
      c.Inserisci("z,0", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      ' Influence factors are dimensionless, so they are formatted with one decimal rather than
      ' converted through a unit type.
      c.Inserisci(String.Format("{0:N1}", ris.RSchIbase))
      c = New RelTabCella(r)
      c.Inserisci("Valore iniziale di I")
      c.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("z")
      c.Inserisci("i,max", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RSchZiMax, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Approfondimento corrispondente al valore max di I")
      c.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("I")
      c.Inserisci("z,max", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(String.Format("{0:N1}", ris.RSchImax))
      c = New RelTabCella(r)
      c.Inserisci("Valore massimo di I")
      c.Inserisci("z", RelStileTes.RelPosTesto.Pedice)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      c.Inserisci("'")
      c.Inserisci("v0,imax", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RSchS1vi, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Tensione verticale geostatica alla quota ")
      c.Inserisci("z")
      c.Inserisci("i,max", RelStileTes.RelPosTesto.Pedice)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("C")
      c.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(String.Format("{0:N2}", ris.RSchC1))
      c = New RelTabCella(r)
      c.Inserisci("Coefficiente per la profondità del piano di posa")
      ' This row mirrors the C2 term in the formula; its description repeats the number of years
      ' set in MetSchApplicaC2Anni.
      If m_d.MetSchApplicaC2 Then
        r = New RelTabRiga(t)
        c = New RelTabCella(r)
        c.StileCrea()
        c.Stile.SfoColore = Color.LightGray
        c.Inserisci("C")
        c.Inserisci("2", RelStileTes.RelPosTesto.Pedice)
        c = New RelTabCella(r)
        c.Inserisci(String.Format("{0:N2}", ris.RSchC2))
        c = New RelTabCella(r)
        c.Inserisci("Coefficiente per il cedimento differito (")
        c.Inserisci(String.Format("{0:N1}", m_d.MetSchApplicaC2Anni))
        c.Inserisci(" anni)")
      End If
      ' The closing sentence uses RSchS of the same load case as the table.
      p = New RelEParagrafo(rel)
      p.Inserisci("Il cedimento immediato è pari a ")
      p.Inserisci(ris.RSchS, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      ' The check label is added only when the immediate-settlement check was run for that case
      ' and method. Otherwise the sentence ends with the value alone.
      If m_r.VerCedImmEseguita(icm, ModMetodo.Schmertmann) Then
        If m_r.VerCedImmSuperata(icm, ModMetodo.Schmertmann) Then
          p.Inserisci(" (Verificato)")
        Else
          p.Inserisci(" (NON VERIFICATO)")
        End If
      End If
      p.Inserisci(".")
      ' The time-dependent settlement RSchS2 and its own long-term check are reported only when C2
      ' is applied.
      If m_d.MetSchApplicaC2 Then
        p = New RelEParagrafo(rel)
        p.Inserisci("Il cedimento differito a ")
        p.Inserisci(String.Format("{0:N1}", m_d.MetSchApplicaC2Anni))
        p.Inserisci(" anni vale ")
        p.Inserisci(ris.RSchS2, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
        If m_r.VerCedLunTerEseguita(icm, ModMetodo.Schmertmann) Then
          If m_r.VerCedLunTerSuperata(icm, ModMetodo.Schmertmann) Then
            p.Inserisci(" (Verificato)")
          Else
            p.Inserisci(" (NON VERIFICATO)")
          End If
        End If
        p.Inserisci(".")
      End If
    Else
      ' Reached when merr is not positive, meaning the chosen case shows no immediate settlement.
      p = New RelEParagrafo(rel)
      p.Inserisci("Il sovraccarico trasmesso dalla fondazione non provoca cedimenti.")
    End If

  End Sub

  ''' <summary>
  ''' Builds the Berardi and Lancellotta part of the report, following the same load-case choice,
  ''' error short-circuit and check labels as the Schmertmann routine. Its table depends on the
  ''' foundation shape and on the relative-density correlation chosen.
  ''' </summary>
  Private Sub RelazioneRisultatiBer(ByVal rel As RelRelazione, ByVal ind As Model.IndicazioniRelazione)
    Dim opz As UMis.OpzTesto
    opz = UMis.OpzTesto.Predefinito
    opz.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase
    opz.OpzioniNumero.OrdineBase = -2
    Dim p As RelEParagrafo
    If m_d.NumeroMetodiAttivi > 1 Then
      Dim tit As New RelETitolo("Metodo di Berardi e Lancellotta.", 4, rel)
    End If
    If Not String.IsNullOrEmpty(m_r.ErroreBer) Then
      p = New RelEParagrafo(rel)
      p.Inserisci("Non è stato possibile calcolare il cedimento per il seguente motivo: " & m_r.ErroreBer)
      Exit Sub
    End If
    Dim merr As Double = 0
    Dim icm As Integer
    If m_d.SolNumero > 1 Then
      Call m_r.CedimentoImmMax(ModMetodo.BerardiLancellotta, icm, merr)
      If merr > 0 Then
        p = New RelEParagrafo(rel)
        p.Inserisci("La tabella successiva riassume i risultati del calcolo col metodo di Berardi e Lancellotta per la condizione di carico " & (icm + 1).ToString & _
                    ", a cui corrisponde il cedimento immediato maggiore.")
      End If
    Else
      icm = 0
      merr = m_r.CedimentoImm(ModMetodo.BerardiLancellotta, 0)
      If merr > 0 Then
        p = New RelEParagrafo(rel)
        p.Inserisci("Di seguito sono riassunti i dati utilizzati per il calcolo col metodo di Berardi e Lancellotta ed il cedimento risultante:")
      End If
    End If
    ' "w = " is always written. The rest of the formula is appended only when the chosen case's
    ' RBurQ1 is at least RBurS1vp, so otherwise the paragraph holds just "w = ".
    p = New RelEParagrafo(rel)
    p.Inserisci("w = ")
    If m_r(icm).RBurQ1 >= m_r(icm).RBurS1vp Then
      p.Inserisci("B(125 q' I (1-")
      p.Inserisci("n", RelStileTes.RelCarTipo.Greco)
      p.Inserisci(")/(E'")
      p.Inserisci("0.1", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci("))")
      p.Inserisci("10/3", RelStileTes.RelPosTesto.Apice)
    End If

    If merr > 0 Then
      Dim ris As RisCedimenti = m_r(icm)
      Dim t As RelETabella
      Dim r As RelTabRiga
      Dim c As RelTabCella
      ' The header cells here get their text before their style is created, the reverse of the
      ' Schmertmann table.
      t = New RelETabella(rel)
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.Inserisci("Simbolo")
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c = New RelTabCella(r)
      c.Inserisci("Valore")
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c = New RelTabCella(r)
      c.Inserisci("Descrizione")
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("z")
      c.Inserisci("fon", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(m_d.Fondazione.Zmin, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Quota di base della fondazione")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("B")
      c = New RelTabCella(r)
      ' B depends on the footing shape: rectangular footings show RetBase, circular ones show the
      ' side of the equivalent square. For any other shape the row keeps only the symbol and an
      ' empty value cell.
      Select Case m_d.Fondazione.Forma
        Case G2d.Forma.Rettangolare
          c.Inserisci(m_d.Fondazione.RetBase, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
          c = New RelTabCella(r)
          c.Inserisci("Larghezza della base della fondazione")
        Case G2d.Forma.Circolare
          c.Inserisci(m_d.Fondazione.BaseEquivalente, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
          c = New RelTabCella(r)
          c.Inserisci("Larghezza della base della fondazione quadrata equivalente")
      End Select
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("z")
      c.Inserisci("i", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RBerZi, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Profondità di influenza")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("q")
      c = New RelTabCella(r)
      c.Inserisci(ris.RBerQ1, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Carico unitario applicato")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("q'")
      c = New RelTabCella(r)
      c.Inserisci(ris.RBerDq, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Carico unitario netto")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      c.Inserisci("'")
      c.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RBerS1v0, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Tensione verticale geostatica a metà della zona di influenza")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("Ds", RelStileTes.RelCarTipo.Greco)
      c.Inserisci("'")
      c.Inserisci("v0", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(ris.RBerDS1v0, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Incremento della tensione verticale a metà della zona di influenza")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("I")
      c.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      ' The Egorov influence coefficient is dimensionless and printed with three decimals.
      c.Inserisci(String.Format("{0:N3}", ris.RBerIr))
      c = New RelTabCella(r)
      c.Inserisci("Coefficiente di influenza di Egorov")
      ' Which averages appear depends on the relative-density correlation. Skempton shows the mean
      ' N, Jamiolkowski shows the mean qc, and Media shows both because both feed the estimate.
      If m_d.DatiBer.MetodoDR = CorrelazioneDR.Skempton OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
        r = New RelTabRiga(t)
        c = New RelTabCella(r)
        c.StileCrea()
        c.Stile.SfoColore = Color.LightGray
        c.Inserisci("N")
        c = New RelTabCella(r)
        ' Mean N and DR are written with a plain "{0}" format, so no rounding or unit conversion
        ' is applied to them.
        c.Inserisci(String.Format("{0}", ris.RBerNSptMed))
        c = New RelTabCella(r)
        c.Inserisci("Valore medio di Nspt nella profondità di influenza")
      End If
      If m_d.DatiBer.MetodoDR = CorrelazioneDR.Jamiolkowski OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
        r = New RelTabRiga(t)
        c = New RelTabCella(r)
        c.StileCrea()
        c.Stile.SfoColore = Color.LightGray
        c.Inserisci("q")
        c.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        c = New RelTabCella(r)
        c.Inserisci(ris.RBerQcMed, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
        c = New RelTabCella(r)
        c.Inserisci("Valore medio di qc nella profondità di influenza")
      End If
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("D")
      c.Inserisci("R", RelStileTes.RelPosTesto.Pedice)
      c.Inserisci(" [%]")
      c = New RelTabCella(r)
      c.Inserisci(String.Format("{0}", ris.RBerDr))
      c = New RelTabCella(r)
      c.Inserisci("Valore medio stimato della densità relativa nella profondità di influenza")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("K")
      c.Inserisci("E", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      c.Inserisci(String.Format("{0:N1}", ris.RBerKe))
      c = New RelTabCella(r)
      c.Inserisci("Numero del modulo")
      r = New RelTabRiga(t)
      c = New RelTabCella(r)
      c.StileCrea()
      c.Stile.SfoColore = Color.LightGray
      c.Inserisci("E'")
      c.Inserisci("0.1", RelStileTes.RelPosTesto.Pedice)
      c = New RelTabCella(r)
      ' E'0.1 is a modulus and is converted with the stress unit convention, like the loads above.
      c.Inserisci(ris.RBerE01, (UMisConvenzioni.Tipologia.Tensioni), ind.UMConvenzioni, opz)
      c = New RelTabCella(r)
      c.Inserisci("Modulo elastico del terreno allo 0.1%")
      p = New RelEParagrafo(rel)
      p.Inserisci("Il cedimento immediato è pari a ")
      p.Inserisci(ris.RBerS, (UMisConvenzioni.Tipologia.Lunghezze), ind.UMConvenzioni, opz)
      ' Only the immediate settlement is checked here; this method has no time-dependent part in
      ' the report.
      If m_r.VerCedImmEseguita(icm, ModMetodo.BerardiLancellotta) Then
        If m_r.VerCedImmSuperata(icm, ModMetodo.BerardiLancellotta) Then
          p.Inserisci(" (Verificato)")
        Else
          p.Inserisci(" (NON VERIFICATO)")
        End If
      End If
      p.Inserisci(".")
    Else
      p = New RelEParagrafo(rel)
      p.Inserisci("Il sovraccarico trasmesso dalla fondazione non provoca cedimenti.")
    End If

  End Sub
#End Region 'Relazione

#Region "Conversione da e verso Xml"

  ''' <summary>
  ''' Writes the version 1 layout: a ModCedoGran element with a version attribute and a single met
  ''' attribute, followed by the sub-objects' own XML in a fixed order.
  ''' </summary>
  Private Sub ConvertiInXmlV1(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    With wrt
      ' Scrive il tag iniziale
      .WriteStartElement("ModCedoGran", ns_uri)
      'versione
      .WriteAttributeString("versione", ns_uri, "1.0")
      'metodi di calcolo
      If m_d.UsaMetodo(ModMetodo.BurlandBurbidge) Then
        ' Only one method fits in met. Burland and Burbidge takes priority over Schmertmann, and
        ' when neither is active the attribute is omitted. Berardi and Lancellotta has no slot in
        ' this layout.
        .WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(ModMetodo.BurlandBurbidge)))
      ElseIf m_d.UsaMetodo(ModMetodo.Schmertmann) Then
        .WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(ModMetodo.Schmertmann)))
      End If
      'fondazione
      Call m_d.Fondazione.ConvertiInXml(wrt, ns_uri)
      'sollecitazioni
      Call m_d.Sollecitazioni.ConvertiInXml(wrt, ns_uri)
      'dati burland
      Call m_d.DatiBur.ConvertiInXml(wrt, ns_uri)
      'dati schnmertmann
      Call m_d.DatiSch.ConvertiInXml(wrt, ns_uri)
      'dati berardi
      ' non esistevano
      'dati provaspt
      Call m_d.ProvaSPT.ConvertiInXml(wrt, ns_uri)
      'dati provacpt
      Call m_d.ProvaCPT.ConvertiInXml(wrt, ns_uri)
      ' chiude il tag ModCedoGran
      .WriteEndElement()
    End With
  End Sub

  ''' <summary>
  ''' Writes the version 2 layout, delegating to Campi, data, options and results in this order.
  ''' ConvertiDaXmlV2 reads the children in the same order, so the two must change together.
  ''' </summary>
  Private Sub ConvertiInXmlV2(ByVal wrt As XmlWriter, ByVal ns_uri As String, _
                            ByVal c As Campi)
    With wrt
      ' Scrive il tag iniziale
      .WriteStartElement("ModCedoGran", ns_uri)
      'versione
      .WriteAttributeString("versione", ns_uri, "2.0")
      'campi
      Call c.ConvertiInXml(wrt, ns_uri)
      'dati
      Call m_d.ConvertiInXml(wrt, ns_uri)
      'opzioni
      Call m_o.ConvertiInXml(wrt, ns_uri)
      'risultati
      Call m_r.ConvertiInXml(wrt, ns_uri)
      ' chiude il tag ModCedoGran
      .WriteEndElement()
    End With
  End Sub

  ''' <summary>
  ''' Reads the version 1 layout into temporary objects and commits them to m_d only after all seven
  ''' child elements have been read. A file that ends early therefore leaves the current data
  ''' untouched.
  ''' </summary>
  Private Sub ConvertiDaXmlV1(ByVal rdr As XmlReader, ByVal ns_uri As String)
    Dim metodo As ModMetodo
    ' MoveToNextAttribute moves on from wherever the reader currently sits, so the caller must
    ' leave it on the attribute just before met. A missing attribute, or one with another local
    ' name, raises the missing-attribute exception.
    If Not (rdr.MoveToNextAttribute AndAlso rdr.LocalName = "met") Then _
      Throw New ErrXmlConvAttributoMancanteException("ModCedoGran", "met")
    ' XmlConvert.ToInt32 throws on text that is not an integer. The number is then cast to the
    ' method enumeration as it stands.
    metodo = CType(XmlConvert.ToInt32(rdr.Value), ModMetodo)
    rdr.MoveToElement()
    ' The depth of the ModCedoGran element bounds every loop below: dropping to that depth or less
    ' means the element's content is over.
    Dim depth As Integer = rdr.Depth
    rdr.Read()
    ' ciclo sugli elementi interni a ModCedoGran
    Do While rdr.Depth > depth
      ' The first child element starts a fixed-order read of terrain, foundation, loads, Burland
      ' data, Schmertmann data, SPT and CPT. Non-element nodes before it are skipped by the Read
      ' at the bottom of the loop.
      If rdr.NodeType = XmlNodeType.Element Then
        'terreno fondo
        Dim Ter As New ModTerrenoFond
        Call Ter.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'fondazione
        Dim fond As ModFondazione = New ModFondazione
        Call fond.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'sollecitazioni
        Dim sol As New ModSollecitazioni
        Call sol.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'dati burland
        Dim bur As New ModDatiBurlandBurbidge
        Call bur.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'dati schnmertmann
        Dim sch As New ModDatiSchmertmann
        Call sch.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'dati provaspt
        Dim spt As New GeoProvaSPT
        Call spt.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'dati provacpt
        Dim cpt As New GeoProvaCPT
        Call cpt.ConvertiDaXml(rdr, ns_uri)
        ' Deve convertire i dati convertiti per renderli compatibili con la 2.0
        m_d.UsaMetodo(ModMetodo.BurlandBurbidge) = False
        m_d.UsaMetodo(ModMetodo.Schmertmann) = False
        m_d.UsaMetodo(metodo) = True
        ' The version 1 terrain object is not kept itself; its data are copied into the current
        ' stratigraphy.
        Ter.CopiaDatiInStr(m_d.Stratigrafia)
        m_d.Fondazione = fond
        m_d.Sollecitazioni = sol
        m_d.DatiBur = bur
        m_d.DatiSch = sch
        ' Version 1 files carry no Berardi data, so a fresh default object is put in place.
        m_d.DatiBer = New ModDatiBerardiLancellotta
        m_d.ProvaSPT = spt
        m_d.ProvaCPT = cpt
        ' Passes the depth recorded at entry to XmlConv.XmlEsciDaElemento, the same boundary the
        ' loops above use.
        Call XmlConv.XmlEsciDaElemento(rdr, depth)
        Exit Sub
      End If
      rdr.Read()
    Loop

  End Sub

  ''' <summary>
  ''' Reads the version 2 layout in the order the writer uses. Unlike version 1, each part is loaded
  ''' straight into c, m_d, m_o and m_r, so an early exit leaves the parts already read in place.
  ''' </summary>
  Private Sub ConvertiDaXmlV2(ByVal rdr As XmlReader, ByVal ns_uri As String, _
                              ByVal c As Campi)
    ' Returns the reader from any attribute to the ModCedoGran element itself before its depth is
    ' recorded. No attribute is read in this version.
    rdr.MoveToElement()
    Dim depth As Integer = rdr.Depth
    rdr.Read()
    ' ciclo sugli elementi interni a ModCedoGran
    Do While rdr.Depth > depth
      If rdr.NodeType = XmlNodeType.Element Then
        ' Deve analizzare l'elemento corrente
        'campi
        c.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'dati
        m_d.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'opzioni
        m_o.ConvertiDaXml(rdr, ns_uri)
        ' va all elemento dopo quello letto
        Do Until rdr.NodeType = XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= depth Then Exit Sub
        Loop
        'risultati
        m_r.ConvertiDaXml(rdr, ns_uri)
        Call XmlConv.XmlEsciDaElemento(rdr, depth)
        Exit Sub
      End If
      rdr.Read()
    Loop

  End Sub

  ''' <summary>
  ''' Returns the qualified element name: an empty or null prefix gives "ModCedoGran", and the
  ''' prefix "cg" gives "cg:ModCedoGran".
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModCedoGran"
    Else
      Return ns_prefix & ":ModCedoGran"
    End If
  End Function

#End Region 'Conversione da e verso Xml

#Region "Proprietà"

  ''' <summary>
  ''' These overrides hand the module's data, options and results fields to the ModModello base
  ''' class.
  ''' </summary>
  Protected Overrides ReadOnly Property DatiCalcolo() As ModDati
    Get
      Return m_d
    End Get
  End Property

  Protected Overrides ReadOnly Property OpzioniCalcolo() As ModOpzioni
    Get
      Return m_o
    End Get
  End Property

  Protected Overrides ReadOnly Property RisultatiCalcolo() As ModRisultati
    Get
      Return m_r
    End Get
  End Property

#End Region 'Proprietà

#Region "Metodi Pubblici"

  ''' <summary>
  ''' Clears and resizes the results for the current number of load cases, then runs each enabled
  ''' method on every case. Example: three cases with Schmertmann and Berardi enabled make six
  ''' calls, in the order Schmertmann then Berardi for case 0, then case 1, then case 2.
  ''' </summary>
  Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim i As Integer
    m_r.Imposta(m_d.SolNumero)
    ' The messages are cleared before each run because the report prints any non-empty message in
    ' place of its method's section. A message left from an earlier run would hide new results.
    m_r.ErroreBur = String.Empty
    m_r.ErroreSch = String.Empty
    m_r.ErroreBer = String.Empty
    For i = 0 To m_d.SolNumero - 1
      If m_d.UsaMetodo(ModMetodo.BurlandBurbidge) Then
        CalcolaBurBur(i, eer)
      End If
      If m_d.UsaMetodo(ModMetodo.Schmertmann) Then
        CalcolaSchmer(i, eer)
      End If
      If m_d.UsaMetodo(ModMetodo.BerardiLancellotta) Then
        CalcolaBerLan(i, eer)
      End If
    Next i
    ' True is returned whatever the per-method calls did; the report relies on the Errore fields
    ' instead.
    Return True
  End Function

#End Region 'Metodi Pubblici

End Class
