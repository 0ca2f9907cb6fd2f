' Builds the calculation report for a precast prestressed beam: the rel_par_ functions turn global
' parameter set 1 into report settings, and rel_crea uses them to decide which sections to write.
' Every setting reads ParInteger(0) of g_dp.ParGlo(1) as a report type. Type 0 returns the value
' stored in that same parameter set, types 1 and 2 return fixed presets, and any other number
' falls back to a default. rel_crea creates one RelRelazione and fills it section by section
' through the rel_ writers, each receiving the same db, unit conventions and report. It then
' applies paragraph, table and image styles built from the font settings, and the report's section
' order follows the order of calls in rel_crea.
Imports MideVan
Imports Pino = CalveDex.Relazione_Parametri

Partial Friend Module Relazione

#Region "Parametri globali"
    ''' <summary> Numero intero del tipo di relazione. </summary>
    Friend Function rel_par_i4_() As Integer
        ' Type 0 returns ParInteger(4) unchanged, with no range check. Types 1, 2 and any other
        ' value all yield 800, so only the custom mode can change it.
        Select Case g_dp.ParGlo(1).ParInteger(0) 'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParInteger(4)
            Case 1, 2   ' compatto, esteso
                Return 800
            Case Else   ' non definito
                Return 800
                End Select
        End Function

    ''' <summary> Descrizione del tipo di relazione. </summary>
    Friend Function rel_par_d0_() As Double
        ' Returns a Double: 16.5 for types 1 and 2 and for any unknown type, while type 0 passes
        ' ParDouble(0) through as stored.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParDouble(0)
            Case 1, 2   ' compatto, esteso
                Return 16.5
            Case Else   ' non definito
                Return 16.5
        End Select
    End Function

    ''' <summary> Numero intero di step da riportare in una tabella di estratti. </summary>
    Friend Function rel_par_d1_() As Double
        ' Compact and esteso differ here: type 1 gives 10, type 2 gives 5, and an unknown type
        ' gives 10 like compact. Type 0 returns ParDouble(1) without rounding, so a custom value
        ' of 7.5 comes back as 7.5.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParDouble(1)
            Case 1      ' compatto
                Return 10
            Case 2      ' esteso
                Return 5
            Case Else   ' non definito
                Return 10   'Numero intero di step da riportare in una tabella di estratti
        End Select
    End Function
    ''' <summary> Dimensione carattere per il testo. </summary>
    Friend Function rel_par_i1_() As Integer
        ' Text font size is 12 for compact, 10 for esteso and 12 for unknown types. rel_crea
        ' passes it to the standard paragraph style.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParInteger(1)
            Case 1      ' compatto
                Return 12
            Case 2      ' esteso
                Return 10
            Case Else   ' non definito
                Return 12
        End Select
    End Function
    ''' <summary> Dimensione carattere per le tabelle. </summary>
    Friend Function rel_par_i2_() As Integer
        ' Table font size, passed to the standard table style. Every non-custom type gives 8.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParInteger(2)
            Case 1, 2   ' compatto, esteso
                Return 8
            Case Else   ' non definito
                Return 8
        End Select
    End Function

    ''' <summary> Dimensione carattere per le legende immagine. </summary>
    Friend Function rel_par_i3_() As Integer
        ' Caption font size for the standard image style. It is 8 unless type 0 supplies
        ' ParInteger(3).
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParInteger(3)
            Case 1, 2   ' compatto, esteso
                Return 8
            Case Else   ' non definito
                Return 8
        End Select
    End Function

    ''' <summary> Tipo di carattere utilizzato. </summary>
    Friend Function rel_par_s0_() As String
        ' Font name shared by all three standard styles in rel_crea. In custom mode ParString(0)
        ' is returned as stored.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParString(0)
            Case 1, 2   ' compatto, esteso
                Return "Times New Roman"
            Case Else   ' non definito
                Return "Times New Roman"
        End Select
    End Function

    ''' <summary> Impostazione della normativa. </summary>
    Friend Function rel_par_b3_() As Boolean
        ' Gates rel_norma in rel_crea and, together with rel_par_b4_, the level-1 standards
        ' heading. Compact enables it; esteso and unknown types disable it.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(3)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione dei materiali. </summary>
    Friend Function rel_par_b4_() As Boolean
        ' Unlike most flags here, an unknown type returns True while esteso returns False, so an
        ' unrecognised type value still produces the materials section. Example: ParInteger(0) = 7
        ' falls to Case Else and yields True.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(4)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione della trave. </summary>
    Friend Function rel_par_b5_() As Boolean
        ' Same fallback pattern as rel_par_b4_: compact True, esteso False, unknown type True.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(5)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione delle sezioni. </summary>
    Friend Function rel_par_b6_() As Boolean
        ' Compact True, esteso False, unknown type True; custom mode reads ParBoolean(6).
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(6)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione delle fasi di progetto. </summary>
    Friend Function rel_par_b7_() As Boolean
        ' Compact True; esteso and unknown types False; custom mode reads ParBoolean(7).
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(7)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione dei valori nei diagrammi di inviluppo dei carichi. </summary>
    Friend Function rel_par_b15_() As Boolean
        ' Only compact and custom mode can return True; esteso and unknown types give False.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(15)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione dei valori nei diagrammi di inviluppo delle sollecitazioni. </summary>
    Friend Function rel_par_b16_() As Boolean
        ' rel_crea uses this flag to decide whether the loss calculation subsection appears under
        ' the checks. Among the presets, only compact enables it.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(16)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione delle armature. </summary>
    Friend Function rel_par_b8_() As Boolean
        ' Unknown types return True here, like compact, while esteso returns False.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(8)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione dei carichi. </summary>
    Friend Function rel_par_b9_() As Boolean
        ' Compact and unknown types True, esteso False; custom mode reads ParBoolean(9).
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(9)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione delle verifiche SLU_taglio. </summary>
    Friend Function rel_par_b10_() As Boolean
        ' Every preset and the fallback return False, so this option can only become True through
        ' ParBoolean(10) in custom mode.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(10)
            Case 1      ' compatto
                Return False
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione dei coefficienti di sicurezza. </summary>
    Friend Function rel_par_b12_() As Boolean
        ' Compact and unknown types return True, esteso returns False.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(12)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function

    ''' <summary> Impostazione delle impostazioni di verifica. </summary>
    Friend Function rel_par_b2_() As Boolean
        ' Compact True; esteso and unknown types False.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(2)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Impostazione della quantità minore di armatura in zona tesa. </summary>
    Friend Function rel_par_b0_() As Boolean
        ' Compact True; esteso and unknown types False; custom mode reads ParBoolean(0).
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(0)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary> Verifiche nelle sezioni</summary>
    Friend Function rel_par_b13_() As Boolean
        ' In rel_crea this flag picks the load-case writer: True selects rel_casi_per_step, False
        ' selects rel_casi_semplice. Compact therefore reports cases per step, while esteso and
        ' unknown types use the simple listing.
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(13)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary>
    ''' As with rel_par_b10_, only custom mode can enable this, through ParBoolean(11).
    ''' </summary>
    Friend Function rel_par_b11_() As Boolean   'Impostazione delle verifiche SLU_taglio per Trefoli
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(11)
            Case 1      ' compatto
                Return False
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns False for every type except custom, where ParBoolean(1) is passed through.
    ''' </summary>
    Friend Function rel_par_b1_() As Boolean
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(1)
            Case 1      ' compatto
                Return False
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Compact and unknown types return True, esteso returns False.
    ''' </summary>
    Friend Function rel_par_b14_() As Boolean   'Impostazione dei casi di carico
        Select Case g_dp.ParGlo(1).ParInteger(0)    'Numero intero del tipo di relazione
            Case 0      ' personalizzato
                Return g_dp.ParGlo(1).ParBoolean(14)
            Case 1      ' compatto
                Return True
            Case 2      ' esteso
                Return False
            Case Else   ' non definito
                Return True
        End Select
    End Function
    
#End Region

#Region "Funzioni generiche"

    ''' <summary> Creazione relazione di calcolo. </summary>
    Friend Function rel_crea() As MideVan.RelRelazione
        ' This overload takes its data from the globals g_db and g_dp.UnitaMisura. Use the other
        ' overload to report on a different database.
        '----------------------
        Return rel_crea(g_db, g_dp.UnitaMisura)
    End Function

    ''' <summary>
    ''' Assembles the full report for the given database and units. Every section writer gets the
    ''' same db, umcon and rl, so they all append to one report in the order called here. The
    ''' rel_par_ settings come from the global g_dp rather than from db, so this overload still
    ''' depends on the global parameters.
    ''' </summary>
    Friend Function rel_crea(db As DBTravPrec, umcon As UMisConvenzioni) As MideVan.RelRelazione

