Imports MideVan.UMis

Partial Public Module GeoCadutaMassi3DRelazione

  ''' <summary>
  ''' Inserisce in una relazione la statistica delle distanze di arrivo dei massi per punto di
  ''' distacco: nome, numero di massi attivi, distanza media, al 95% e massima.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  Public Sub RelazioneStatisticaPuntiDisgaggio(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi)
    ' Symbols and numbers use the default text options, not settings taken from orel.
    Dim uopt As OpzTesto = OpzTesto.Predefinito
    ' The comparison ignores case; any other language code gives Italian texts.
    Dim en As Boolean = String.Compare(orel.CodiceLingua, "en", True) = 0
    Dim dpd As GeoCadutaMassi3D.DatiAnalisiPuntiDisgaggio = If(da Is Nothing, Nothing, da.DatiPuntiDisgaggio)
    ' A missing analysis, missing results or zero points give one explanatory paragraph instead of
    ' an empty table.
    If dpd Is Nothing OrElse dpd.NumeroPunti <= 0 Then
      Dim etes As New RelEParagrafo(orel.Relazione)
      If en Then
        etes.Inserisci("There are no detachment points or calculation results are unavailable.")
      Else
        etes.Inserisci("Non sono presenti punti di distacco o i risultati del calcolo non sono disponibili.")
      End If
      Return
    End If
    Dim etab As New RelETabella(orel.Relazione)
    Dim erig As New RelTabRiga(etab)
    ' The lambda captures the variable erig, so it adds cells to the header row only while erig
    ' still refers to it. It must therefore run before the loop reassigns erig.
    Dim intest = Sub(testo As String, pedice As String, conUnita As Boolean)
                   Dim c As New RelTabCella(erig)
                   c.StileCrea()
                   c.Stile.SfoColore = Color.LightGray
                   c.Inserisci(testo)
                   If Not String.IsNullOrEmpty(pedice) Then c.Inserisci(pedice, RelStileTes.RelPosTesto.Pedice)
                   If conUnita Then c.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
                 End Sub
    intest(If(en, "Name", "Nome"), Nothing, False)
    intest("n°", Nothing, False)
    ' These three headers are the mean, the 0.95 quantile and the maximum distance, each with the
    ' length unit. Their order must match the five cells added for each row.
    intest("D", "m", True)
    intest("D", "0.95", True)
    intest("D", "MAX", True)
    For ip As Integer = 0 To dpd.NumeroPunti - 1
      Dim nome As String = da.OriDisgaggio(ip).Nome
      If String.IsNullOrEmpty(nome) Then
        ' Unnamed points get a 1-based label, so ip = 2 becomes "Group 3".
        nome = String.Format(If(en, "Group {0}", "Gruppo {0}"), ip + 1)
      End If
      erig = New RelTabRiga(etab)
      Dim ecel As New RelTabCella(erig)
      ecel.Inserisci(nome)
      ecel = New RelTabCella(erig)
      ' dpd(ip) is the number of blocks counted for this point, written as plain text without a
      ' unit.
      ecel.Inserisci(String.Format("{0}", dpd(ip)))
      ecel = New RelTabCella(erig)
      ecel.Inserisci(dpd.DistanzaMedia(ip), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
      ecel = New RelTabCella(erig)
      ecel.Inserisci(dpd.DistanzaQuantile(ip, 0.95), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
      ecel = New RelTabCella(erig)
      ecel.Inserisci(dpd.DistanzaMax(ip), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    Next
  End Sub

End Module
