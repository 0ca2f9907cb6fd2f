' Imports stratigraphies, SPT tests and CPT tests from files saved by several related geotechnical
' programs and turns them into CtlStratigrafia, CtlProvaSpt and CtlProvaCpt objects. A caller
' first maps a file name to a TipoFileSalvataggio with FSlDeterminaTipoFile, then passes the name
' and the type to one of three public dispatchers, which route to a private reader for that
' format. The readers follow one of three paths: a line-based text format parsed with
' FunzioniBanali, a name/value stream read through the AppApriFile session calls, or a whole model
' loaded by DBPortaPal, DBIperFond or DBCedoGran. The text and stream readers first collect raw
' values into fixed-size arrays and build the result objects only after the whole file has been
' read, so records may mostly arrive in any order. A closing region builds XML catalog file names
' and forwards reads and writes to Ctl.
Imports MideVan.ProGeo
Imports MideVan03
Imports Geo

Public Module Est
    ''' <summary>
    ''' Used as nc with CtlNomeFile, this gives is_stratigrafie.xml in the chosen folder.
    ''' </summary>
    Friend ReadOnly Property CtlStratigrafieNome() As String
        Get
            Return "stratigrafie"
        End Get
    End Property

    ''' <summary>
    ''' Used as nc with CtlNomeFile, this gives is_provespt.xml in the chosen folder.
    ''' </summary>
    Friend ReadOnly Property CtlProveSptNome() As String
        Get
            Return "provespt"
        End Get
    End Property

    ''' <summary>
    ''' Used as nc with CtlNomeFile, this gives is_provecpt.xml in the chosen folder.
    ''' </summary>
    Friend ReadOnly Property CtlProveCptNome() As String
        Get
            Return "provecpt"
        End Get
    End Property

    ''' <summary>
    ''' The enum is Serializable, so a serialized value is stored by its underlying integer.
    ''' Reordering or inserting members would change the meaning of data that was already saved.
    ''' </summary>
    <Serializable()> _
    Public Enum LivelloProtezione
        ChiaveHW
        Crittografia
        Nessuno
        PasswordSecca
        IdChiaveSecca
        Libera
    End Enum

    ''' <summary>
    ''' Returns True for every protection level and ignores parprote, so a caller that gates a
    ''' feature on this result is never refused.
    ''' </summary>
    Public Function ControlloChiave(ByVal parprote As LivelloProtezione) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Serializable like LivelloProtezione, so member order fixes the stored integers.
    ''' FSlNomeTipoFile labels DorriLin as "IS IperFond", and FSlDeterminaTipoFile maps the .ifo
    ''' extension to it.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoFileSalvataggio
        Nessuno
        ISParatie
        ISPali
        ISPortaPalo
        ISCedoGran
        ISGeoStrati
        DorriLin
        ISPlinti
        ISMuri
        ISPalificate
    End Enum

    ''' <summary>
    ''' Gives the display label for a file type. Case Else only matters for an integer cast to the
    ''' enum that matches no member, and it gets the same "Non Definito" label as Nessuno.
    ''' </summary>
    Public Function FSlNomeTipoFile(ByVal tf As TipoFileSalvataggio) As String
        Select Case tf
            Case TipoFileSalvataggio.Nessuno
                Return "Non Definito"
            Case TipoFileSalvataggio.ISParatie
                Return "IS Paratie"
            Case TipoFileSalvataggio.ISPali
                Return "IS Pali"
            Case TipoFileSalvataggio.ISPortaPalo
                Return "IS PortaPalo"
            Case TipoFileSalvataggio.ISCedoGran
                Return "IS CedoGran"
            Case TipoFileSalvataggio.ISGeoStrati
                Return "IS GeoStrati"
            Case TipoFileSalvataggio.DorriLin
                Return "IS IperFond"
            Case TipoFileSalvataggio.ISPlinti
                Return "IS Plinti"
            Case TipoFileSalvataggio.ISMuri
                Return "IS Muri"
            Case TipoFileSalvataggio.ISPalificate
                Return "IS Palificate"
            Case Else
                Return "Non Definito"
        End Select
    End Function

    ''' <summary>
    ''' Chooses the format from the file extension alone; the file is not opened, so a mislabelled
    ''' file is caught later by the header check inside each reader.
    ''' </summary>
    Public Function FSlDeterminaTipoFile(ByVal nf As String) As TipoFileSalvataggio
        ' GetExtension keeps the leading dot, and ToLower lets ".PRT" match ".prt". A name with no
        ' extension, or with an unknown one, falls to Case Else and yields Nessuno.
        Select Case System.IO.Path.GetExtension(nf).ToLower
            Case ".prt"
                Return TipoFileSalvataggio.ISParatie
            Case ".pal"
                Return TipoFileSalvataggio.ISPali
            Case ".pop"
                Return TipoFileSalvataggio.ISPortaPalo
            Case ".cgr"
                Return TipoFileSalvataggio.ISCedoGran
            Case ".gst"
                Return TipoFileSalvataggio.ISGeoStrati
            Case ".ifo"
                Return TipoFileSalvataggio.DorriLin
            Case ".pli"
                Return TipoFileSalvataggio.ISPlinti
            Case ".mur"
                Return TipoFileSalvataggio.ISMuri
            Case ".ple"
                Return TipoFileSalvataggio.ISPalificate
            Case Else
                Return TipoFileSalvataggio.Nessuno
        End Select
    End Function

    ''' <summary>
    ''' Returns Nothing when the type has no case here (ISCedoGran, ISPalificate, Nessuno) or when
    ''' anything throws. An empty array instead means the file was read but held no layers, or that
    ''' a model-based reader could not open it.
    ''' </summary>
    Public Function FSlLeggiStratigrafie(ByVal nf As String, ByVal tf As TipoFileSalvataggio) As CtlStratigrafia()
        Try
            ' Each reader runs its own Try, but code after that Try (building layers, indexing by
            ' pointers) can still throw, and the Catch below turns such an error into Nothing as
            ' well.
            Select Case tf
                Case TipoFileSalvataggio.ISParatie
                    Return FSlLeggiStratigrafieISParatie(nf)
                Case TipoFileSalvataggio.ISPali
                    Return FSlLeggiStratigrafieISPali(nf)
                Case TipoFileSalvataggio.ISPortaPalo
                    Return FSlLeggiStratigrafieISPortaPalo(nf)
                Case TipoFileSalvataggio.ISGeoStrati
                    Return FSlLeggiStratigrafieISGeoStrati(nf)
                Case TipoFileSalvataggio.DorriLin
                    Return FSlLeggiStratigrafieDorriLin(nf)
                Case TipoFileSalvataggio.ISPlinti
                    Return FSlLeggiStratigrafieISPlinti(nf)
                Case TipoFileSalvataggio.ISMuri
                    Return FSlLeggiStratigrafieISMuri(nf)
            End Select
        Catch ex As Exception

        End Try
        ' Reached after an unmatched type or a swallowed exception, so callers must test for
        ' Nothing before using the array.
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the IS Paratie text format. Values go into arrays indexed by layer, and one
    ''' stratigraphy is built from them at the end. Only records whose first index (and, for layer
    ''' data, third index) is zero are used, so any other index combination in the file is ignored.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISParatie(ByVal nf As String) As CtlStratigrafia()

        Dim analine As String = String.Empty
        Dim parversione As String = String.Empty


        Dim parlinea As String = String.Empty
        Dim valore As String = String.Empty


        ' Receives the indices that RecordFileDati extracts from a record; the filters below read
        ' slots 0, 1 and 2.
        Dim parind(9) As Integer


        Dim parZfondoScavo As Double
        Dim parNumeroStrati As Integer = 0
        ' Bounds 0..10 allow 11 layers. A layer index of 11 or more throws inside the Try, and the
        ' whole read returns Nothing.
        Dim parNomeStrato(10) As String
        Dim parZ0Strato(10) As Double
        Dim parOCRStrato(10) As Double
        Dim parkidStrato(10) As Double
        Dim parGdStrato(10) As Double
        Dim parGtStrato(10) As Double
        Dim parCoeStrato(10) As Double
        Dim parFiStrato(10) As Double
        Dim parSuStrato(10) As Double
        Dim parModEStrato(10) As Double
        Dim parNuStrato(10) As Double
        ' Default water unit weight, kept when the file has no mod_PesoVolH2O record.
        Dim parPesoVolH2O As Double = 0.000981
        Dim parFalda As Integer = 0
        Dim parFaldadaQuota As Double = 0


        Dim t As System.IO.StreamReader = Nothing


        Try
            t = System.IO.File.OpenText(nf)


            ' The first line must be the header. VersioneFileDati splits it into a program name,
            ' and a bad header ends the read with Nothing before any record is parsed.
            analine = t.ReadLine
            If FunzioniBanali.VersioneFileDati(analine, parversione, parlinea) = False Then
                t.Close()
                Return Nothing
            End If
            ' Case-insensitive match, so a header for another program, or a differently cased
            ' name, is rejected with Nothing rather than half-parsed.
            If String.Compare(parversione, "IS Paratie", True) <> 0 Then
                t.Close()
                Return Nothing
            End If

            ' Each line is tested against every key in turn. A later record with the same key and
            ' index overwrites an earlier one, so the last value in the file wins.
            Do While t.EndOfStream = False


                analine = t.ReadLine

                ' Double.Parse and Integer.Parse use the current culture, so the decimal separator
                ' in the file must match it; a parse failure jumps to the Catch and returns
                ' Nothing.
                If FunzioniBanali.RecordFileDati(analine, "mod_Altezza_paratia", valore, parind) AndAlso parind(0) = 0 Then
                    parZfondoScavo = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_NroStrati_zon_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parNumeroStrati = Integer.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_Nome_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    ' parind(1) is the layer slot, with layer 0 first. The filter on parind(0) and
                    ' parind(2) keeps one set of values per layer.
                    parNomeStrato(parind(1)) = valore
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_Z0_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parZ0Strato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_OCR_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parOCRStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_per_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parkidStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_gd_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parGdStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_gt_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parGtStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_coe_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parCoeStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_fi_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parFiStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_su_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parSuStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_Evc_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parModEStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_nu_zon_str_ste", valore, parind) AndAlso parind(0) = 0 AndAlso parind(2) = 0 Then
                    parNuStrato(parind(1)) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_PesoVolH2O", valore, parind) AndAlso parind(0) = 0 Then
                    parPesoVolH2O = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_FaldaAttiva", valore, parind) AndAlso parind(0) = 0 Then
                    parFalda = Integer.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ZMonteFalda_par_ste", valore, parind) AndAlso parind(0) = 0 Then
                    parFaldadaQuota = Double.Parse(valore)
                End If

            Loop
            t.Close()

        Catch ex As Exception
            If Not t Is Nothing Then t.Close()
            Return Nothing
        End Try

        ' Parsing succeeded but no layer count was found, or it was zero: an empty array, not
        ' Nothing, tells the caller the file was valid but empty.
        If parNumeroStrati <= 0 Then Return New CtlStratigrafia() {}

        Dim stratigrafia(0) As CtlStratigrafia
        stratigrafia(0) = New CtlStratigrafia
        stratigrafia(0).Nome = "IS Paratie"
        stratigrafia(0).Note = "Da IS Paratie, stratigrafia principale - file " & System.IO.Path.GetFileName(nf)
        ' The stratigraphy starts at the top of the first layer. Heights below are differences
        ' between consecutive tops, so tops are expected to decrease downwards.
        stratigrafia(0).z0 = parZ0Strato(0)
        For li As Integer = 0 To parNumeroStrati - 1
            stratigrafia(0).StrAggiungi()
            ' The last layer has no next top, so its height is taken from mod_Altezza_paratia plus
            ' 300. With tops 0, -500, -1200 and a value of 1000, the heights come out as 500, 700
            ' and 1300.
            If li = parNumeroStrati - 1 Then
                stratigrafia(0).Strato(li).Altezza = parZfondoScavo + 300
            Else
                stratigrafia(0).Strato(li).Altezza = parZ0Strato(li) - parZ0Strato(li + 1)
            End If
            stratigrafia(0).Strato(li).Nome = parNomeStrato(li)
            stratigrafia(0).Strato(li).Coe = parCoeStrato(li)
            stratigrafia(0).Strato(li).Fi = parFiStrato(li)
            stratigrafia(0).Strato(li).Su = parSuStrato(li)
            stratigrafia(0).Strato(li).ModE1 = parModEStrato(li)
            stratigrafia(0).Strato(li).CoefNu1 = parNuStrato(li)
            stratigrafia(0).Strato(li).Gd = parGdStrato(li)
            stratigrafia(0).Strato(li).Gt = parGtStrato(li)
            stratigrafia(0).Strato(li).OCR = parOCRStrato(li)
            stratigrafia(0).Strato(li).Kid = parkidStrato(li)
        Next

        ' A water table is added only when mod_FaldaAttiva is exactly 1. The comparison with
        ' QuotaInferioreTerreno comes after the layer loop, so it is read with all layers already
        ' added.
        If parFalda = 1 Then
            stratigrafia(0).FalAggiungi()
            stratigrafia(0).Falda(0).Gw = parPesoVolH2O
            stratigrafia(0).Falda(0).z0 = parFaldadaQuota
            ' If the water top lies below QuotaInferioreTerreno, the water band is given a bottom
            ' 300 lower than its top; otherwise its bottom is clamped to QuotaInferioreTerreno.
            ' For example, a top of -2000 against -1500 gives a bottom of -2300.
            If stratigrafia(0).Falda(0).z0 < stratigrafia(0).QuotaInferioreTerreno Then
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).Falda(0).z0 - 300
            Else
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).QuotaInferioreTerreno
            End If
        End If


        Return stratigrafia

    End Function

    ''' <summary>
    ''' Same header check and build steps as the IS Paratie reader, but with IS Pali keys. Layer
    ''' indices in the file are one-based, no index filter is applied, the arrays hold up to 51
    ''' layers, and a soil class code is also mapped.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISPali(ByVal nf As String) As CtlStratigrafia()

        Dim analine As String = String.Empty
        Dim parversione As String = String.Empty
        Dim parlinea As String = String.Empty
        Dim valore As String = String.Empty
        Dim parind(9) As Integer
        Dim parZfondoScavo As Double
        Dim parNumeroStrati As Integer = 0
        Dim parNomeStrato(50) As String
        Dim parZ0Strato(50) As Double
        Dim parClasseStrato(50) As Integer
        Dim parOCRStrato(50) As Double
        Dim parGdStrato(50) As Double
        Dim parGtStrato(50) As Double
        Dim parCoeStrato(50) As Double
        Dim parFiStrato(50) As Double
        Dim parSuStrato(50) As Double
        ' Default water weight, kept when no mod_FaldaPesoAcqua record is present.
        Dim parPesoVolH2O As Double = 0.000981 'kg/cmq
        Dim parFalda As Integer = 0
        Dim parFaldadaQuota As Double = 0

        Dim t As System.IO.StreamReader = Nothing
        Try
            t = System.IO.File.OpenText(nf)
            analine = t.ReadLine
            If FunzioniBanali.VersioneFileDati(analine, parversione, parlinea) = False Then
                t.Close()
                Return Nothing
            End If
            If String.Compare(parversione, "IS Pali", True) <> 0 Then
                t.Close()
                Return Nothing
            End If
            Do While t.EndOfStream = False
                analine = t.ReadLine
                If FunzioniBanali.RecordFileDati(analine, "mod_PaloAltezza", valore, parind) Then
                    parZfondoScavo = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratiNumero", valore, parind) Then
                    parNumeroStrati = Integer.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoNome", valore, parind) Then
                    ' File index 1 goes to slot 0. An index of 0 gives -1 and throws, and an index
                    ' above 51 overflows; both end in the Catch, which returns Nothing.
                    parNomeStrato(parind(0) - 1) = valore
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoOrigineZ", valore, parind) Then
                    parZ0Strato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoClassificazione", valore, parind) Then
                    parClasseStrato(parind(0) - 1) = Integer.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoPreconsolidazione", valore, parind) Then
                    parOCRStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoPesoSecco", valore, parind) Then
                    parGdStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoPesoSaturo", valore, parind) Then
                    parGtStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoCoesione", valore, parind) Then
                    parCoeStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoAngoloAttrito", valore, parind) Then
                    parFiStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_StratoResistenzaTaglio", valore, parind) Then
                    parSuStrato(parind(0) - 1) = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_FaldaPesoAcqua", valore, parind) Then
                    parPesoVolH2O = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_FaldaAttiva", valore, parind) Then
                    parFalda = Integer.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_FaldaOrigineZ", valore, parind) Then
                    parFaldadaQuota = Double.Parse(valore)
                End If
            Loop
            t.Close()
        Catch ex As Exception
            If Not t Is Nothing Then t.Close()
            Return Nothing
        End Try
        If parNumeroStrati <= 0 Then Return New CtlStratigrafia() {}
        Dim stratigrafia(0) As CtlStratigrafia
        stratigrafia(0) = New CtlStratigrafia
        stratigrafia(0).Nome = "IS Pali"
        stratigrafia(0).Note = "Da IS Pali - file " & System.IO.Path.GetFileName(nf)
        ' Heights and the last layer follow the same rule as IS Paratie: consecutive differences,
        ' with the last height taken from mod_PaloAltezza plus 300.
        stratigrafia(0).z0 = parZ0Strato(0)
        For li As Integer = 0 To parNumeroStrati - 1
            stratigrafia(0).StrAggiungi()
            If li = parNumeroStrati - 1 Then
                stratigrafia(0).Strato(li).Altezza = parZfondoScavo + 300
            Else
                stratigrafia(0).Strato(li).Altezza = parZ0Strato(li) - parZ0Strato(li + 1)
            End If
            stratigrafia(0).Strato(li).Nome = parNomeStrato(li)
            ' Here code 0 means sand and 1 means clay, the reverse of the IS Plinti and IS Muri
            ' readers. A code other than 0 to 2 leaves Classe and its sub-class at the
            ' CtlStratigrafia defaults.
            Select Case parClasseStrato(li)
                Case 0
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
                Case 1
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
                Case 2
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Roccia
                    stratigrafia(0).Strato(li).ClasseRoccia = GeoClasseRoccia.ClasseRocciaMediaResistenza
            End Select
            stratigrafia(0).Strato(li).Coe = parCoeStrato(li)
            stratigrafia(0).Strato(li).Fi = parFiStrato(li)
            stratigrafia(0).Strato(li).Su = parSuStrato(li)
            stratigrafia(0).Strato(li).Gd = parGdStrato(li)
            stratigrafia(0).Strato(li).Gt = parGtStrato(li)
            stratigrafia(0).Strato(li).OCR = parOCRStrato(li)
        Next
        ' Same water-table rule as IS Paratie: added only for flag 1, with the bottom either 300
        ' below the top or clamped to QuotaInferioreTerreno.
        If parFalda = 1 Then
            stratigrafia(0).FalAggiungi()
            stratigrafia(0).Falda(0).Gw = parPesoVolH2O
            stratigrafia(0).Falda(0).z0 = parFaldadaQuota
            If stratigrafia(0).Falda(0).z0 < stratigrafia(0).QuotaInferioreTerreno Then
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).Falda(0).z0 - 300
            Else
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).QuotaInferioreTerreno
            End If
        End If
        Return stratigrafia
    End Function

    ''' <summary>
    ''' Loads the full IS PortaPalo model and copies its stratigraphy. An open failure returns an
    ''' empty array rather than Nothing, so callers cannot tell an unreadable file from an empty one
    ''' here.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISPortaPalo(ByVal nf As String) As CtlStratigrafia()
        Dim dbp As New DBPortaPal
        Try
            dbp.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlStratigrafia() {}
        End Try
        Dim stratigrafia(0) As CtlStratigrafia
        ' StrCopiaDatiCtl supplies the layers; only Nome and Note are overwritten, to tag where
        ' the data came from.
        stratigrafia(0) = dbp.Modello.Dati.StrCopiaDatiCtl()
        stratigrafia(0).Nome = "IS PortaPalo"
        stratigrafia(0).Note = "Da IS PortaPalo - file " & System.IO.Path.GetFileName(nf)
        Return stratigrafia
    End Function

    ''' <summary>
    ''' Reads an IS GeoStrati name/value stream. Levels, thicknesses and water data are scaled by
    ''' 100 when the objects are built, and a numeric recognition code per layer picks the soil or
    ''' rock class.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISGeoStrati(ByVal nf As String) As CtlStratigrafia()

        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim strNumero As Integer
        Dim strQSPazzo(100) As Double
        Dim strDescStr(100) As String
        Dim strUnitaRiconosc(100) As Integer
        Dim strGamma(100) As Double
        Dim strOCR(100) As Double
        Dim strAltezza As Double
        Dim faldaNumero As Integer
        Dim faldaQSupWM(50) As Double
        Dim faldaQInfWM(50) As Double
        Dim faldaQPiezom(50) As Double
        Dim faldaSpessore(50) As Double
        ' A failed IniziaLettura returns at once without TerminaLettura. Every exit after a
        ' successful start calls TerminaLettura, which ends the AppApriFile session that the next
        ' reader will open.
        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        ' The stream identifies its program with an underscore ("IS_GeoStrati"), unlike the text
        ' headers checked by the IS Paratie and IS Pali readers.
        If String.Compare(infoprgm.Nome, "IS_GeoStrati", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            ' LeggiValore yields one named value per call until it returns False. Indice(0) is
            ' used directly as the array slot, so indices start at 0 here, and a slot beyond 100
            ' (or 50 for water data) throws and returns Nothing.
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "gs_nrostr" 'numero strati
                        strNumero = dato.ValoreInteger
                    Case "gs_quosup"
                        strQSPazzo(dato.Indice(0)) = dato.ValoreDouble 'quota superiore geostrato
                    Case "gs_litolo"
                        strDescStr(dato.Indice(0)) = dato.Valore
                    Case "gs_punret"
                        strUnitaRiconosc(dato.Indice(0)) = dato.ValoreInteger
                    Case "gs_gamma"
                        strGamma(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_OCR"
                        strOCR(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_hultst"
                        strAltezza = dato.ValoreDouble
                    Case "gs_numfal"
                        faldaNumero = dato.ValoreInteger
                    Case "gs_ysfald"
                        faldaQSupWM(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_yifald"
                        faldaQInfWM(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_zpiez"
                        faldaQPiezom(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_hpiez"
                        faldaSpessore(dato.Indice(0)) = dato.ValoreDouble
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        ' Normal end of the session. Building the objects afterwards needs no further reads.
        AppApriFile.TerminaLettura()
        If strNumero <= 0 Then Return New CtlStratigrafia() {}
        Dim stratigrafia(0) As CtlStratigrafia
        stratigrafia(0) = New CtlStratigrafia
        stratigrafia(0).Nome = "IS GeoStrati"
        stratigrafia(0).Note = "Da IS GeoStrati - file " & System.IO.Path.GetFileName(nf)
        ' All levels from this format are multiplied by 100 before being stored, and so are the
        ' layer heights and water levels below.
        stratigrafia(0).z0 = strQSPazzo(0) * 100

        For li As Integer = 0 To strNumero - 1
            stratigrafia(0).StrAggiungi()
            ' With tops 0, -2.5 and -6 and gs_hultst 4, the heights are 250, 350 and 400, the last
            ' one coming from gs_hultst rather than from a difference.
            If li = strNumero - 1 Then
                stratigrafia(0).Strato(li).Altezza = strAltezza * 100
            Else
                stratigrafia(0).Strato(li).Altezza = (strQSPazzo(li) - strQSPazzo(li + 1)) * 100
            End If
            ' Layer names are generated as "Strato 1", "Strato 2"…, and the lithology text read
            ' from gs_litolo goes into Descrizione instead.
            stratigrafia(0).Strato(li).Nome = String.Format("Strato {0}", li + 1)
            stratigrafia(0).Strato(li).Descrizione = strDescStr(li)

            ' Code 0 and ranges 21–34 and 61–63 give rock; 1–8 clay, 10–16 gravel, 17–20 silt,
            ' 35–47 sand. Codes 9, 48–60 and anything above 63 match no case and keep the default
            ' class.
            Select Case strUnitaRiconosc(li)
                Case 0, 21 To 34, 61 To 63
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Roccia
                    stratigrafia(0).Strato(li).ClasseRoccia = GeoClasseRoccia.ClasseRocciaMediaResistenza
                Case 1 To 8
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
                Case 10 To 16
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseGhiaiaMedia
                Case 17 To 20
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseLimoMedio
                Case 35 To 47
                    stratigrafia(0).Strato(li).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(li).ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
            End Select
            ' Only Gd is filled from gs_gamma; Gt keeps its default. A value of 1.9 becomes
            ' 0.0019.
            stratigrafia(0).Strato(li).Gd = strGamma(li) * 0.001 'DA t/m^3 a kg/cm^3 
            ' OCR is copied unscaled.
            stratigrafia(0).Strato(li).OCR = strOCR(li)
        Next

        ' Unlike the text readers, several water tables may be added, one per gs_numfal, and each
        ' gets its own top and bottom with no clamping.
        For li As Integer = 0 To faldaNumero - 1
            stratigrafia(0).FalAggiungi()
            stratigrafia(0).Falda(li).z0 = faldaQSupWM(li) * 100
            stratigrafia(0).Falda(li).z1 = faldaQInfWM(li) * 100
            ' Only a positive thickness turns on the piezometric level. With gs_zpiez 2.5 and
            ' gs_hpiez 1.0, zp becomes 350.
            If faldaSpessore(li) > 0 Then
                stratigrafia(0).Falda(li).UsaZp = True
                stratigrafia(0).Falda(li).zp = (faldaQPiezom(li) + faldaSpessore(li)) * 100
            End If
        Next
        Return stratigrafia
    End Function

    ''' <summary>
    ''' Handles the DorriLin type through DBIperFond and tags the copy "IS IperFond". As with the
    ''' PortaPalo reader, an open failure yields an empty array.
    ''' </summary>
    Private Function FSlLeggiStratigrafieDorriLin(ByVal nf As String) As CtlStratigrafia()
        Dim dbp As New DBIperFond
        Try
            dbp.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlStratigrafia() {}
        End Try
        Dim stratigrafia(0) As CtlStratigrafia
        stratigrafia(0) = dbp.Modello.Dati.StrCopiaDatiCtl()
        stratigrafia(0).Nome = "IS IperFond"
        stratigrafia(0).Note = "Da IS IperFond - file " & System.IO.Path.GetFileName(nf)
        Return stratigrafia
    End Function

    ''' <summary>
    ''' Reads IS Plinti data, which keeps a table of materials apart from several stratigraphies.
    ''' Each layer names a material through a pointer, and the material's properties are copied into
    ''' the layer. One CtlStratigrafia is returned per stratigraphy in the file.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISPlinti(ByVal nf As String) As CtlStratigrafia()

        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim lterNome(40) As String
        Dim lstrtipoterr(40) As Integer
        Dim lstrangatt(40) As Double
        Dim lstrcohe(40) As Double
        Dim lstrpesovol(40) As Double
        Dim lstrpesovolsat(40) As Double
        Dim lstrrestag(40) As Double
        Dim lstrresucs(40) As Double
        Dim lstrmodtag(40) As Double
        Dim lstrnupois(40) As Double
        Dim lstrnumstrati(40) As Integer
        Dim lfaldalivfal(40) As Double
        Dim lfaldaattiva(40) As Boolean
        ' Two-dimensional tables are filled as (Indice(0), Indice(1)) and read back as (layer,
        ' stratigraphy), so the first index is the layer and the second is the stratigraphy.
        Dim lstrnomestr(40, 40) As String
        Dim lstrquo(40, 40) As Double
        Dim lstrpunter(40, 40) As Integer
        Dim lnumstr As Integer
        Dim lnumterr As Integer

        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        If String.Compare(infoprgm.Nome, "IS_Plinti", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "PL3_tr_num"
                        lnumterr = dato.ValoreInteger
                    Case "PL3_tr_nome"
                        lterNome(dato.Indice(0)) = dato.Valore
                    Case "PL3_tr_tipo"
                        lstrtipoterr(dato.Indice(0)) = dato.ValoreInteger
                    Case "PL3_tr_angAttr"
                        lstrangatt(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_coes"
                        lstrcohe(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_pesoVol"
                        lstrpesovol(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_pesoVolSat"
                        lstrpesovolsat(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_resTaglio"
                        lstrrestag(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_resCompMonoax"
                        lstrresucs(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_ModTaglio"
                        lstrmodtag(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_tr_poisson"
                        lstrnupois(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_str_numStg"
                        lnumstr = dato.ValoreInteger
                    Case "PL3_str_num"
                        lstrnumstrati(dato.Indice(0)) = dato.ValoreInteger
                    Case "PL3_str_quotaFalda"
                        lfaldalivfal(dato.Indice(0)) = dato.ValoreDouble
                    Case "PL3_str_Falda"
                        lfaldaattiva(dato.Indice(0)) = dato.ValoreBoolean
                    Case "PL3_str_nome"
                        lstrnomestr(dato.Indice(0), dato.Indice(1)) = dato.Valore
                    Case "PL3_str_quota"
                        lstrquo(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                    Case "PL3_str_punter"
                        lstrpunter(dato.Indice(0), dato.Indice(1)) = dato.ValoreInteger
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        ' Both a material count and a stratigraphy count are needed; if either is zero or missing,
        ' an empty array is returned. Only lnumstr sizes the result.
        If lnumterr <= 0 OrElse lnumstr <= 0 Then Return New CtlStratigrafia() {}

        ' Layer building below lies outside the reader's Try. A pointer or index outside the
        ' arrays throws up to the dispatcher, which returns Nothing.
        Dim stratigrafia(0 To lnumstr - 1) As CtlStratigrafia

        For li As Integer = 0 To lnumstr - 1
            stratigrafia(li) = New CtlStratigrafia
            stratigrafia(li).Nome = "IS Plinti"
            stratigrafia(li).Note = String.Format("Da IS Plinti, stratigrafia n° {0} - file ", li + 1) & System.IO.Path.GetFileName(nf)
            ' A stratigraphy with no layers is still returned, but with only Nome and Note set: no
            ' z0, no layers, and no water table even if its flag is on.
            If lstrnumstrati(li) > 0 Then
                stratigrafia(li).z0 = lstrquo(0, li)
                For vi As Integer = 0 To lstrnumstrati(li) - 1
                    stratigrafia(li).StrAggiungi()
                    If vi = lstrnumstrati(li) - 1 Then
                        ' The deepest layer has no next level, so it gets a fixed height of 300.
                        stratigrafia(li).Strato(vi).Altezza = 3 * 100
                    Else
                        stratigrafia(li).Strato(vi).Altezza = lstrquo(vi, li) - lstrquo(vi + 1, li)
                    End If

                    ' The layer name joins the layer's own name with the name of the material it
                    ' points to, for example "S1 - Argilla".
                    stratigrafia(li).Strato(vi).Nome = lstrnomestr(vi, li) & " - " & lterNome(lstrpunter(vi, li))

                    ' Here code 0 means clay and 1 means sand, the reverse of the IS Pali reader.
                    ' Other codes keep the default class.
                    Select Case lstrtipoterr(lstrpunter(vi, li))
                        Case 0
                            stratigrafia(li).Strato(vi).Classe = TipoTerreno.Terreno
                            stratigrafia(li).Strato(vi).ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
                        Case 1
                            stratigrafia(li).Strato(vi).Classe = TipoTerreno.Terreno
                            stratigrafia(li).Strato(vi).ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
                        Case 2
                            stratigrafia(li).Strato(vi).Classe = TipoTerreno.Roccia
                            stratigrafia(li).Strato(vi).ClasseRoccia = GeoClasseRoccia.ClasseRocciaMediaResistenza
                    End Select

                    ' Every property is looked up through the same pointer, so layers sharing a
                    ' material get identical values.
                    stratigrafia(li).Strato(vi).Coe = lstrcohe(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).Fi = lstrangatt(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).Su = lstrrestag(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).Gd = lstrpesovol(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).Gt = lstrpesovolsat(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).Qu = lstrresucs(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).ModG1 = lstrmodtag(lstrpunter(vi, li))
                    stratigrafia(li).Strato(vi).CoefNu1 = lstrnupois(lstrpunter(vi, li))
                Next
                ' The water table gets a top and a bottom but no Gw, so its unit weight stays at
                ' the CtlStratigrafia default. The bottom follows the same 300 or clamp rule as
                ' the other readers.
                If lfaldaattiva(li) = True Then
                    stratigrafia(li).FalAggiungi()
                    stratigrafia(li).Falda(0).z0 = lfaldalivfal(li)
                    If stratigrafia(li).Falda(0).z0 < stratigrafia(li).QuotaInferioreTerreno Then
                        stratigrafia(li).Falda(0).z1 = stratigrafia(li).Falda(0).z0 - 3 * 100
                    Else
                        stratigrafia(li).Falda(0).z1 = stratigrafia(li).QuotaInferioreTerreno
                    End If
                End If
            End If
        Next

        Return stratigrafia
    End Function

    ''' <summary>
    ''' Reads IS Muri data: a materials table, a list of layers that point to materials, and wall
    ''' segment heights used only to size the deepest layer. One stratigraphy is produced.
    ''' </summary>
    Private Function FSlLeggiStratigrafieISMuri(ByVal nf As String) As CtlStratigrafia()


        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        ' lhconci holds segment heights; only the entry for the last segment, lnumconci - 1, is
        ' read later.
        Dim lnumconci As Integer
        Dim lhconci(15) As Double

        Dim lnumter As Integer
        Dim lnumdescr(15) As String
        Dim lntype(15) As Integer
        Dim lcohe(15) As Double
        Dim lfi(15) As Double
        Dim lsu(15) As Double
        Dim lgd(15) As Double
        Dim lgs(15) As Double
        Dim lkid(15) As Double
        Dim lqu(15) As Double
        Dim lg1(15) As Double
        Dim lnu1(15) As Double

        Dim lnumstra As Integer
        Dim lstrdesc(10) As String
        Dim lstrz0(10) As Double
        Dim lstrMat(10) As Integer

        Dim lfaldaun As Boolean
        Dim lfaldagwei As Double
        Dim lfaldaQsup As Double

        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If

        If String.Compare(infoprgm.Nome, "IS_Muri", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "ESG1_elev_conc_num"
                        lnumconci = dato.ValoreInteger
                    Case "ESG1_elev_conc_h"
                        lhconci(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_num"
                        lnumter = dato.ValoreInteger
                    Case "TRF1_ter_desc"
                        lnumdescr(dato.Indice(0)) = dato.Valore
                    Case "TRF1_ter_tipo"
                        lntype(dato.Indice(0)) = dato.ValoreInteger
                    Case "TRF1_ter_coe"
                        lcohe(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_phi"
                        lfi(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_su"
                        lsu(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_g_d"
                        lgd(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_g_s"
                        lgs(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_K"
                        lkid(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_qu"
                        lqu(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_G"
                        lg1(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_ter_p"
                        lnu1(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_str_num"
                        lnumstra = dato.ValoreInteger
                    Case "TRF1_str_des"
                        lstrdesc(dato.Indice(0)) = dato.Valore
                    Case "TRF1_str_h"
                        lstrz0(dato.Indice(0)) = dato.ValoreDouble
                    Case "TRF1_str_punter"
                        lstrMat(dato.Indice(0)) = dato.ValoreInteger
                    Case "TRF1_fld_si"
                        lfaldaun = dato.ValoreBoolean
                    Case "TRF1_fld_g_w"
                        lfaldagwei = dato.ValoreDouble
                    Case "TRF1_fld_h_M"
                        lfaldaQsup = dato.ValoreDouble
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        If lnumter <= 0 OrElse lnumstra <= 0 Then Return New CtlStratigrafia() {}
        Dim stratigrafia(0) As CtlStratigrafia
        stratigrafia(0) = New CtlStratigrafia
        stratigrafia(0).Nome = "IS Muri"
        stratigrafia(0).Note = "Da IS Muri - file " & System.IO.Path.GetFileName(nf)
        ' The stratigraphy top is fixed at 0, and layer levels from TRF1_str_h are taken relative
        ' to it.
        stratigrafia(0).z0 = 0
        For vi As Integer = 0 To lnumstra - 1
            stratigrafia(0).StrAggiungi()
            ' The last height is its level plus the last segment height, if that is positive,
            ' otherwise 300. Levels 0, -200 and -500 with a last segment of 800 give 200, 300 and
            ' 300. With lnumconci 0 the index -1 throws, and the dispatcher returns Nothing.
            If vi = lnumstra - 1 Then
                If lstrz0(vi) + lhconci(lnumconci - 1) > 0 Then
                    stratigrafia(0).Strato(vi).Altezza = lstrz0(vi) + lhconci(lnumconci - 1)
                Else
                    stratigrafia(0).Strato(vi).Altezza = 3 * 100
                End If
            Else
                stratigrafia(0).Strato(vi).Altezza = lstrz0(vi) - lstrz0(vi + 1)
            End If
            ' Same naming and pointer scheme as IS Plinti. A pointer beyond 15 throws outside the
            ' reader's Try.
            stratigrafia(0).Strato(vi).Nome = lstrdesc(vi) & " - " & lnumdescr(lstrMat(vi))

            ' Code 0 means clay, 1 sand and 2 rock, as in IS Plinti.
            Select Case lntype(lstrMat(vi))
                Case 0
                    stratigrafia(0).Strato(vi).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(vi).ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
                Case 1
                    stratigrafia(0).Strato(vi).Classe = TipoTerreno.Terreno
                    stratigrafia(0).Strato(vi).ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
                Case 2
                    stratigrafia(0).Strato(vi).Classe = TipoTerreno.Roccia
                    stratigrafia(0).Strato(vi).ClasseRoccia = GeoClasseRoccia.ClasseRocciaMediaResistenza
            End Select

            stratigrafia(0).Strato(vi).Coe = lcohe(lstrMat(vi))
            stratigrafia(0).Strato(vi).Fi = lfi(lstrMat(vi))
            stratigrafia(0).Strato(vi).Su = lsu(lstrMat(vi))
            stratigrafia(0).Strato(vi).Gd = lgd(lstrMat(vi))
            stratigrafia(0).Strato(vi).Gt = lgs(lstrMat(vi))
            stratigrafia(0).Strato(vi).Kid = lkid(lstrMat(vi))
            stratigrafia(0).Strato(vi).Qu = lqu(lstrMat(vi))
            stratigrafia(0).Strato(vi).ModG1 = lg1(lstrMat(vi))
            stratigrafia(0).Strato(vi).CoefNu1 = lnu1(lstrMat(vi))
        Next
        ' Only a single water table is possible. Its unit weight comes from the file, and the
        ' bottom follows the usual 300 or clamp rule.
        If lfaldaun = True Then
            stratigrafia(0).FalAggiungi()
            stratigrafia(0).Falda(0).Gw = lfaldagwei
            stratigrafia(0).Falda(0).z0 = lfaldaQsup
            If stratigrafia(0).Falda(0).z0 < stratigrafia(0).QuotaInferioreTerreno Then
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).Falda(0).z0 - 3 * 100
            Else
                stratigrafia(0).Falda(0).z1 = stratigrafia(0).QuotaInferioreTerreno
            End If
        End If
        Return stratigrafia
    End Function

    ''' <summary>
    ''' Same contract as the stratigraphy dispatcher: Nothing for unhandled types such as ISParatie,
    ''' DorriLin and ISMuri, or on any exception.
    ''' </summary>
    Public Function FSlLeggiProveSpt(ByVal nf As String, ByVal tf As TipoFileSalvataggio) As CtlProvaSpt()
        Try
            Select Case tf
                Case TipoFileSalvataggio.ISPali
                    Return FSlLeggiProveSptISPali(nf)
                Case TipoFileSalvataggio.ISPortaPalo
                    Return FSlLeggiProveSptISPortaPalo(nf)
                Case TipoFileSalvataggio.ISCedoGran
                    Return FSlLeggiProveSptISCedoGran(nf)
                Case TipoFileSalvataggio.ISGeoStrati
                    Return FSlLeggiProveSptISGeoStrati(nf)
                Case TipoFileSalvataggio.ISPlinti
                    Return FSlLeggiProveSptISPlinti(nf)
            End Select
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads SPT tests from the IS Pali text file. Records must come in order: a name record starts
    ''' a new test, each level record appends a reading with N set to 0, and an N record fills in
    ''' the latest reading.
    ''' </summary>
    Private Function FSlLeggiProveSptISPali(ByVal nf As String) As CtlProvaSpt()
        Dim analine As String = String.Empty
        Dim parversione As String = String.Empty
        Dim parlinea As String = String.Empty
        Dim valore As String = String.Empty
        Dim parind(9) As Integer

        Dim ptlista As New List(Of CtlProvaSpt)

        Dim t As System.IO.StreamReader = Nothing
        Try
            t = System.IO.File.OpenText(nf)
            analine = t.ReadLine
            If FunzioniBanali.VersioneFileDati(analine, parversione, parlinea) = False Then
                t.Close()
                Return Nothing
            End If
            If String.Compare(parversione, "IS Pali", True) <> 0 Then
                t.Close()
                Return Nothing
            End If
            Do While t.EndOfStream = False
                analine = t.ReadLine
                ' Every name record creates a new CtlProvaSpt, even if the name repeats, so two
                ' records with the same name give two tests.
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreNomeSPT", valore, parind) Then
                    Dim prv As New CtlProvaSpt
                    prv.Nome = valore
                    prv.Note = "Da IS Pali - file " & System.IO.Path.GetFileName(nf)
                    ptlista.Add(prv)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreQuotaSPT", valore, parind) Then
                    ' A level before any name record indexes ptlista(-1), which throws and makes
                    ' the whole read return Nothing.
                    ptlista(ptlista.Count - 1).SptAggiungi(Double.Parse(valore), 0)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreSPTNspt", valore, parind) Then
                    ' The N value always goes to the last reading of the last test, so an N record
                    ' that comes before its level overwrites the previous reading.
                    ptlista(ptlista.Count - 1).Dato(ptlista(ptlista.Count - 1).SptNumero - 1).Nspt = Double.Parse(valore)
                End If
            Loop
            t.Close()
        Catch ex As Exception
            If Not t Is Nothing Then t.Close()
            Return Nothing
        End Try
        ' A valid file with no SPT records yields an empty array.
        Return ptlista.ToArray
    End Function

    ''' <summary>
    ''' Copies every SPT test from the loaded IS PortaPalo model. All tests get the same Nome, and
    ''' the Note numbers them from 1.
    ''' </summary>
    Private Function FSlLeggiProveSptISPortaPalo(ByVal nf As String) As CtlProvaSpt()
        Dim dbp As New DBPortaPal
        Try
            dbp.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlProvaSpt() {}
        End Try
        Dim prove() As CtlProvaSpt

        prove = dbp.Modello.Dati.SptCopiaDatiCtl()
        For i As Integer = 0 To prove.Length - 1
            prove(i).Nome = "IS PortaPalo"
            prove(i).Note = String.Format("Da IS PortaPalo - file {0} - Prova {1}", System.IO.Path.GetFileName(nf), i + 1)
        Next
        Return prove
    End Function

    ''' <summary>
    ''' Copies the IS CedoGran model's SPT data as a single test. An open failure yields an empty
    ''' array.
    ''' </summary>
    Private Function FSlLeggiProveSptISCedoGran(ByVal nf As String) As CtlProvaSpt()
        Dim dbcg As New DBCedoGran
        Try
            dbcg.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlProvaSpt() {}
        End Try
        Dim ptlista(0) As CtlProvaSpt
        ptlista(0) = dbcg.Modello.Dati.SptCopiaDatiCtl()

        ptlista(0).Nome = "IS CedoGran"
        ptlista(0).Note = "Da IS CedoGran - file " & System.IO.Path.GetFileName(nf)
        Return ptlista
    End Function

    ''' <summary>
    ''' Reads one SPT test from an IS GeoStrati stream. The test name defaults to "IS GeoStrati"
    ''' unless gs_nprova supplies one, and up to 501 readings are indexed from 0.
    ''' </summary>
    Private Function FSlLeggiProveSptISGeoStrati(ByVal nf As String) As CtlProvaSpt()
        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim nomeProva As String = "IS GeoStrati"
        Dim sptnumero As Integer
        Dim sptz(500) As Double
        Dim sptn(500) As Double
        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        If String.Compare(infoprgm.Nome, "IS_GeoStrati", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "gs_nprova"
                        nomeProva = dato.Valore
                    Case "gs_numspt"
                        sptnumero = dato.ValoreInteger
                    Case "gs_zspt"
                        sptz(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_nspt"
                        ' N is read with ValoreInteger even though the array holds Double values.
                        sptn(dato.Indice(0)) = dato.ValoreInteger
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        If sptnumero <= 0 Then Return New CtlProvaSpt() {}
        Dim ptlista(0) As CtlProvaSpt
        ptlista(0) = New CtlProvaSpt
        ptlista(0).Nome = nomeProva
        ptlista(0).Note = "Da IS GeoStrati - file " & System.IO.Path.GetFileName(nf)
        For i As Integer = 0 To sptnumero - 1
            ' Depths are scaled by 100 like the other GeoStrati levels, while N is stored as read:
            ' gs_zspt 3.5 with N 12 becomes a reading at 350 with N 12.
            ptlista(0).SptAggiungi(sptz(i) * 100, sptn(i))
        Next
        Return ptlista
    End Function

    ''' <summary>
    ''' Reads several SPT tests from IS Plinti, each with its own reading count. Tables are indexed
    ''' (test, reading), up to 21 tests of 51 readings.
    ''' </summary>
    Private Function FSlLeggiProveSptISPlinti(ByVal nf As String) As CtlProvaSpt()
        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim lnumspt As Integer
        Dim lNspt(20, 50) As Double
        Dim lquoteSPT(20, 50) As Double
        Dim lnumque(20) As Integer
        Dim lnomeProva(20) As String
        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        If String.Compare(infoprgm.Nome, "IS_Plinti", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "PL3_spt_numProve"
                        lnumspt = dato.ValoreInteger
                    Case "PL3_spt_nome"
                        lnomeProva(dato.Indice(0)) = dato.Valore
                    Case "PL3_spt_numSpt"
                        lnumque(dato.Indice(0)) = dato.ValoreInteger
                    Case "PL3_spt_Nspt"
                        lNspt(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                    Case "PL3_spt_quota"
                        lquoteSPT(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        If lnumspt <= 0 Then Return New CtlProvaSpt() {}
        Dim ptlista(0 To lnumspt - 1) As CtlProvaSpt
        For ai As Integer = 0 To lnumspt - 1
            ptlista(ai) = New CtlProvaSpt
            ptlista(ai).Nome = "IS Plinti"
            ' Every test has Nome "IS Plinti"; the test's own name from the file appears only in
            ' Note.
            ptlista(ai).Note = String.Format("Da IS Plinti, prova {0} - file ", lnomeProva(ai)) & System.IO.Path.GetFileName(nf)
            For bi As Integer = 0 To lnumque(ai) - 1
                ' Levels and N values are passed as read, with no scaling, unlike the GeoStrati
                ' reader.
                ptlista(ai).SptAggiungi(lquoteSPT(ai, bi), lNspt(ai, bi))
            Next
        Next
        Return ptlista
    End Function

    ''' <summary>
    ''' Routes CPT reads for the same five file types as the SPT dispatcher, and gives Nothing for
    ''' any other type or on any exception.
    ''' </summary>
    Public Function FSlLeggiProveCpt(ByVal nf As String, ByVal tf As TipoFileSalvataggio) As CtlProvaCpt()
        Try
            Select Case tf
                Case TipoFileSalvataggio.ISPali
                    Return FSlLeggiProveCptISPali(nf)
                Case TipoFileSalvataggio.ISPortaPalo
                    Return FSlLeggiProveCptISPortaPalo(nf)
                Case TipoFileSalvataggio.ISCedoGran
                    Return FSlLeggiProveCptISCedoGran(nf)
                Case TipoFileSalvataggio.ISGeoStrati
                    Return FSlLeggiProveCptISGeoStrati(nf)
                Case TipoFileSalvataggio.ISPlinti
                    Return FSlLeggiProveCptISPlinti(nf)
            End Select
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same ordered record scheme as the IS Pali SPT reader: name, then level, then qc and fs,
    ''' which fill the latest reading.
    ''' </summary>
    Private Function FSlLeggiProveCptISPali(ByVal nf As String) As CtlProvaCpt()
        Dim analine As String = String.Empty
        Dim parversione As String = String.Empty
        Dim parlinea As String = String.Empty
        Dim valore As String = String.Empty
        Dim parind(9) As Integer

        Dim ptlista As New List(Of CtlProvaCpt)

        Dim t As System.IO.StreamReader = Nothing
        Try
            t = System.IO.File.OpenText(nf)
            analine = t.ReadLine
            If FunzioniBanali.VersioneFileDati(analine, parversione, parlinea) = False Then
                t.Close()
                Return Nothing
            End If
            If String.Compare(parversione, "IS Pali", True) <> 0 Then
                t.Close()
                Return Nothing
            End If
            Do While t.EndOfStream = False
                analine = t.ReadLine
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreNomeCPT", valore, parind) Then
                    Dim prv As New CtlProvaCpt
                    prv.Nome = valore
                    prv.Note = "Da IS Pali - file " & System.IO.Path.GetFileName(nf)
                    ptlista.Add(prv)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreQuotaCPT", valore, parind) Then
                    ' Each level adds a reading with qc and fs at 0. The following qc and fs
                    ' records overwrite them, and a level before any name throws and returns
                    ' Nothing.
                    ptlista(ptlista.Count - 1).CptAggiungi(Double.Parse(valore), 0, 0)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreCPTQc", valore, parind) Then
                    ptlista(ptlista.Count - 1).Dato(ptlista(ptlista.Count - 1).CptNumero - 1).Qc = Double.Parse(valore)
                End If
                If FunzioniBanali.RecordFileDati(analine, "mod_ProvaTerreCPTFs", valore, parind) Then
                    ptlista(ptlista.Count - 1).Dato(ptlista(ptlista.Count - 1).CptNumero - 1).Fs = Double.Parse(valore)
                End If
            Loop
            t.Close()
        Catch ex As Exception
            If Not t Is Nothing Then t.Close()
            Return Nothing
        End Try
        Return ptlista.ToArray
    End Function

    ''' <summary>
    ''' Copies every CPT test from the IS PortaPalo model, numbering them in Note from 1. An open
    ''' failure yields an empty array.
    ''' </summary>
    Private Function FSlLeggiProveCptISPortaPalo(ByVal nf As String) As CtlProvaCpt()
        Dim dbp As New DBPortaPal
        Try
            dbp.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlProvaCpt() {}
        End Try
        Dim prove() As CtlProvaCpt

        prove = dbp.Modello.Dati.CptCopiaDatiCtl()
        For i As Integer = 0 To prove.Length - 1
            prove(i).Nome = "IS PortaPalo"
            prove(i).Note = String.Format("Da IS PortaPalo - file {0} - Prova {1}", System.IO.Path.GetFileName(nf), i + 1)
        Next
        Return prove
    End Function

    ''' <summary>
    ''' Copies the IS CedoGran model's CPT data as a single test.
    ''' </summary>
    Private Function FSlLeggiProveCptISCedoGran(ByVal nf As String) As CtlProvaCpt()
        Dim dbcg As New DBCedoGran
        Try
            dbcg.ApriFile(nf, Nothing)
        Catch ex As Exception
            Return New CtlProvaCpt() {}
        End Try
        Dim ptlista(0) As CtlProvaCpt
        ptlista(0) = dbcg.Modello.Dati.CptCopiaDatiCtl()

        ptlista(0).Nome = "IS CedoGran"
        ptlista(0).Note = "Da IS CedoGran - file " & System.IO.Path.GetFileName(nf)
        Return ptlista
    End Function

    ''' <summary>
    ''' Reads one CPT test from an IS GeoStrati stream, sharing gs_nprova with the SPT reader for
    ''' its name.
    ''' </summary>
    Private Function FSlLeggiProveCptISGeoStrati(ByVal nf As String) As CtlProvaCpt()
        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim nomeProva As String = "IS GeoStrati"
        Dim cptnumero As Integer
        Dim cptz(500) As Double
        Dim cptqc(500) As Double
        Dim cptfs(500) As Double
        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        If String.Compare(infoprgm.Nome, "IS_GeoStrati", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "gs_nprova"
                        nomeProva = dato.Valore
                    Case "gs_numcpt"
                        cptnumero = dato.ValoreInteger
                    Case "gs_zcpt"
                        cptz(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_qc"
                        cptqc(dato.Indice(0)) = dato.ValoreDouble
                    Case "gs_fs"
                        cptfs(dato.Indice(0)) = dato.ValoreDouble
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        If cptnumero <= 0 Then Return New CtlProvaCpt() {}
        Dim ptlista(0) As CtlProvaCpt
        ptlista(0) = New CtlProvaCpt
        ptlista(0).Nome = nomeProva
        ptlista(0).Note = "Da IS GeoStrati - file " & System.IO.Path.GetFileName(nf)
        For i As Integer = 0 To cptnumero - 1
            ' Depth is scaled by 100 and qc and fs by 10: gs_zcpt 2.0, gs_qc 5.0 and gs_fs 0.2
            ' become 200, 50 and 2.
            ptlista(0).CptAggiungi(cptz(i) * 100, cptqc(i) * 10, cptfs(i) * 10)
        Next
        Return ptlista
    End Function

    ''' <summary>
    ''' Reads several CPT tests from IS Plinti, indexed (test, reading) up to 21 tests of 101
    ''' readings, with values passed unscaled.
    ''' </summary>
    Private Function FSlLeggiProveCptISPlinti(ByVal nf As String) As CtlProvaCpt()
        Dim dato As New AppApriFile.InfoDato
        Dim infoprgm As New AppApriFile.InfoProgramma

        Dim lnumcpt As Integer
        Dim lFs(20, 100) As Double
        Dim lquc(20, 100) As Double
        Dim lquotecpt(20, 100) As Double
        Dim lnumque(20) As Integer
        Dim lnomeProva(20) As String
        If Not AppApriFile.IniziaLettura(nf, infoprgm) Then
            Return Nothing
        End If
        If String.Compare(infoprgm.Nome, "IS_Plinti", True) <> 0 Then
            AppApriFile.TerminaLettura()
            Return Nothing
        End If
        Try
            Do While AppApriFile.LeggiValore(dato)
                Select Case dato.Nome
                    Case "PL3_cpt_numProve"
                        lnumcpt = dato.ValoreInteger
                    Case "PL3_cpt_nome"
                        lnomeProva(dato.Indice(0)) = dato.Valore
                    Case "PL3_cpt_numCpt"
                        lnumque(dato.Indice(0)) = dato.ValoreInteger
                    Case "PL3_cpt_fs"
                        lFs(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                    Case "PL3_cpt_qc"
                        lquc(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                    Case "PL3_cpt_quota"
                        lquotecpt(dato.Indice(0), dato.Indice(1)) = dato.ValoreDouble
                End Select
            Loop
        Catch ex As Exception
            AppApriFile.TerminaLettura()
            Return Nothing
        End Try
        AppApriFile.TerminaLettura()
        If lnumcpt <= 0 Then Return New CtlProvaCpt() {}
        Dim ptlista(0 To lnumcpt - 1) As CtlProvaCpt
        For ai As Integer = 0 To lnumcpt - 1
            ptlista(ai) = New CtlProvaCpt
            ptlista(ai).Nome = "IS Plinti"
            ptlista(ai).Note = String.Format("Da IS Plinti, prova {0} - file ", lnomeProva(ai)) & System.IO.Path.GetFileName(nf)
            For bi As Integer = 0 To lnumque(ai) - 1
                ' The argument order is level, qc, fs, matching CptAggiungi in the IS Pali and
                ' GeoStrati readers.
                ptlista(ai).CptAggiungi(lquotecpt(ai, bi), lquc(ai, bi), lFs(ai, bi))
            Next
        Next
        Return ptlista
    End Function


#Region "Routine interne per File XML"
    ''' <summary>
    ''' Loads a catalog into o from the XML file whose name CtlNomeFile derives from nc and cartel.
    ''' </summary>
    Friend Sub CtlLeggi(ByVal nc As String, ByVal cartel As String, ByVal o As CtlCatalogo)
        Dim nf As String = CtlNomeFile(nc, cartel)
        Ctl.Leggi(nf, o)
    End Sub

    ''' <summary>
    ''' Writes o to the same derived XML file that CtlLeggi reads.
    ''' </summary>
    Friend Sub CtlScrivi(ByVal nc As String, ByVal cartel As String, ByVal o As CtlCatalogo)
        Dim nf As String = CtlNomeFile(nc, cartel)
        Ctl.Scrivi(nf, o)
    End Sub

    ''' <summary>
    ''' Hands the derived file name and o to Ctl.Sostituisci, keeping the same naming rule as
    ''' reading and writing.
    ''' </summary>
    Friend Sub CtlSostituisci(ByVal nc As String, ByVal cartel As String, ByVal o As CtlCatalogo)
        Dim nf As String = CtlNomeFile(nc, cartel)
        Ctl.Sostituisci(nf, o)
    End Sub

    ''' <summary>
    ''' Joins the folder, the platform separator, and "is_" + nc + ".xml". With cartel "dati" and nc
    ''' "provespt", this gives "dati\is_provespt.xml" on Windows. A cartel that already ends in a
    ''' separator gets a second one.
    ''' </summary>
    Friend Function CtlNomeFile(ByVal nc As String, ByVal cartel As String) As String
        Return cartel & System.IO.Path.DirectorySeparatorChar & "is_" & nc & ".xml"
    End Function

#End Region


End Module