#Region "Creazione"
        ' Creazione
        ' ---------

        Dim rl As New RelRelazione

#End Region

#Region "Copertina"
        ' Copertina (ovvero intestazione)
        ' --------
        rel_copertina(db, umcon, rl)
#End Region

#Region "Normativa di riferimento"
        ' Normativa di riferimento
        ' ------------------------
        'Recupero del numero intero da parametri globali
        If (rel_par_b3_() OrElse rel_par_b4_()) Then
            ' The level-1 heading is written if either standards or materials will follow, so it
            ' never stands alone when both are off. With only materials on, it is followed
            ' directly by the level-2 materials heading.
            Dim ePart0 As New RelETitolo("Normativa di riferimento.", 1, rl)
        End If

        ' rel_norma writes fixed text and reads neither db nor umcon.
        If (rel_par_b3_()) Then rel_norma(db, umcon, rl)

        ' Each RelETitolo is built against rl and its variable is reassigned right after, so
        ' creating them in sequence is what places the headings. The level argument nests 2 under
        ' 1 and 3 under 2.
        If (rel_par_b4_()) Then
            Dim ePart As New RelETitolo("Materiali.", 2, rl)

            ePart = New RelETitolo("Calcestruzzo.", 3, rl)
            rel_norma_materiali_cls(db, umcon, rl)

            ePart = New RelETitolo("Acciaio lento.", 3, rl)
            rel_norma_materiali_ferro(db, umcon, rl)

            ePart = New RelETitolo("Cavi da precompressione.", 3, rl)
            rel_norma_materiali_cavi(db, umcon, rl)

            ePart = New RelETitolo("Perdite (dati).", 3, rl)
            rel_norma_materiali_perdite(db, umcon, rl)

        End If
