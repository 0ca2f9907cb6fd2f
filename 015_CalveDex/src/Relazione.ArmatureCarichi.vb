' Writes the bar, stirrup, load, load-condition and load-case sections of a report for a
' DBTravPrec beam into a MideVan.RelRelazione, each Sub appending its own paragraphs, tables and
' drawings in the order it is called. Each section follows the same path: a sentence with the item
' count, which ends the Sub when the count is zero or less, then a table whose first row holds
' headers with unit symbols from umcon, then one row per item read from db's parallel arrays.
' Indices stored 0-based in db are printed plus one. Drawings are rendered by Disegni into
' temporary files and embedded as JPEG images only when the matching rel_par_b*_ function returns
' True, sized with rel_par_d0_ and rel_par_d1_. rel_carichi_riga builds the rows for both loops of
' rel_carichi.
Partial Module Relazione

#Region "Vecchio files del gruppo Relazione2"

  ''' <summary>
  ''' Reports the beam's bars: a count sentence, one row per bar giving diameter and start and end
  ''' coordinates, and an optional side view. The count comes from fr3_numero_attivi_, but the rows
  ''' come from filtering the whole fr2 list, so both must agree on which bars are active and in the
  ''' beam.
  ''' </summary>
  Private Sub rel_ferri(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)

    ' unità di misura distanze
    Dim optxt As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

    Dim nferr As Integer = db.fr3_numero_attivi_(PosizioneFerro.Trave)
    Dim par As New MideVan.RelEParagrafo(rel)

    ' A count of zero or less writes one sentence and adds no table and no drawing.
    If nferr <= 0 Then
      par.Inserisci("La trave non utilizza ferri lenti.")
      Exit Sub
    End If

    par.Inserisci("Nella trave sono installati " & nferr.ToString & " ferri lenti.")

    par = New MideVan.RelEParagrafo(rel)
    Dim tbf As New MideVan.RelETabella(rel)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella
#Region "intestazione"
    rg = New MideVan.RelTabRiga(tbf)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Ferro")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Diam. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("X ini. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Z ini. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Y ini. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("X fin. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Z fin. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Y fin. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
#End Region
    ' Scans the full bar list. A row is written only when fr2_attivo is nonzero and fr2_posi is
    ' Trave, and the first cell is the bar's index in the full list plus one, so numbering can
    ' skip. For example, if only bars 0 and 2 qualify, the rows read 1 and 3.
    For i As Integer = 0 To db.fr2_nrofer - 1
      If db.fr2_attivo(i) = 0 OrElse db.fr2_posi(i) <> PosizioneFerro.Trave Then Continue For
      rg = New MideVan.RelTabRiga(tbf)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", i + 1))
      ' Each row has eight cells in the same order as the eight header cells, so a new column has
      ' to be added in both places.
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Dfer(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Xfe1(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Zfe1(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Yfe1(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Xfe2(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Zfe2(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.fr2_Yfe2(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
    Next i

    ' When rel_par_b11_ returns False, the section ends after the table without the drawing.
    If Not rel_par_b11_() Then Exit Sub

    Dim nti As String

    ' disegno lati trave-cavi
    nti = IO.Path.GetTempFileName()
    ' GetTempFileName has already created an empty file at nti. The drawing is written to that
    ' path, and RelEImmagine reads it back as a Jpg. This call differs from the one in rel_staffe
    ' only in which boolean is True: the sixth here, the seventh there.
    Disegni.file_prop_trave_lato_cavi_ferri(nti, db, False, False, False, True, False, False, rel_par_i4_, Color.White)
    Dim img As New MideVan.RelEImmagine(nti, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_, rel_par_d1_, rel)
    img.DidInserisci("Vista laterale della trave con disposizione dei ferri.")


  End Sub

  ''' <summary>
  ''' Reports the stirrup fields: a count sentence, how the beam-to-cast interface is tied when
  ''' co3_presente_ holds, one table row per field, and an optional side view.
  ''' </summary>
  Private Sub rel_staffe(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)

    ' unità di misura distanze
    Dim optxt As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

    Dim par As New MideVan.RelEParagrafo(rel)

    If db.st2_nrocam <= 0 Then
      par.Inserisci("La trave non utilizza armatura a taglio.")
      Exit Sub
    End If

    par.Inserisci("Nella trave sono definiti " & db.st2_nrocam.ToString & " campi staffe.")
    If db.co3_presente_ Then
      par = New MideVan.RelEParagrafo(rel)
      ' st2_int_ded = 0 selects the sentence about the beam's own stirrups, and any other value
      ' selects the sentence about dedicated stirrups.
      If db.st2_int_ded = 0 Then
        par.Inserisci("Il collegamento dell'interfaccia trave-getto viene realizzato utilizzando la staffatura della trave stessa.")
      Else
        par.Inserisci("Il collegamento dell'interfaccia trave-getto viene realizzato utilizzando una staffatura dedicata.")
      End If
    End If


    par = New MideVan.RelEParagrafo(rel)
    Dim tbs As New MideVan.RelETabella(rel)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella
#Region "intestazione"
    rg = New MideVan.RelTabRiga(tbs)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Campo")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("X ini. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("X fin. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    ' The header here and the rows below use the same test, co3_presente_ with st2_int_ded = 1.
    ' The table therefore has 9 columns in that case and 6 otherwise, with the trv columns taking
    ' the st2_nrobrc, st2_diamet and st2_passo data and the get columns the st2_int_* data. Both
    ' tests must stay identical or the headers and cells misalign.
    If db.co3_presente_ And db.st2_int_ded = 1 Then
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("n° br. trv")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Diam. trv") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Passo trv") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("n° br. get")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Diam. get") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Passo get") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    Else
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("n° br.")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Diam. ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Passo ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    End If
#End Region

    ' Every field from 0 to st2_nrocam - 1 gets a row, with no activity filter as there is for
    ' bars.
    For i As Integer = 0 To db.st2_nrocam - 1
      rg = New MideVan.RelTabRiga(tbs)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", i + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_Xca1(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_Xca2(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_nrobrc(i).ToString)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_diamet(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_passo(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      If db.co3_presente_ And db.st2_int_ded = 1 Then
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_int_nrobrc(i).ToString)
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_int_diamet(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.st2_int_passo(i), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniNumero)
      End If
    Next i

    ' rel_par_b12_ decides whether the stirrup drawing is added.
    If Not rel_par_b12_() Then Exit Sub

    Dim nti As String

    ' disegno lati trave-cavi
    nti = IO.Path.GetTempFileName()
    Disegni.file_prop_trave_lato_cavi_ferri(nti, db, False, False, False, False, True, False, rel_par_i4_, Color.White)
    Dim img As New MideVan.RelEImmagine(nti, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_, rel_par_d1_, rel)
    img.DidInserisci("Vista laterale della trave con disposizione dei campi staffe.")

  End Sub

  ''' <summary>
  ''' Reports the loads: a count sentence, then one row per used load, built by rel_carichi_riga.
  ''' </summary>
  Private Sub rel_carichi(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)

    ' unità di misura distanze
    Dim optxt As MideVan.UMis.OpzTesto = MideVan.UMis.OpzTesto.Predefinito

    ' The sentence uses cr3_numero_utilizzati_, while the rows come from scanning both index
    ' ranges below with cr3_utilizzato_.
    Dim ncar As Integer = db.cr3_numero_utilizzati_
    Dim par As New MideVan.RelEParagrafo(rel)

    If ncar <= 0 Then
      par.Inserisci("Non sono applicati carichi alla trave.")
      Exit Sub
    End If

    par.Inserisci("Sono definiti " & ncar.ToString & " carichi applicati alla trave nelle diverse condizioni di carico.")

    par = New MideVan.RelEParagrafo(rel)
    Dim tbw As New MideVan.RelETabella(rel)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella
#Region "intestazione"
    rg = New MideVan.RelTabRiga(tbw)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Carico")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Tipo")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Cood. X ") : cl.Inserisci(MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, optxt.OpzioniSimbolo)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Valore")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Condizione")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Descrizione")
#End Region

    Dim nome_tipo_ut As String
    ' The first range covers indices 0 to cr2_nroute - 1, labelled from "1 ute".
    For pcar As Integer = 0 To db.cr2_nroute - 1
      If Not db.cr3_utilizzato_(pcar) Then Continue For
      nome_tipo_ut = String.Format("{0} ute", pcar + 1)
      rel_carichi_riga(db, umcon, pcar, tbw, optxt, nome_tipo_ut)
    Next pcar
    Dim nome_tipo_au As String
    ' The second range starts at the fixed index 100 and its labels subtract 100. With cr2_nroaut
    ' = 3, indices 100, 101 and 102 become "1 aut", "2 aut" and "3 aut". cr2_nroute must stay at
    ' or below 100, or the first loop would also visit these indices.
    For pcar As Integer = 100 To 100 + db.cr2_nroaut - 1
      If Not db.cr3_utilizzato_(pcar) Then Continue For
      nome_tipo_au = String.Format("{0} aut", pcar + 1 - 100)
      rel_carichi_riga(db, umcon, pcar, tbw, optxt, nome_tipo_au)
    Next pcar

  End Sub

  ''' <summary>
  ''' Appends one six-cell row for the load at index pcar, with desc in the first cell. Which db
  ''' fields and which unit type are shown depends on cr2_tipo.
  ''' </summary>
  Private Sub rel_carichi_riga(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal pcar As Integer, ByVal tab As MideVan.RelETabella, ByVal opzt As MideVan.UMis.OpzTesto, ByVal desc As String)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella

    rg = New MideVan.RelTabRiga(tab)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci(desc)
    ' The TipoCarico member name has its underscores turned into spaces. cr2_tipo must hold a
    ' defined member, because Enum.GetName returns Nothing otherwise and Replace then fails.
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci(System.Enum.GetName(GetType(TipoCarico), db.cr2_tipo(pcar)).Replace("_"c, " "c))
    cl = New MideVan.RelTabCella(rg)
    ' Position cell: point loads and point couples show cr2_xca1, a distributed load shows the
    ' word trave, a trapezoid shows "da xca1 a xca2", and any other type shows a dash.
    Select Case db.cr2_tipo(pcar)
      Case TipoCarico.Concentrato, TipoCarico.CoppiaConcentrata
        cl.Inserisci(db.cr2_xca1(pcar), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
      Case TipoCarico.Distribuito
        cl.Inserisci("trave")
      Case TipoCarico.Trapezio
        cl.Inserisci("da ")
        cl.Inserisci(db.cr2_xca1(pcar), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
        cl.Inserisci(" a ")
        cl.Inserisci(db.cr2_xca2(pcar), MideVan.UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
      Case Else : cl.Inserisci(" - ")
    End Select

    cl = New MideVan.RelTabCella(rg)
    ' Value cell: the unit type follows the load kind (forces, linear loads, couples and moments).
    ' The full opzt is used here because the header of this column carries no unit.
    Select Case db.cr2_tipo(pcar)
      Case TipoCarico.Concentrato
        cl.Inserisci(db.cr2_val1(pcar), MideVan.UMisConvenzioni.Tipologia.Forze, umcon, opzt)
      Case TipoCarico.Distribuito
        cl.Inserisci(db.cr2_val1(pcar), MideVan.UMisConvenzioni.Tipologia.CarichiLineari, umcon, opzt)
      Case TipoCarico.Trapezio
        cl.Inserisci("da ")
        ' For a trapezoid the first value uses OpzioniNumero and the second uses the full opzt, so
        ' any unit text opzt adds appears once, after the end of the range.
        cl.Inserisci(db.cr2_val1(pcar), MideVan.UMisConvenzioni.Tipologia.CarichiLineari, umcon, opzt.OpzioniNumero)
        cl.Inserisci(" a ")
        cl.Inserisci(db.cr2_val2(pcar), MideVan.UMisConvenzioni.Tipologia.CarichiLineari, umcon, opzt)
      Case TipoCarico.CoppiaConcentrata
        cl.Inserisci(db.cr2_val1(pcar), MideVan.UMisConvenzioni.Tipologia.CoppieEMomenti, umcon, opzt)
      Case Else : cl.Inserisci(" - ")
    End Select

    cl = New MideVan.RelTabCella(rg)
    ' cr2_pcond is printed plus one, the same shift rel_condizioni applies to its condition
    ' numbers.
    cl.Inserisci(String.Format("{0}", db.cr2_pcond(pcar) + 1))

    cl = New MideVan.RelTabCella(rg)
    cl.Inserisci(db.cr2_descr(pcar))

  End Sub

  ''' <summary>
  ''' Reports the used load conditions in a table, then, when rel_par_b2_ is True, adds one drawing
  ''' per used condition.
  ''' </summary>
  Private Sub rel_condizioni(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)


    Dim ncdz As Integer = db.cd3_numero_utilizzate_
    Dim par As New MideVan.RelEParagrafo(rel)

    If ncdz <= 0 Then
      par.Inserisci("Non sono definite condizioni di carico.")
      Exit Sub
    End If

    par.Inserisci("Sono definite " & ncdz.ToString & " condizioni di carico.")

    par = New MideVan.RelEParagrafo(rel)
    Dim tbd As New MideVan.RelETabella(rel)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella
#Region "intestazione"
    rg = New MideVan.RelTabRiga(tbd)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Condizione")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Tipo")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Step ini.")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Step fin.")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Descrizione")
#End Region

    Dim step_ini, step_fin As Integer

    ' The loop covers all cd2_numero conditions and filters with cd3_utilizzata_, so the printed
    ' number (pcd + 1) keeps the condition's position in the full list and may skip.
    For pcd As Integer = 0 To db.cd2_numero - 1
      If Not db.cd3_utilizzata_(pcd) Then Continue For
      ' step_ini and step_fin are shared across iterations and assigned nowhere else here, so
      ' their values come from this call. Both are 0-based and printed plus one.
      db.cd3_step_(pcd, step_ini, step_fin)
      rg = New MideVan.RelTabRiga(tbd)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", pcd + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(System.Enum.GetName(GetType(TipoCondizione), db.cd2_tipo(pcd)).Replace("_"c, " "c))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", step_ini + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", step_fin + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cd2_descr(pcd))
    Next pcd

    If Not rel_par_b2_() Then Exit Sub

    Dim nti As String

    ' disegno lati trave-cavi
    For i As Integer = 0 To db.cd2_numero - 1
      ' Uses the same filter as the table loop, so each drawing matches a table row. The caption
      ' comes from cd3_etichetta_condizione_.
      If Not db.cd3_utilizzata_(i) Then Continue For

      ' Each condition gets its own temporary file, because each RelEImmagine is given its own
      ' path.
      nti = IO.Path.GetTempFileName()
      Disegni.file_prop_condizione(nti, db, i, False, rel_par_i4_, Color.White)
      Dim img As New MideVan.RelEImmagine(nti, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_, rel_par_d1_, rel)
      img.DidInserisci(db.cd3_etichetta_condizione_(i, True))
    Next

  End Sub

  ''' <summary>
  ''' Groups the load cases by step. For each of the sp2_numero steps it writes a count sentence, a
  ''' table of the cases whose cs2_pstep equals that step, and optionally their drawings. Each step
  ''' rescans the whole case list, so the work grows with steps times cases.
  ''' </summary>
  Private Sub rel_casi_per_step(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
    Dim par As New MideVan.RelEParagrafo(rel)

    If db.cs2_numero <= 0 Then
      par.Inserisci("Non sono definiti casi di carico.")
      Exit Sub
    End If

    par.Inserisci("In totale, sono definiti " & db.cs2_numero.ToString & " casi di carico, nei vari ""step"" di calcolo.")

    For pst As Integer = 0 To db.sp2_numero - 1
      Dim ncdz As Integer = db.cs3_numero_step_(pst)
      par = New MideVan.RelEParagrafo(rel)
      ' A step whose cs3_numero_step_ count is zero or less gets only its sentence, with no table,
      ' and the loop moves to the next step.
      If ncdz <= 0 Then
        par.Inserisci(String.Format("Lo ""step"" {0} non contiene casi di carico", pst + 1, db.sp2_descr(pst)))
        Continue For
      End If

      par.Inserisci(String.Format("Lo ""step"" {0} contiene {2} casi di carico", pst + 1, db.sp2_descr(pst), ncdz))

      par = New MideVan.RelEParagrafo(rel)
      Dim tbd As New MideVan.RelETabella(rel)
      Dim rg As MideVan.RelTabRiga
      Dim cl As MideVan.RelTabCella
#Region "intestazione"

      rg = New MideVan.RelTabRiga(tbd)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Caso")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Tipo")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("n° cond.")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Step")
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Descrizione")
#End Region

      ' Cases keep their global index, so the Caso column shows the index plus one, not a position
      ' within the step. For example, cases 2 and 5 of one step appear as 3 and 6.
      For pcs As Integer = 0 To db.cs2_numero - 1
        If db.cs2_pstep(pcs) <> pst Then Continue For
        rg = New MideVan.RelTabRiga(tbd)
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", pcs + 1))
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs3_testo_esteso_tipo_(db.cs2_tipo(pcs)))
        ' Shows the cs2_numcd number, while rel_casi_semplice prints the condition list from
        ' cs3_testo_lista_condizioni_ instead.
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs2_numcd(pcs).ToString)
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", db.cs2_pstep(pcs) + 1))
        cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs2_descr(pcs))
      Next pcs

      ' This is Continue For, not Exit Sub. rel_par_b0_ is evaluated once per step, and when it is
      ' False only this step's drawings are skipped; the next step's sentence and table are still
      ' written.
      If Not rel_par_b0_() Then Continue For

      Dim nti As String

      ' disegno lati trave-cavi
      For i As Integer = 0 To db.cs2_numero - 1
        If db.cs2_pstep(i) <> pst Then Continue For

        nti = IO.Path.GetTempFileName()
        Disegni.file_prop_caso(nti, db, i, False, True, rel_par_i4_, Color.White)
        Dim img As New MideVan.RelEImmagine(nti, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_, rel_par_d1_, rel)
        ' The caption joins the step label from sp3_etichetta_step_ and the case label from
        ' cs3_etichetta_caso_.
        img.DidInserisci("Step " + db.sp3_etichetta_step_(pst, True) + " - Caso " + db.cs3_etichetta_caso_(i, True))
      Next

    Next pst
  End Sub

  ''' <summary>
  ''' Lists all load cases in one table together with their condition lists, then, when rel_par_b0_
  ''' is True, adds one drawing per case. Unlike rel_casi_per_step, nothing is grouped or filtered
  ''' by step; the step is only printed as a column.
  ''' </summary>
  Private Sub rel_casi_semplice(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, ByVal rel As MideVan.RelRelazione)
    Dim par As New MideVan.RelEParagrafo(rel)

    If db.cs2_numero <= 0 Then
      par.Inserisci("Non sono definiti casi di carico.")
      Exit Sub
    End If

    par.Inserisci("In totale, sono definiti " & db.cs2_numero.ToString & " casi di carico, nei vari ""step"" di calcolo.")

    par = New MideVan.RelEParagrafo(rel)
    Dim tbd As New MideVan.RelETabella(rel)
    Dim rg As MideVan.RelTabRiga
    Dim cl As MideVan.RelTabCella
#Region "intestazione"

    rg = New MideVan.RelTabRiga(tbd)
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Caso")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Tipo")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Condizioni")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Step")
    cl = New MideVan.RelTabCella(rg) : cl.Inserisci("Descrizione")
#End Region

    For pcs As Integer = 0 To db.cs2_numero - 1
      rg = New MideVan.RelTabRiga(tbd)
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", pcs + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs3_testo_esteso_tipo_(db.cs2_tipo(pcs)))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs3_testo_lista_condizioni_(pcs))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(String.Format("{0}", db.cs2_pstep(pcs) + 1))
      cl = New MideVan.RelTabCella(rg) : cl.Inserisci(db.cs2_descr(pcs))
    Next pcs

    If Not rel_par_b0_() Then Exit Sub

    Dim nti As String

    ' disegno lati trave-cavi
    For i As Integer = 0 To db.cs2_numero - 1

      ' Every case gets a drawing, with no step filter, each in its own temporary file.
      nti = IO.Path.GetTempFileName()
      Disegni.file_prop_caso(nti, db, i, False, True, rel_par_i4_, Color.White)
      Dim img As New MideVan.RelEImmagine(nti, MideVan.RelImmagine.RelImgFormato.Jpg, MideVan.RelStileImm.RelDimImmagine.Massime, rel_par_d0_, rel_par_d1_, rel)
      img.DidInserisci("Caso " + db.cs3_etichetta_caso_(i, True))
    Next

  End Sub


#End Region

End Module
