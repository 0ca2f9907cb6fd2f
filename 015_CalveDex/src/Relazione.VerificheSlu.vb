' Fills the report with the ultimate-limit-state (SLU) checks for bending moment Mz and shear Vy,
' and with the serviceability check of concrete stresses in the beam under the Rara combination.
' Each section routine exits with a single notice when db holds no sections. Otherwise it walks
' the steps in order, writes an explanatory paragraph per step, and builds one table per
' qualifying SLU case, or one per step for the Rara stresses. Rows cover every section, or, when
' rel_par_b1_() is false, only the sections db lists, each with a note, plus an optional closing
' row of abbreviations. When rel_par_b14_() is true, a diagram is drawn to a temporary file and
' appended as a captioned image after each table.
Imports MideVan

Partial Module Relazione

#Region "Procedure di riempimento report"

  ''' <summary>
  ''' Writes the Mz section: per step a units paragraph, then per SLU case of that step whose Mz
  ''' check was run, a table whose rows are produced by rel_verifiche_slu_Mz_riga.
  ''' </summary>
  Private Sub rel_verifiche_slu_Mz(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
    Dim par As RelEParagrafo
    Dim img As RelEImmagine
    Dim tab As RelETabella, tcel As RelTabCella, trig As RelTabRiga
    Dim ik As Integer, ip As Integer, icas As Integer
    Dim vst(), abbr, file As String
    Dim vpro() As Integer
    Dim opzt As UMis.OpzTesto
    Dim myopz As OpzDiagrammi, tipi(0) As TipoSollecitazione

    ' With zero or negative section count no step or case is examined at all; only the notice is
    ' written.
    If db.ve2_nropro <= 0 Then
      par = New RelEParagrafo(rel)
      par.Inserisci("Le verifiche non sono state eseguite.")
      Exit Sub
    End If
    'abbreviazioni
    opzt = UMis.OpzTesto.Predefinito

    myopz = OpzDiagrammi.DisegnoSluMz()
    tipi(0) = TipoSollecitazione.MomZ
    ' Steps are visited in index order, so tables appear grouped by step and, inside a step, by
    ' case index.
    For ik = 0 To db.sp2_numero - 1
      par = New RelEParagrafo(rel)
      par.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLU a momento flettente Mz è riassunta di seguito. ",
                          ik + 1, db.sp2_descr(ik), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ik))))
      par.Inserisci(" Le coordinate X sono espresse in ")
      par.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(", i momenti sollecitanti e resistenti sono espressi in ")
      par.Inserisci(UMisConvenzioni.Tipologia.CoppieEMomenti, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(".")

      For icas = 0 To db.cs2_numero - 1
        ' A case belongs here only if its step index equals ik and it is of type SLU; cases of
        ' other steps are skipped and picked up on their own step's pass.
        If db.cs2_pstep(icas) = ik AndAlso _
           db.cs2_tipo(icas) = TipoCaso.SLU Then
          If Not db.ve3_verifica_mz_eseguita_(icas) Then Continue For
          par = New RelEParagrafo(rel)
          tab = New RelETabella(rel)
          ' Header has six cells here; the Note cell added below makes seven, which is the span
          ' used for the abbreviation row.
          trig = New RelTabRiga(tab)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("Prog.")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("X")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("M")
          tcel.Inserisci("sd", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("M")
          tcel.Inserisci("rd", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("R/S")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("Ver.")
          ' The Note column exists only in this branch, and only this branch passes a note to the
          ' row routine, so header and rows keep the same number of cells.
          If Not rel_par_b1_() Then
            tcel = New RelTabCella(trig)
            tcel.Inserisci("Note")
            ' The arrays and abbreviation text start empty before db fills them for this case.
            ReDim vpro(-1), vst(-1)
            abbr = String.Empty
            db.ve3_prorel_mz(icas, vpro, vst, abbr)
            ' vpro and vst are read in parallel by index, so vst must hold at least as many
            ' entries as vpro.
            For ip = 0 To vpro.Length - 1
              rel_verifiche_slu_Mz_riga(db, umcon, tab, opzt, ik, icas, vpro(ip), vst(ip))
            Next ip
            If Not String.IsNullOrEmpty(abbr) Then
              trig = New RelTabRiga(tab)
              tcel = New RelTabCella(trig)
              ' Seven columns: Prog., X, Msd, Mrd, R/S, Ver. and Note, so the abbreviation text
              ' runs across the whole table.
              tcel.IntervalloColonne = 7
              tcel.Inserisci(abbr)
            End If
          Else
            ' Here every section from 0 to ve2_nropro - 1 gets rows, with no note argument, so no
            ' Note cell is written.
            For ip = 0 To db.ve2_nropro - 1
              rel_verifiche_slu_Mz_riga(db, umcon, tab, opzt, ik, icas, ip)
            Next ip
          End If
          'disegno gli eventuali diagrammi
          If rel_par_b14_() Then
            ' GetTempFileName creates a new empty file on each call, so every case's diagram is
            ' written to its own file before being embedded as a JPEG.
            file = IO.Path.GetTempFileName()
            file_prop_diagveri_res_caso(file, db, icas, tipi, myopz, False, False, rel_par_i4_(), Color.White)
            img = New RelEImmagine(file, RelImmagine.RelImgFormato.Jpg, _
                                   RelStileImm.RelDimImmagine.Massime, rel_par_d0_(), rel_par_d1_(), rel)
            img.DidInserisci("Step " & db.sp3_etichetta_step_(ik, True) & " - Caso " & _
                             db.cs3_etichetta_caso_(icas, True) & " - Mz agente e resistente.")
          End If
        End If
      Next icas
    Next ik
  End Sub

  ''' <summary>
  ''' Emits zero, one or two table rows for one section, choosing the left-side value, the
  ''' right-side value or both from the signs of the two moments db returns.
  ''' </summary>
  Private Sub rel_verifiche_slu_Mz_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, _
                                        ByVal tab As RelETabella, ByVal opzt As UMis.OpzTesto, _
                                        ByVal pstep As Integer, ByVal pcas As Integer, _
                                        ByVal ppro As Integer, Optional ByVal abbr As String = Nothing)
    Dim xsx As Double, xdx As Double, msx As Double, mdx As Double
    Dim rsux As Double, rdux As Double, ver As Integer

    ' The integer result is the check outcome passed to the row formatter; the Double arguments
    ' receive the left/right moments, ratios and coordinates.
    ver = db.ve3_verifica_mz_(pcas, ppro, msx, mdx, rsux, rdux, xsx, xdx)
    'SX - caso seconda cadrilatera
    If msx < 0.0 AndAlso mdx < 0.0 OrElse msx * mdx <= 0.0 Then
      ' The left moment, rsux and xsx are passed in that order and land in the Msd, Mrd and R/S
      ' cells respectively.
      rel_verifiche_slu_Mz_riga_tab(db, umcon, tab, opzt, ppro, msx, rsux, xsx, ver, abbr)
    End If

    'DX - caso prima c. - x
    If msx > 0.0 AndAlso mdx > 0.0 OrElse msx * mdx <= 0.0 AndAlso msx <> 0.0 AndAlso mdx <> 0.0 Then
      rel_verifiche_slu_Mz_riga_tab(db, umcon, tab, opzt, ppro, mdx, rdux, xdx, ver, abbr)
    End If
  End Sub

  ''' <summary>
  ''' Writes one row in the Mz header order: progressive number, X, moms, momr, a clamped rsus, the
  ''' pass/fail mark and an optional note.
  ''' </summary>
  Private Sub rel_verifiche_slu_Mz_riga_tab(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, _
                                            ByVal tab As RelETabella, ByVal opzt As UMis.OpzTesto, _
                                            ByVal ppro As Integer, ByVal moms As Double, _
                                            ByVal momr As Double, ByVal rsus As Double, ByVal vr As Integer, _
                                            ByVal abbr As String)
    Dim tcel As RelTabCella
    Dim trig As New RelTabRiga(tab)
    tcel = New RelTabCella(trig)
    ' Section indices are zero-based, so the displayed progressive number is ppro + 1.
    tcel.Inserisci((ppro + 1).ToString)
    tcel = New RelTabCella(trig)
    ' X is taken from db's section position for ppro, not from the coordinates returned by the
    ' check.
    tcel.Inserisci(db.ve2_progre(ppro), _
                   UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(moms, UMisConvenzioni.Tipologia.CoppieEMomenti, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(momr, UMisConvenzioni.Tipologia.CoppieEMomenti, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    ' Ratios are clamped for display: 250 shows ">100", -3 shows "0.0", 1.5 shows "1.50". NaN
    ' fails both tests and falls to the formatted branch.
    If rsus > 100.0 OrElse Double.IsPositiveInfinity(rsus) Then
      tcel.Inserisci(">100")
    ElseIf rsus < 0.0 OrElse Double.IsNegativeInfinity(rsus) Then
      tcel.Inserisci("0.0")
    Else
      ' N2 formatting uses the current culture's decimal separator.
      tcel.Inserisci(String.Format("{0:N2}", rsus))
    End If
    tcel = New RelTabCella(trig)
    ' Outcome codes 1, 2 and 3 are shown as a red "No"; any other value counts as passed.
    Select Case vr
      Case 1 To 3
        tcel.Inserisci("No", New RelStileTes(Color.Red))
      Case Else
        tcel.Inserisci("Si")
    End Select
    ' A Nothing note leaves the row without a Note cell, which matches tables built without the
    ' Note column.
    If abbr IsNot Nothing Then
      tcel = New RelTabCella(trig)
      tcel.Inserisci(abbr)
    End If
  End Sub

  ''' <summary>
  ''' Writes the Vy section in the same step/case structure as the Mz section, adding an
  ''' interface-shear data paragraph for steps that have one.
  ''' </summary>
  Private Sub rel_verifiche_slu_Vy_base(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, _
                                        ByVal rel As RelRelazione)
    Dim par As RelEParagrafo
    Dim img As RelEImmagine
    Dim tab As RelETabella, tcel As RelTabCella, trig As RelTabRiga
    Dim ik As Integer, ip As Integer, icas As Integer
    Dim vst(), abbr, file As String
    Dim vpro() As Integer
    Dim opzt As UMis.OpzTesto
    Dim myopz As OpzDiagrammi, tipi(0) As TipoSollecitazione

    If db.ve2_nropro <= 0 Then
      par = New RelEParagrafo(rel)
      par.Inserisci("Le verifiche non sono state eseguite.")
      Exit Sub
    End If
    'abbreviazioni
    opzt = UMis.OpzTesto.Predefinito
    myopz = OpzDiagrammi.DisegnoSluVy()
    tipi(0) = TipoSollecitazione.TagY
    For ik = 0 To db.sp2_numero - 1
      par = New RelEParagrafo(rel)
      par.Inserisci(String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLU a taglio Vy è riassunta di seguito. ",
                          ik + 1, db.sp2_descr(ik), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ik))))
      ' Unlike the Mz section, the units sentence goes in a separate paragraph from the step
      ' description.
      par = New RelEParagrafo(rel)
      par.Inserisci(" Le coordinate X sono espresse in ")
      par.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(", gli sforzi di taglio sollecitanti e resistenti sono espressi in ")
      par.Inserisci(UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(".")
      'combinazione
      If db.co3_presente_(ik, False) Then
        par = New RelEParagrafo(rel)
        par.Inserisci("Questo step prevede la verifica a Taglio dell'interfaccia trave-getto [EC2 6.2.5]:")
        par = New RelEParagrafo(rel)
        ' Letters written with the Greek character style are rendered through the report's Greek
        ' font rather than as Latin text.
        par.Inserisci("b=1", RelStileTes.RelCarTipo.Greco)
          par.Inserisci(" ; bi=")
          par.Inserisci(db.co3_bi_(), UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
          par.Inserisci(" ")
          par.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
          par.Inserisci(" ; c=")
          ' The roughness values come from the global g_db at index 0, not from the db parameter.
          ' Str puts a leading space before non-negative numbers and always uses a dot as the
          ' decimal separator.
          par.Inserisci(Str(g_db.tg2_scabrezza_c(0)))
        par.Inserisci(" ; f")
        par.Inserisci("ctd(getto)", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci("=")
        ' The design tensile strength is rounded to two decimals before the unit conversion
        ' formats it.
        par.Inserisci(Math.Round(nr3_N08_clG_fctd_(0), 2), UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
        par.Inserisci(" ")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
          par.Inserisci(" ; s", RelStileTes.RelCarTipo.Greco)
          par.Inserisci("n", RelStileTes.RelPosTesto.Pedice)
          par.Inserisci("=0")
        par.Inserisci(" ; m=", RelStileTes.RelCarTipo.Greco)
        par.Inserisci(Str(g_db.tg2_scabrezza_mu(0)))
          par.Inserisci(" ; n=", RelStileTes.RelCarTipo.Greco)
          ' Str formatting applies here too, so this value shows the same leading space and dot
          ' separator as c and the friction value.
          par.Inserisci(Str(nr3_N08_EC2_Taglio_ni_(-1, 0)))
      End If

      For icas = 0 To db.cs2_numero - 1
        If db.cs2_pstep(icas) = ik AndAlso _
           db.cs2_tipo(icas) = TipoCaso.SLU Then
          If Not db.ve3_verifica_vy_eseguita_(icas) Then Continue For
          par = New RelEParagrafo(rel)
          tab = New RelETabella(rel)
          trig = New RelTabRiga(tab)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("Prog.")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("X")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("V")
          tcel.Inserisci("sd", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("V")
          ' The three resistance headers appear in this order, and the row formatter writes vrdSS,
          ' vrdSP and vrdCS in the same order beneath them.
          tcel.Inserisci("rd [(4.1.13)]", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("V")
          tcel.Inserisci("rd [(4.1.24)]", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("V")
          tcel.Inserisci("rd [(4.1.20)]", RelStileTes.RelPosTesto.Pedice)
          tcel = New RelTabCella(trig)
          tcel.Inserisci("ctg")
          tcel.Inserisci("q", RelStileTes.RelCarTipo.Greco)
          tcel.Inserisci(" [(4.1.16)]", RelStileTes.RelPosTesto.Pedice)
          ' This header cell must agree with the row formatter's own co3_presente_ test on the
          ' case's step, which here is ik because only cases of step ik reach this point.
          If db.co3_presente_(ik, False) Then
            tcel = New RelTabCella(trig)
            tcel.Inserisci("V")
            tcel.Inserisci("RdI [EC2 (6.25)]", RelStileTes.RelPosTesto.Pedice)
          End If
          tcel = New RelTabCella(trig)
          tcel.Inserisci("R/S")
          tcel = New RelTabCella(trig)
          tcel.Inserisci("Ver.")
          If Not rel_par_b1_() Then
            tcel = New RelTabCella(trig)
            tcel.Inserisci("Note")
            ReDim vpro(-1), vst(-1)
            abbr = String.Empty
            db.ve3_prorel_vy(icas, vpro, vst, abbr)
            For ip = 0 To vpro.Length - 1
              rel_verifiche_slu_Vy_riga(db, umcon, tab, opzt, icas, vpro(ip), vst(ip))
            Next ip
            If Not String.IsNullOrEmpty(abbr) Then
              trig = New RelTabRiga(tab)
              tcel = New RelTabCella(trig)
              ' The abbreviation row spans ten columns; the header has ten cells only when the
              ' interface column is present.
              tcel.IntervalloColonne = 10
              tcel.Inserisci(abbr)
            End If
          Else
            For ip = 0 To db.ve2_nropro - 1
              rel_verifiche_slu_Vy_riga(db, umcon, tab, opzt, icas, ip)
            Next ip
          End If
          'disegno gli eventuali diagrammi
          If rel_par_b14_() Then
            ' Each case writes its shear diagram to a fresh temporary file, using the TagY
            ' selection prepared before the step loop.
            file = IO.Path.GetTempFileName()
            file_prop_diagveri_res_caso(file, db, icas, tipi, myopz, False, False, rel_par_i4_(), Color.White)
            img = New RelEImmagine(file, RelImmagine.RelImgFormato.Jpg, _
                                   RelStileImm.RelDimImmagine.Massime, rel_par_d0_(), rel_par_d1_(), rel)
            img.DidInserisci("Step " & db.sp3_etichetta_step_(ik, True) & " - Caso " & _
                             db.cs3_etichetta_caso_(icas, True) & " - Vy agente e resistente.")
          End If
        End If
      Next icas
    Next ik
  End Sub

  ''' <summary>
  ''' Emits zero, one or two shear rows for one section, using the same sign rules as the Mz rows
  ''' applied to vsx and vdx.
  ''' </summary>
  Private Sub rel_verifiche_slu_Vy_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, _
                                        ByVal tab As RelETabella, ByVal opzt As UMis.OpzTesto, _
                                        ByVal pcas As Integer, _
                                        ByVal ppro As Integer, Optional ByVal abbr As String = Nothing)
    Dim vsx As Double, vdx As Double, _
         ctgq As Double, vrdSS As Double, _
         vrdCS As Double, vrdsx As Double, vrddx As Double, vrdSP As Double, vrdIN As Double
    Dim ver As Integer

    ' The side-independent resistances, ctgq and the interface value are shared by both possible
    ' rows; only the acting shear and the side ratio differ.
    ver = db.ve3_verific2_vy_(pcas, ppro, vsx, vdx, vrdSS, vrdCS, vrdSP, vrdsx, vrddx, ctgq, vrdIN)
    'SX - caso seconda cadrilatera
    If vsx < 0.0 AndAlso vdx < 0.0 OrElse vsx * vdx <= 0.0 Then
      rel_verifiche_slu_Vy_rig_tab(db, pcas, umcon, tab, opzt, ppro, vsx, vrdSS, vrdCS, ctgq, _
                                   vrdSP, vrdIN, vrdsx, ver, abbr)
    End If

    'DX - caso prima c. - x
    If vsx > 0.0 AndAlso vdx > 0.0 OrElse vsx * vdx <= 0.0 AndAlso vsx <> 0.0 AndAlso vdx <> 0.0 Then
      rel_verifiche_slu_Vy_rig_tab(db, pcas, umcon, tab, opzt, ppro, vdx, vrdSS, vrdCS, ctgq, _
                                   vrdSP, vrdIN, vrddx, ver, abbr)
    End If
  End Sub

  ''' <summary>
  ''' Writes one shear row in header order: number, X, acting shear, three resistances, cotangent,
  ''' optional interface resistance, clamped ratio, outcome and optional note.
  ''' </summary>
  Private Sub rel_verifiche_slu_Vy_rig_tab(ByVal db As DBTravPrec, ByVal pcas As Integer, _
                                            ByVal umcon As UMisConvenzioni, _
                                            ByVal tab As RelETabella, ByVal opzt As UMis.OpzTesto, _
                                            ByVal ppro As Integer, ByVal vsol As Double, _
                                            ByVal vrdSS As Double, ByVal vrdCS As Double, ByVal vrdTeta As Double, _
                                            ByVal vrdSP As Double, ByVal vrdIN As Double, _
                                            ByVal rsus As Double, ByVal vr As Integer, _
                                            ByVal abbr As String)
    Dim tcel As RelTabCella
    Dim trig As New RelTabRiga(tab)
    tcel = New RelTabCella(trig)
    tcel.Inserisci((ppro + 1).ToString)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(db.ve2_progre(ppro), _
                   UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(vsol, UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(vrdSS, UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    ' vrdSP is written before vrdCS, which places it under the second resistance header.
    tcel.Inserisci(vrdSP, UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(vrdCS, UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    ' Math.Round uses round-half-to-even by default, and ToString follows the current culture's
    ' decimal separator.
    tcel.Inserisci(Math.Round(vrdTeta, 2).ToString)
    ' The step is recovered from the case through cs2_pstep, giving the same result as the
    ' header's test so the cell counts line up.
    If db.co3_presente_(db.cs2_pstep(pcas), False) Then
      tcel = New RelTabCella(trig)
      tcel.Inserisci(vrdIN, UMisConvenzioni.Tipologia.Forze, umcon, opzt.OpzioniNumero)
    End If
    tcel = New RelTabCella(trig)
    If rsus > 100.0 OrElse Double.IsPositiveInfinity(rsus) Then
      tcel.Inserisci(">100")
    ElseIf rsus < 0.0 OrElse Double.IsNegativeInfinity(rsus) Then
      tcel.Inserisci("0.0")
    Else
      tcel.Inserisci(String.Format("{0:N2}", rsus))
    End If
    tcel = New RelTabCella(trig)
    ' Here only codes 1 and 3 fail; code 2, like any other value, is shown as "Si".
    Select Case vr
      Case 1, 3
        tcel.Inserisci("No", New RelStileTes(Color.Red))
      Case 2
        tcel.Inserisci("Si")
      Case Else
        tcel.Inserisci("Si")
    End Select
    If abbr IsNot Nothing Then
      tcel = New RelTabCella(trig)
      tcel.Inserisci(abbr)
    End If
  End Sub

  ''' <summary>
  ''' Writes, per step that has Rara cases with a completed concrete-stress check, the admissible
  ''' compression, a table of bottom and top fibre stresses per section, and an optional diagram.
  ''' </summary>
  Private Sub rel_verifiche_sle_tensclt_rara(ByVal db As DBTravPrec, _
                                               ByVal umcon As UMisConvenzioni, ByVal rel As RelRelazione)
    Dim par As RelEParagrafo
    Dim img As RelEImmagine
    Dim tab As RelETabella, tcel As RelTabCella, trig As RelTabRiga
    Dim ik As Integer, ip As Integer
    Dim vst(), abbr, file As String
    Dim vpro() As Integer
    Dim slim As Double
    Dim myopz As OpzDiagrammi, opzt As UMis.OpzTesto

    If db.ve2_nropro <= 0 Then
      par = New RelEParagrafo(rel)
      par.Inserisci("Le verifiche non sono state eseguite.")
      Exit Sub
    End If
    'abbreviazioni
    opzt = UMis.OpzTesto.Predefinito
    'effetti combinazione rara
    myopz = OpzDiagrammi.DisegnoTensClsTrRara(False)
    For ik = 0 To db.sp2_numero - 1
      ' Steps without any Rara case produce nothing, not even the descriptive paragraph.
      If db.cs3_numero_step_(ik, TipoCaso.Rara) <= 0 Then Continue For
      If Not db.ve3_verifica_tens_eseguita_(TipoDiagrammaTensione.TensClsTrave, _
                                 TipoCaso.Rara, ik) Then Continue For
      ' The limit is read once per step and printed in the paragraph above the table.
      slim = db.ve3_valore_tenslim_(TipoDiagrammaTensione.TensClsTrave, _
                                          ik, TipoCaso.Rara, 0)
      par = New RelEParagrafo(rel)
      par.Inserisci( _
          String.Format("Per lo ""step"" {0} ({1} - {2}), la verifica a SLE delle tensioni nel cls della trave, " & _
          "per la combinazione Rara, è riassunta di seguito.", ik + 1, db.sp2_descr(ik), db.sp3_testo_esteso_tipo_(db.sp2_tipo(ik))))
      par.Inserisci(" Le coordinate X sono espresse in ")
      par.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(", le tensioni agenti e limite sono espresse in ")
      par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniSimbolo)
      par.Inserisci(".")
      par = New RelEParagrafo(rel)
      par.Inserisci("La tensione di compressione massima ammessa è ")
      ' The limit is formatted with the full text options rather than only the numeric ones used
      ' in table cells.
      par.Inserisci(slim, UMisConvenzioni.Tipologia.Tensioni, umcon, opzt)
      par.Inserisci(".")
      par = New RelEParagrafo(rel)
      tab = New RelETabella(rel)
      trig = New RelTabRiga(tab)
      tcel = New RelTabCella(trig)
      tcel.Inserisci("Prog.")
      tcel = New RelTabCella(trig)
      tcel.Inserisci("X")
      tcel = New RelTabCella(trig)
      tcel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      tcel.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
      tcel.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
      tcel.Inserisci("inf.")
      tcel = New RelTabCella(trig)
      tcel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      tcel.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
      tcel.Inserisci("cls", RelStileTes.RelPosTesto.Pedice)
      tcel.Inserisci("sup.")
      tcel = New RelTabCella(trig)
      tcel.Inserisci("Ver.")
      ' As in the SLU tables, the Note column and the notes passed to rows both depend on this
      ' same flag.
      If Not rel_par_b1_() Then
        tcel = New RelTabCella(trig)
        tcel.Inserisci("Note")
        ReDim vpro(-1), vst(-1)
        abbr = String.Empty
        db.ve3_prorel_tensclt_rara(ik, vpro, vst, abbr)
        For ip = 0 To vpro.Length - 1
          rel_verifiche_sle_tensclt_rara_riga(db, umcon, tab, opzt, ik, vpro(ip), vst(ip))
        Next ip
        If Not String.IsNullOrEmpty(abbr) Then
          trig = New RelTabRiga(tab)
          tcel = New RelTabCella(trig)
          ' Six columns: Prog., X, bottom stress, top stress, Ver. and Note.
          tcel.IntervalloColonne = 6
          tcel.Inserisci(abbr)
        End If
      Else
        For ip = 0 To db.ve2_nropro - 1
          rel_verifiche_sle_tensclt_rara_riga(db, umcon, tab, opzt, ik, ip)
        Next ip
      End If
      'disegno gli eventuali diagrammi
      If rel_par_b14_() Then
        file = IO.Path.GetTempFileName()
        ' Tension diagrams are drawn per step, not per case, for the Rara combination of the
        ' beam's concrete.
        file_prop_diagveri_tens_step(file, db, ik, TipoCaso.Rara, TipoDiagrammaTensione.TensClsTrave, myopz, False, False, rel_par_i4_(), Color.White)
        img = New RelEImmagine(file, RelImmagine.RelImgFormato.Jpg, _
                               RelStileImm.RelDimImmagine.Massime, rel_par_d0_(), rel_par_d1_(), rel)
        img.DidInserisci("Step " & db.sp3_etichetta_step_(ik, True) & " - tensioni nel cls ai lembi superiore ed inferiore.")
      End If
    Next ik
  End Sub

  ''' <summary>
  ''' Writes exactly one row per section, with no side selection, showing the bottom and top
  ''' concrete stresses and the outcome.
  ''' </summary>
  Private Sub rel_verifiche_sle_tensclt_rara_riga(ByVal db As DBTravPrec, ByVal umcon As UMisConvenzioni, _
                                            ByVal tab As RelETabella, ByVal opzt As UMis.OpzTesto, _
                                            ByVal pstep As Integer, ByVal ppro As Integer, _
                                            Optional ByVal abbr As String = Nothing)
    Dim x As Double, y As Double, ssup As Double, sinf As Double, minf As Double, msup As Double, _
        slim As Double
    Dim ver As Integer
    Dim tcel As RelTabCella
    Dim trig As RelTabRiga

    ' Only sinf, ssup and the outcome are displayed; the other values db returns are not written
    ' to the row.
    ver = db.ve3_verifica_tensclt_rara_(pstep, ppro, sinf, minf, ssup, msup, x, y, slim)

    trig = New RelTabRiga(tab)
    tcel = New RelTabCella(trig)
    tcel.Inserisci((ppro + 1).ToString)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(db.ve2_progre(ppro), _
                   UMisConvenzioni.Tipologia.Lunghezze, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(sinf, UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    tcel.Inserisci(ssup, UMisConvenzioni.Tipologia.Tensioni, umcon, opzt.OpzioniNumero)
    tcel = New RelTabCella(trig)
    ' Codes 1 to 3 are shown as a red "No"; everything else counts as satisfied.
    Select Case ver
      Case 1 To 3
        tcel.Inserisci("No", New RelStileTes(Color.Red))
      Case Else
        tcel.Inserisci("Si")
    End Select
    If abbr IsNot Nothing Then
      tcel = New RelTabCella(trig)
      tcel.Inserisci(abbr)
    End If
  End Sub

#End Region 'procedure di riempimento report

End Module