#End Region

#Region "Dati del progetto"
        ' Dati del Progetto
        ' -----------------
        Dim ePart1 As New RelETitolo("Dati del progetto.", 1, rl)

        ' Chr(34) wraps the word step in double quotes in the heading text.
        ePart1 = New RelETitolo("Fasi di progetto (" & Chr(34) & "step" & Chr(34) & ").", 2, rl)
        rel_step(db, umcon, rl)

        ePart1 = New RelETitolo("Sezioni.", 2, rl)
        rel_sezioni(db, umcon, rl)

        ePart1 = New RelETitolo("Trave.", 2, rl)
        rel_conci(db, umcon, rl)

        ' The cast-in-place topping section is written only when the topping type is not Nessuno.
        If db.co2_tipo <> TipoCAInOpera.Nessuno Then
            ePart1 = New RelETitolo("Getto di completamento.", 2, rl)
            rel_getto(db, umcon, rl)
        End If

        ePart1 = New RelETitolo("Cavi.", 2, rl)
        rel_cavi(db, umcon, rl)

        ' This level-2 heading has no writer of its own; its content is the two level-3
        ' subsections that follow.
        ePart1 = New RelETitolo("Armature.", 2, rl)

        ePart1 = New RelETitolo("Ferri lenti.", 3, rl)
        rel_ferri(db, umcon, rl)

        ePart1 = New RelETitolo("Staffe.", 3, rl)
        rel_staffe(db, umcon, rl)

        ePart1 = New RelETitolo("Sollecitazioni.", 2, rl)

        ePart1 = New RelETitolo("Carichi.", 2, rl)
        rel_carichi(db, umcon, rl)
        '
        ePart1 = New RelETitolo("Condizioni di carico.", 2, rl)
        rel_condizioni(db, umcon, rl)
        '
        ePart1 = New RelETitolo("Casi di carico e sollecitazioni agenti.", 2, rl)
        ' Exactly one of the two writers runs under the same heading.
        If (rel_par_b13_()) Then
            rel_casi_per_step(db, umcon, rl)
        Else
            rel_casi_semplice(db, umcon, rl)
        End If

#End Region

#Region "Verifiche"
        ' Verifiche
        ' ---------
        Dim ePart2 As New RelETitolo("Verifiche.", 1, rl)

        ' The loss calculation subsection appears only when rel_par_b16_ is True.
        If rel_par_b16_() Then
            ePart2 = New RelETitolo("Perdite (calcolo).", 2, rl)
            rel_verifiche_perdite(db, umcon, rl)
        End If

        ' The tendon anchorage subsection depends on the pn3_ancoraggiocavi flag rather than on a
        ' rel_par_ setting.
        If pn3_ancoraggiocavi Then
            ePart2 = New RelETitolo("Ancoraggio cavi", 2, rl)
            rel_ancoraggio_cavi(db, umcon, rl)
        End If
        ' SLU
        ePart2 = New RelETitolo("Verifiche a SLU.", 2, rl)

        ' Both ultimate limit state subsections, bending and shear, are written unconditionally.
        ePart2 = New RelETitolo("Momento Flettente.", 3, rl)
        rel_verifiche_slu_Mz(db, umcon, rl)

        ePart2 = New RelETitolo("Taglio.", 3, rl)
        rel_verifiche_slu_Vy_base(db, umcon, rl)

        ' SLE
        ePart2 = New RelETitolo("Verifiche a SLE.", 2, rl)

        ' Each SLE stress subsection is written only if db reports a limit for that diagram type
        ' and load combination, so the heading and its table appear or are left out together.
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Rara, 0) Then
            ePart2 = New RelETitolo("Tensioni nel cls della trave, combinazione Rara.", 3, rl)
            rel_verifiche_sle_tensclt_rara(db, umcon, rl)
        End If
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.TensClsTrave, TipoCaso.Quasi_Permanente, 0) Then
            ePart2 = New RelETitolo("Tensioni nel cls della trave, combinazione Quasi Permanente.", 3, rl)
            rel_verifiche_sle_tensclt_qperm(db, umcon, rl)
        End If
        ' Topping stress checks are considered only when db.co3_presente_ is True, and even then
        ' each one still needs its own limit.
        If db.co3_presente_() Then
            ' tensioni getto
            If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Rara, 0) Then
                ePart2 = New RelETitolo("Tensioni nel cls del getto in opera, combinazione Rara.", 3, rl)
                rel_verifiche_sle_tensclg_rara(db, umcon, rl)
            End If
            If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.TensClsGetto, TipoCaso.Quasi_Permanente, 0) Then
                ePart2 = New RelETitolo("Tensioni nel cls del getto in opera, combinazione Quasi Permanente.", 3, rl)
                rel_verifiche_sle_tensclg_qperm(db, umcon, rl)
            End If
        End If
        'tensioni cavi
        ePart2 = New RelETitolo("Tensioni nei cavi, combinazione Rara.", 3, rl)
        ' Tendon stress under the rare combination is written unconditionally, with no limit
        ' check.
        rel_verifiche_sle_tenscav_rara(db, umcon, rl)

        ' fessure
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Rara, 1) Then
            ePart2 = New RelETitolo("Tensione per fessurazione, combinazione Rara.", 3, rl)
            rel_verifiche_sle_festclt_rara(db, umcon, rl)
        End If
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Frequente, 1) Then
            ePart2 = New RelETitolo("Tensione per fessurazione, combinazione Frequente.", 3, rl)
            rel_verifiche_sle_festclt_freq(db, umcon, rl)
        End If
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.FessTenClsTrave, TipoCaso.Quasi_Permanente, 1) Then
            ePart2 = New RelETitolo("Tensione per fessurazione, combinazione Quasi Permanente.", 3, rl)
            rel_verifiche_sle_festclt_qperm(db, umcon, rl)
        End If
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Frequente, 1) Then
            ePart2 = New RelETitolo("Apertura fessure, combinazione Frequente.", 3, rl)
            rel_verifiche_sle_fesaclt_freq(db, umcon, rl)
        End If
        If db.ve3_esiste_tenslim_(TipoDiagrammaTensione.FessApeClsTrave, TipoCaso.Quasi_Permanente, 1) Then
            ePart2 = New RelETitolo("Apertura fessure, combinazione Quasi Permanente.", 3, rl)
            rel_verifiche_sle_fesaclt_qperm(db, umcon, rl)
        End If

#End Region

#Region "Stile generale"
        '------------Inserimento paragrafi standard----------------------------------
        Rel.AssegnaStileParagrafoStandard(rl, rel_par_i1_(), rel_par_s0_(), RelStilePar.RelAllTesto.Giustificato, "MideVan Paragrafo")  'par_i1
        '------------Inserimento tabelle standard------------------------------------
        Rel.AssegnaStileTabellaStandard(rl, rel_par_i2_(), rel_par_s0_(), RelStileTab.RelAllTabella.Centro, "MideVan Tabella") 'par_s0 -> "Font"
        '------------Inserimento immagini standard----------------------------------
        Rel.AssegnaStileImmagineStandard(rl, rel_par_i3_(), rel_par_s0_(), RelStileImg.RelAllImmagine.Centro, "MideVan Immagine") 'par_s0 -> "Font" 
#End Region

        '----------------------
        Return rl
        '----------------------
    End Function

    ''' <summary>
    ''' Builds the cover block from string arrays and hands them to Rel.CreaCopertinaStandard. The
    ''' title comes from db and the file name from the global g_dp.
    ''' </summary>
    Friend Sub rel_copertina(ByVal db As dbtravprec, ByVal umcon As MideVan.UMisConvenzioni, rl As RelRelazione)
        ' copertina (o intestazione generica)
        ' -----------------------------------

        Dim opzsimb As UMis.OpzTestoSimbolo = UMis.OpzTestoSimbolo.Predefinito
        ' Unit symbols for forces, lengths, moments, stresses and section data, all with the
        ' default symbol option, are listed later on the cover.
        Dim txt_f_s, txt_g_s, txt_fi_s, txt_cs_s, txt_gr_s As String
        txt_f_s = umcon.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, opzsimb)
        txt_g_s = umcon.TestoSimbolo(UMisConvenzioni.Tipologia.Lunghezze, opzsimb)
        txt_fi_s = umcon.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, opzsimb)
        txt_cs_s = umcon.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, opzsimb)
        txt_gr_s = umcon.TestoSimbolo(UMisConvenzioni.Tipologia.DatiSezioni, opzsimb)

        Dim s1(0) As String
        ' An empty or missing description falls back to a fixed title, so the cover heading is
        ' never blank.
        If String.IsNullOrEmpty(db.gr2_Descr) Then
            s1(0) = "Trave precompressa a cavi aderenti"
        Else
            s1(0) = db.gr2_Descr
        End If

        ' Four slots: only the first holds text, and the other three are empty strings rather than
        ' Nothing.
        Dim s2(3) As String
        s2(0) = "Relazione di Calcolo"
        s2(1) = ""
        s2(2) = ""
        s2(3) = ""

        Dim s3(0) As String
        ' The timestamp is taken at build time, time first and then date, in the current culture's
        ' long formats. Now is read twice, so the two parts come from separate readings.
        s3(0) = System.DateTime.Now.ToLongTimeString + " " + System.DateTime.Now.ToLongDateString

        Dim s4(3) As String
        ' The double tab lines this shorter label up with the others.
        s4(0) = String.Format("Nome trave:{0}{0}{1}", vbTab, g_dp.NomeFile)
        ' Unlike s1, this line uses gr2_Descr as is, so an empty description leaves nothing after
        ' the tab.
        s4(1) = String.Format("Descrizione trave:{0}{1}", vbTab, db.gr2_Descr)
        s4(2) = String.Format("Metodo di verifica:{0}{1}", vbTab, "Stati limite secondo NTC18")
        ' The five unit symbols are joined by commas without spaces, in the order forces, lengths,
        ' moments, stresses, section data.
        s4(3) = String.Format("Unità di misura, ove non indicate espressamente:{0}{1},{2},{3},{4},{5}", vbTab, txt_f_s, txt_g_s, txt_fi_s, txt_cs_s, txt_gr_s)

        ' --- inserimento intestazione
        Rel.CreaCopertinaStandard(rl, s1, s2, Nothing, s3, s4)

    End Sub

    ''' <summary>
    ''' Writes the list of reference standards as fixed text, one paragraph per item. db and umcon
    ''' are not read.
    ''' </summary>
    Private Sub rel_norma(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, rel As RelRelazione)
        ' normativa di riferimento
        ' ------------------------

        Dim par As New RelEParagrafo(rel)
        par.Inserisci("Il calcolo e la verifica sono eseguiti utilizzando i metodi usuali della Scienza delle Costruzioni, ed inconformità alle Normative e Leggi vigenti.")

        par = New RelEParagrafo(rel)
        ' Each standard gets its own RelEParagrafo, starting with " - " so the items read as a
        ' dash list.
        par.Inserisci(" - Legge 5/11/1971 n. 1086: Norme per la disciplina delle opere di conglomerato cementizio armato, normale e precompresso ed a struttura metallica.")

        par = New RelEParagrafo(rel)
        par.Inserisci(" - Legge 2/2/1974 n. 64: Provvedimenti per le costruzioni con particolari prescrizioni per le zone sismiche.")

        par = New RelEParagrafo(rel)
        par.Inserisci(" - C.N.R. 10024/86 del 23/7/1986: Analisi di strutture mediante elaboratore: impostazione e redazione delle relazioni di calcolo.")

        par = New RelEParagrafo(rel)
        par.Inserisci(" - D.M. 17 gennaio 2018 (Norme tecniche per le costruzioni).")

        par = New RelEParagrafo(rel)
        par.Inserisci(" - Circolare 2 febbraio 2009, n. 617, (Istruzioni per l'applicazione delle ""Nuove norme tecniche per le costruzioni"" di cui al decreto ministeriale 14 gennaio 2008.)")

        par = New RelEParagrafo(rel)
        par.Inserisci(" - UNI EN 1992-1-1 (versione corretta il 6 aprile 2006).")

    End Sub

    ''' <summary>
    ''' Writes the concrete description, environment, reference thickness and options as paragraphs,
    ''' then up to three tables: beam concrete properties, stress limits and, if a topping exists,
    ''' topping properties. Row contents come from the _tab0_, _tab1_ and _tab2_riga helpers; this
    ''' sub builds the header rows and decides how steps are grouped.
    ''' </summary>
    Private Sub rel_norma_materiali_cls(ByVal db As DBTravPrec, ByVal umcon As MideVan.UMisConvenzioni, rel As RelRelazione)
        ' materiali: calcestruzzo
        ' -----------------------

        Dim opz As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        Dim par As New RelEParagrafo(rel)
        ' Pino is the import alias for Relazione_Parametri. Index 0 is used here, as for all beam
        ' concrete data in this sub.
        par.Inserisci("Descrizione: " + Pino.nr3_N08_clT_des_(0))

        ' If the environment value matches none of the three cases, no environment paragraph is
        ' written.
        Select Case db.nr2_N08_ambiente(0)
            Case TipoAmbiente_N08.ordinarie
                par = New RelEParagrafo(rel)
                par.Inserisci("Condizioni ambientali: a (poco aggressivo) [4.1.2.2.4.3].")
            Case TipoAmbiente_N08.aggressive
                par = New RelEParagrafo(rel)
                par.Inserisci("Condizioni ambientali: b (moderatemente aggressivo) [4.1.2.2.4.3].")
            Case TipoAmbiente_N08.molto_aggressive
                par = New RelEParagrafo(rel)
                par.Inserisci("Condizioni ambientali: c (molto aggressivo) [4.1.2.2.4.3].")
        End Select

        ' The thickness text and the optional notes below all go into this one paragraph, so they
        ' read as a single run of sentences. Each note begins with a space for that reason.
        par = New RelEParagrafo(rel)
        If db.nr2_N08_SpeMin5cm(0) = 1 Then
            par.Inserisci("Spessore di riferimento: minore di 5 cm [4.1.2.2.5.1].")
        Else
            par.Inserisci("Spessore di riferimento: maggiore di 5 cm [4.1.2.2.5.1].")
        End If
        If db.nr2_N08_clT_Ecome(0) = 1 Then
            par.Inserisci(" Il valore del modulo elastico è stato assegnato dall'utente.")
        End If
        ' The reduced-strength note is built in pieces so that ck can be written as a subscript of
        ' R.
        If db.nr2_RckRid(0) = 1 Then
            par.Inserisci(" Per lo ""step"" iniziale (taglio dei cavi) il valore dell' R")
            par.Inserisci("ck", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" è pari al ")
            ' nr2_RckMol is used as a fraction: 0.75 becomes 75, and N0 formats it as "75%" with
            ' no decimals.
            par.Inserisci(String.Format("{0:N0}%", db.nr2_RckMol(0) * 100.0))
            ' Both endings close the sentence opened above. The user-assigned modulus note for the
            ' cutting step is added only in the reduced-strength case.
            If db.nr2_N08_clT_EtaglioCome(0) = 1 Then
                par.Inserisci(" del valore a tempo infinito, inoltre il valore del modulo elastico è stato assegnato dall'utente.")
            Else
                par.Inserisci(" del valore a tempo infinito.")
            End If
        End If

        ' --- tabella delle caratteristiche del cls della trave
        par = New RelEParagrafo(rel)
        ' The header row has six columns: step, Rck, gamma c, fck, fcd and E. The stress and
        ' modulus columns append the stress unit symbol from umcon.
        Dim tab As New RelETabella(rel)
        Dim cella As RelTabCella
        Dim riga As New RelTabRiga(tab)

        cella = New RelTabCella(riga)
        cella.Inserisci("Step")
        cella = New RelTabCella(riga)
        cella.Inserisci("R")
        cella.Inserisci("ck", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        cella = New RelTabCella(riga)
        cella.Inserisci("f")
        cella.Inserisci("ck", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.Inserisci("f")
        cella.Inserisci("cd", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.Inserisci("E")
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)

        ' A separate first-step row is produced only when reduced strength is active and the first
        ' step is Taglio. AndAlso checks sp2_numero > 0 before sp2_tipo(0) is read, so a database
        ' with no steps skips that read and gets the single "tutti" row. Example: with 4 steps,
        ' the first being Taglio, and the reduction on, the rows are "1" (index 0) and "2-4"
        ' (index -1).
        If db.nr2_RckRid(0) = 1 AndAlso db.sp2_numero > 0 AndAlso db.sp2_tipo(0) = TipoStep.Taglio Then
            rel_norma_materiali_cls_tab0_riga(db, umcon, rel, tab, "1", 0)
            ' With only one step the second row is skipped, so the table has just the "1" row.
            If db.sp2_numero > 1 Then
                rel_norma_materiali_cls_tab0_riga(db, umcon, rel, tab, String.Format("2-{0}", db.sp2_numero), -1)
            End If
        Else
            rel_norma_materiali_cls_tab0_riga(db, umcon, rel, tab, "tutti", -1)
        End If

        ' --- tabella delle tensioni limite
        par = New RelEParagrafo(rel)
        par = New RelEParagrafo(rel)
        tab = New RelETabella(rel)
        riga = New RelTabRiga(tab)

        ' The header row has five columns: step, type, the compressive limits for the rare and
        ' quasi-permanent combinations, and the tensile limit for the rare combination. Signs go
        ' in superscript and the combination in subscript.
        cella = New RelTabCella(riga)
        cella.Inserisci("Step")
        cella = New RelTabCella(riga)
        cella.Inserisci("Tipo")
        cella = New RelTabCella(riga)
        cella.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
        cella.Inserisci("cls, rara", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("(-)", RelStileTes.RelPosTesto.Apice)
        cella.Inserisci("cls, q.p.", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
        cella = New RelTabCella(riga)
        cella.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        cella.Inserisci("(+)", RelStileTes.RelPosTesto.Apice)
        cella.Inserisci("cls, rara", RelStileTes.RelPosTesto.Pedice)
        cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)

        ' Same step grouping as the first table, but without the nr2_RckRid condition, so a first
        ' Taglio step always gets its own row here.
        If db.sp2_numero > 0 AndAlso db.sp2_tipo(0) = TipoStep.Taglio Then
            rel_norma_materiali_cls_tab1_riga(db, umcon, rel, tab, "1", 0)
            If db.sp2_numero > 1 Then
                rel_norma_materiali_cls_tab1_riga(db, umcon, rel, tab, String.Format("2-{0}", db.sp2_numero), -1)
            End If
        Else
            rel_norma_materiali_cls_tab1_riga(db, umcon, rel, tab, "tutti", -1)
        End If

        ' --- getto di completamento
        If db.co3_presente_() Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Il cls utilizzato per il getto di completamento in opera ha le caratteristiche di seguito elencate.")
            par = New RelEParagrafo(rel)
            par.Inserisci("Descrizione: " + Pino.nr3_N08_clG_des_(0))

            ' Same six-column header as the beam concrete table, with unit symbols from umcon.
            tab = New RelETabella(rel)
            riga = New RelTabRiga(tab)

            cella = New RelTabCella(riga)
            cella.Inserisci("Step")
            cella = New RelTabCella(riga)
            cella.Inserisci("R")
            cella.Inserisci("ck", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.Inserisci("g", RelStileTes.RelCarTipo.Greco)
            cella.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            cella = New RelTabCella(riga)
            cella.Inserisci("f")
            cella.Inserisci("ck", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.Inserisci("f")
            cella.Inserisci("cd", RelStileTes.RelPosTesto.Pedice)
            cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)
            cella = New RelTabCella(riga)
            cella.Inserisci("E")
            cella.Inserisci(UMisConvenzioni.Tipologia.Tensioni, umcon, opz.OpzioniSimbolo)

            rel_norma_materiali_cls_tab2_riga(db, umcon, rel, tab, "tutti")
        End If

    End Sub


#End Region

End Module
