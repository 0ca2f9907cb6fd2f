Option Strict On

''' <summary>
''' Modulo per la gestione dell'Eurocodice 3 Parte 1 (2009)
''' </summary>
Public Module NorEC3p1v2009

    ''' <summary>
    ''' Definizione dei tipi di classi di acciaio
    ''' </summary>
    <Serializable()> Public Enum ClasseAcc
        ''' <summary>
        ''' Classe personalizzabile
        ''' </summary>
        Personalizzato
        ''' <summary>
        ''' S235 Laminati - EN 10025-2
        ''' </summary>
        EN_10025_2_S235
        ''' <summary>
        ''' S275 Laminati - EN 10025-2
        ''' </summary>
        EN_10025_2_S275
        ''' <summary>
        ''' S355 Laminati - EN 10025-2
        ''' </summary>
        EN_10025_2_S355
        ''' <summary>
        ''' S450 Laminati - EN 10025-2
        ''' </summary>
        EN_10025_2_S450
        ''' <summary>
        ''' S275 Laminati NL - EN 10025-3
        ''' </summary>
        EN_10025_3_S275NNL
        ''' <summary>
        ''' S355 Laminati NL - EN 10025-3
        ''' </summary>
        EN_10025_3_S355NNL
        ''' <summary>
        ''' S420 Laminati NL - EN 10025-3
        ''' </summary>
        EN_10025_3_S420NNL
        ''' <summary>
        ''' S460 Laminati NL - EN 10025-3
        ''' </summary>
        EN_10025_3_S460NNL
        ''' <summary>
        ''' S275 Laminati TM - EN 10025-4
        ''' </summary>
        EN_10025_4_S275MML
        ''' <summary>
        ''' S355 Laminati TM - EN 10025-4
        ''' </summary>
        EN_10025_4_S355MML
        ''' <summary>
        ''' S420 Laminati TM - EN 10025-4
        ''' </summary>
        EN_10025_4_S420MML
        ''' <summary>
        ''' S460 Laminati TM - EN 10025-4
        ''' </summary>
        EN_10025_4_S460MML
        ''' <summary>
        ''' S235 Laminati con miglioramento della resistenza alla corrosione atmosferica - EN 10025-5
        ''' </summary>
        EN_10025_5_S235W
        ''' <summary>
        ''' S355 Laminati con miglioramento della resistenza alla corrosione atmosferica - EN 10025-5
        ''' </summary>
        EN_10025_5_S355W
        ''' <summary>
        ''' S235 Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S235H
        ''' <summary>
        ''' S275 Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S275H
        ''' <summary>
        ''' S355 Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S355H
        ''' <summary>
        ''' S275 NHNLH Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S275NHNLH
        ''' <summary>
        ''' S355 NHNLH Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S355NHNLH
        ''' <summary>
        ''' S420 NHNLH Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S420NHNLH
        ''' <summary>
        ''' S460 NHNLH Cava - EN 10210-1
        ''' </summary>
        EN_10210_1_S460NHNLH
        ''' <summary>
        ''' S235 Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S235H
        ''' <summary>
        ''' S275 Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S275H
        ''' <summary>
        ''' S355 Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S355H
        ''' <summary>
        ''' S275 NHNLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S275NHNLH
        ''' <summary>
        ''' S355 NHNLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S355NHNLH
        ''' <summary>
        ''' S275 MHMLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S275MHMLH
        ''' <summary>
        ''' S355 MHMLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S355MHMLH
        ''' <summary>
        ''' S420 MHMLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S420MHMLH
        ''' <summary>
        ''' S460 MHMLH Cava - EN 10219-1
        ''' </summary>
        EN_10219_1_S460MHMLH
    End Enum

    ''' <summary>
    ''' Restituisce il nome della classe di acciaio
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <returns>nome</returns>
    Public Function AccNome(ByVal pcla As ClasseAcc) As String
        ' An integer outside the enum matches no case and returns the empty string.
        Dim rit As String = String.Empty

        Select Case pcla
            Case ClasseAcc.EN_10025_2_S235 : rit = "S 235"
            Case ClasseAcc.EN_10025_2_S275 : rit = "S 275"
            Case ClasseAcc.EN_10025_2_S355 : rit = "S 355"
            Case ClasseAcc.EN_10025_2_S450 : rit = "S 450"

            Case ClasseAcc.EN_10025_3_S275NNL : rit = "S 275 N/NL"
            Case ClasseAcc.EN_10025_3_S355NNL : rit = "S 355 N/NL"
            Case ClasseAcc.EN_10025_3_S420NNL : rit = "S 420 N/NL"
            Case ClasseAcc.EN_10025_3_S460NNL : rit = "S 460 N/NL"

            Case ClasseAcc.EN_10025_4_S275MML : rit = "S 275 M/ML"
            Case ClasseAcc.EN_10025_4_S355MML : rit = "S 355 M/ML"
            Case ClasseAcc.EN_10025_4_S420MML : rit = "S 420 M/ML"
            Case ClasseAcc.EN_10025_4_S460MML : rit = "S 460 M/ML"

            Case ClasseAcc.EN_10025_5_S235W : rit = "S 235 W"
            Case ClasseAcc.EN_10025_5_S355W : rit = "S 355 W"

            Case ClasseAcc.EN_10210_1_S235H : rit = "S 235 H"
            Case ClasseAcc.EN_10210_1_S275H : rit = "S 275 H"
            Case ClasseAcc.EN_10210_1_S355H : rit = "S 355 H"
            Case ClasseAcc.EN_10210_1_S275NHNLH : rit = "S 275 NH/NLH"
            Case ClasseAcc.EN_10210_1_S355NHNLH : rit = "S 355 NH/NLH"
            Case ClasseAcc.EN_10210_1_S420NHNLH : rit = "S 420 NH/NLH"
            Case ClasseAcc.EN_10210_1_S460NHNLH : rit = "S 460 NH/NLH"

            ' EN 10210-1 and EN 10219-1 share the names "S 235 H" and the like. A name alone
            ' therefore does not identify the class; it must be paired with AccNomeNorma.
            Case ClasseAcc.EN_10219_1_S235H : rit = "S 235 H"
            Case ClasseAcc.EN_10219_1_S275H : rit = "S 275 H"
            Case ClasseAcc.EN_10219_1_S355H : rit = "S 355 H"
            Case ClasseAcc.EN_10219_1_S275NHNLH : rit = "S 275 NH/NLH"
            Case ClasseAcc.EN_10219_1_S355NHNLH : rit = "S 355 NH/NLH"
            Case ClasseAcc.EN_10219_1_S275MHMLH : rit = "S 275 MH/MLH"
            Case ClasseAcc.EN_10219_1_S355MHMLH : rit = "S 355 MH/MLH"
            Case ClasseAcc.EN_10219_1_S420MHMLH : rit = "S 420 MH/MLH"
            Case ClasseAcc.EN_10219_1_S460MHMLH : rit = "S 460 MH/MLH"

            Case ClasseAcc.Personalizzato : rit = "Personalizzato"
        End Select

        Return rit
    End Function

    ''' <summary>
    ''' Restituisce il nome della norma dalla quale è estratta la classe di acciaio
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <returns>nome della norma</returns>
    Public Function AccNomeNorma(ByVal pcla As ClasseAcc) As String
        ' An integer outside the enum matches no case and returns the empty string.
        ' Personalizzato returns the literal "Personalizzato" rather than a standard name.
        Dim rit As String = String.Empty

        Select Case pcla
            Case ClasseAcc.EN_10025_2_S235 : rit = "EN 10025-2"
            Case ClasseAcc.EN_10025_2_S275 : rit = "EN 10025-2"
            Case ClasseAcc.EN_10025_2_S355 : rit = "EN 10025-2"
            Case ClasseAcc.EN_10025_2_S450 : rit = "EN 10025-2"

            Case ClasseAcc.EN_10025_3_S275NNL : rit = "EN 10025-3"
            Case ClasseAcc.EN_10025_3_S355NNL : rit = "EN 10025-3"
            Case ClasseAcc.EN_10025_3_S420NNL : rit = "EN 10025-3"
            Case ClasseAcc.EN_10025_3_S460NNL : rit = "EN 10025-3"

            Case ClasseAcc.EN_10025_4_S275MML : rit = "EN 10025-4"
            Case ClasseAcc.EN_10025_4_S355MML : rit = "EN 10025-4"
            Case ClasseAcc.EN_10025_4_S420MML : rit = "EN 10025-4"
            Case ClasseAcc.EN_10025_4_S460MML : rit = "EN 10025-4"

            Case ClasseAcc.EN_10025_5_S235W : rit = "EN 10025-5"
            Case ClasseAcc.EN_10025_5_S355W : rit = "EN 10025-5"

            Case ClasseAcc.EN_10210_1_S235H : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S275H : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S355H : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S275NHNLH : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S355NHNLH : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S420NHNLH : rit = "EN 10210-1"
            Case ClasseAcc.EN_10210_1_S460NHNLH : rit = "EN 10210-1"

            Case ClasseAcc.EN_10219_1_S235H : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S275H : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S355H : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S275NHNLH : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S355NHNLH : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S275MHMLH : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S355MHMLH : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S420MHMLH : rit = "EN 10219-1"
            Case ClasseAcc.EN_10219_1_S460MHMLH : rit = "EN 10219-1"

            Case ClasseAcc.Personalizzato : rit = "Personalizzato"
        End Select

        Return rit
    End Function

    ''' <summary>
    ''' Definizione dei tipi di profilo
    ''' </summary>
    <Serializable()> Public Enum TipoProfiloAcc
        ''' <summary>
        ''' Profili Aperti o composti
        ''' </summary>
        SezioneAperta
        ''' <summary>
        ''' Profili Cavi
        ''' </summary>
        SezioneCava
    End Enum

    ''' <summary>
    ''' Restituisce il tipo di profilo
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <returns>tipo profilo</returns>
    Public Function AccTipoProfilo(ByVal pcla As ClasseAcc) As TipoProfiloAcc
        ' The open or hollow split follows the standard: the EN 10025 parts are open sections,
        ' and EN 10210-1 and EN 10219-1 are hollow sections.
        Dim rit As TipoProfiloAcc

        Select Case pcla
            Case ClasseAcc.EN_10025_2_S235 : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_2_S275 : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_2_S355 : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_2_S450 : rit = TipoProfiloAcc.SezioneAperta

            Case ClasseAcc.EN_10025_3_S275NNL : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_3_S355NNL : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_3_S420NNL : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_3_S460NNL : rit = TipoProfiloAcc.SezioneAperta

            Case ClasseAcc.EN_10025_4_S275MML : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_4_S355MML : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_4_S420MML : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_4_S460MML : rit = TipoProfiloAcc.SezioneAperta

            Case ClasseAcc.EN_10025_5_S235W : rit = TipoProfiloAcc.SezioneAperta
            Case ClasseAcc.EN_10025_5_S355W : rit = TipoProfiloAcc.SezioneAperta

            Case ClasseAcc.EN_10210_1_S235H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S275H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S355H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S275NHNLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S355NHNLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S420NHNLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10210_1_S460NHNLH : rit = TipoProfiloAcc.SezioneCava

            Case ClasseAcc.EN_10219_1_S235H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S275H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S355H : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S275NHNLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S355NHNLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S275MHMLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S355MHMLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S420MHMLH : rit = TipoProfiloAcc.SezioneCava
            Case ClasseAcc.EN_10219_1_S460MHMLH : rit = TipoProfiloAcc.SezioneCava

            Case ClasseAcc.Personalizzato : rit = TipoProfiloAcc.SezioneAperta
            ' Any value not listed, including an out-of-range integer cast from XML, falls
            ' back to an open section.
            Case Else : rit = TipoProfiloAcc.SezioneAperta
        End Select

        Return rit
    End Function

    ''' <summary>
    ''' Definizione dei spessori dei profili in acciaio
    ''' </summary>
    <Serializable()> Public Enum SpessoreProfiloAcc
        ''' <summary>
        ''' spessore t compreso tra 0 e 40 [mm]
        ''' </summary>
        Da0a40mm
        ''' <summary>
        ''' spessore t compreso tra 40 e 80 [mm]
        ''' </summary>
        Da40a80mm
    End Enum

    ''' <summary>
    ''' Restituisce il valore di resistenza a snervamento [daN/cmq]
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <param name="s">spessore</param>
    ''' <returns>valore di Fyk</returns>
    Public Function AccFyk(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        Dim rit As Double

        Select Case pcla
            Case ClasseAcc.EN_10025_2_S235
                Select Case s
                    ' Strengths are in daN/cmq, ten times the value in N/mm². So 2350 here
                    ' corresponds to the 235 in the grade name S 235.
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2350.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2150.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S275
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2550.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S355
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S450
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4400.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4100.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_3_S275NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2550.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S355NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S420NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3900.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S460NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4300.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_4_S275MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2550.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S355MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S420MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3900.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S460MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4300.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_5_S235W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2350.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2150.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_5_S355W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10210_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2350.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2150.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2550.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 2550.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3350.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S420NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3900.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4300.0R
                    Case Else : rit = 0
                End Select

            ' For this standard only the 0-40 mm band has a value. A result of 0 for Da40a80mm
            ' means the catalogue has no strength for that thickness.
            Case ClasseAcc.EN_10219_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2350.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 2750.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3550.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S420MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S460MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select

            ' Personalizzato and any integer outside the enum end here with 0. The module
            ' holds no custom strengths; those are kept only in DatiAcc.
            Case Else
                rit = 0
        End Select

        Return rit
    End Function

    ''' <summary>
    ''' Restituisce il valore di resistenza a snervamento [daN/cmq]
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <param name="s">spessore</param>
    ''' <returns>valore di Fyk</returns>
    Public Function AccFyk(ByVal pcla As ClasseAcc, ByVal s As Double) As Double
        ' The thickness here is in centimetres: up to 4 cm inclusive is the 0-40 mm band, and up
        ' to 8 cm inclusive is the 40-80 mm band. Exactly 4.0 counts as the thinner band. Above 8 cm
        ' the result is 0, the same value used where the catalogue has no entry.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da40a80mm)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Restituisce il valore di resistenza a rottura [daN/cmq]
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <param name="s">spessore</param>
    ''' <returns>valore di Ftk</returns>
    Public Function AccFtk(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        Dim rit As Double

        Select Case pcla
            Case ClasseAcc.EN_10025_2_S235
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3600.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S275
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4300.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4100.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S355
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5100.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4700.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_2_S450
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5500.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5500.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_3_S275NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3900.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3700.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S355NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4900.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4700.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S420NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5200.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_3_S460NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5400.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5400.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_4_S275MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3700.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3600.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S355MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4700.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4500.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S420MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5200.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5000.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_4_S460MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5400.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5300.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10025_5_S235W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3400.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10025_5_S355W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4900.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4900.0R
                    Case Else : rit = 0
                End Select

            Case ClasseAcc.EN_10210_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3400.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4300.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4100.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5100.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4900.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3900.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 3700.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4900.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 4700.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S420NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5400.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5200.0R
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10210_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 5500.0R
                    Case Else : rit = 0
                End Select

            ' As with the yield strength, this standard has a tensile value only for the 0-40
            ' mm band. The thicker band returns 0.
            Case ClasseAcc.EN_10219_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4300.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5100.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3700.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4700.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S275MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 3600.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S355MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 4700.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S420MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5000.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select
            Case ClasseAcc.EN_10219_1_S460MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : rit = 5300.0R
                    Case SpessoreProfiloAcc.Da40a80mm : rit = 0
                    Case Else : rit = 0
                End Select

            ' Personalizzato and unknown classes give 0 here as well. Custom tensile strengths
            ' live only in the stored fields of DatiAcc.
            Case Else
                rit = 0
        End Select

        Return rit
    End Function

    ''' <summary>
    ''' Restituisce il valore di resistenza a rottura [daN/cmq]
    ''' </summary>
    ''' <param name="pcla">classe</param>
    ''' <param name="s">spessore</param>
    ''' <returns>valore di Ftk</returns>
    Public Function AccFtk(ByVal pcla As ClasseAcc, ByVal s As Double) As Double
        ' This uses the same centimetre bands as the Double overload of AccFyk: up to 4 inclusive
        ' is the thin band, and up to 8 inclusive is the thick band. Beyond that the result is 0.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da40a80mm)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Definice dei tipi di gamma necessari per calcolare la resistenza di progetto
    ''' </summary>
    <Serializable()> Public Enum TipoGammaAcc
        ''' <summary>
        ''' Nessun tipo 
        ''' </summary>
        Nessuno
        ''' <summary>
        ''' Resistenza delle sezioni di classe 1, 2 o 3 a plasticizzazione, buckling locale e interazione 
        ''' </summary>
        GammaM0
        ''' <summary>
        ''' Resistenza delle aste soggette a instabilità
        ''' </summary>
        GammaM1
        ''' <summary>
        ''' Resistenza delle sezioni cave a rifollamento se le giunzioni sono ripristinate con chiodi o bulloni 
        ''' </summary>
        GammaM2
    End Enum

    ''' <summary>
    ''' Coefficente parziale di sicurezza GammaM0
    ''' </summary>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccGammaM0() As Double
        Get
            Return 1.0R
        End Get
    End Property

    ''' <summary>
    ''' Coefficente parziale di sicurezza GammaM1
    ''' </summary>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccGammaM1() As Double
        Get
            Return 1.0R
        End Get
    End Property

    ''' <summary>
    ''' Coefficente parziale di sicurezza GammaM2
    ''' </summary>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccGammaM2() As Double
        Get
            Return 1.1R
        End Get
    End Property

    ''' <summary>
    ''' Coefficente parziale di sicurezza GammaM3
    ''' </summary>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccGammaM3() As Double
        Get
            ' This factor has no field in DatiAcc and no member in TipoGammaAcc. Gammam never
            ' returns it, and it is read only through this module property.
            Return 1.25R
        End Get
    End Property

    ''' <summary>
    ''' Calcola il valore di resistenza a snervamento di progetto
    ''' </summary>
    ''' <param name="fyk">resistenza a snervamento caratteristica</param>
    ''' <param name="gammam">coefficente parziale di sicurezza</param>
    ''' <returns>resistenza di progetto</returns>
    Public Function AccFyd(ByVal fyk As Double, ByVal gammam As Double) As Double
        ' A gammam of 0 gives positive infinity in Double arithmetic, or NaN when fyk is also
        ' 0. No exception is raised. Through DatiAcc.Gammam this can only happen if a stored
        ' factor has been set to 0.
        Return fyk / gammam
    End Function

    ''' <summary>
    ''' Calcola il valore di resistenza a rottura di progetto
    ''' </summary>
    ''' <param name="ftk">resistenza a rottura caratteristica</param>
    ''' <param name="gammam">coefficente parziale di sicurezza</param>
    ''' <returns>resistenza di progetto</returns>
    Public Function AccFtd(ByVal ftk As Double, ByVal gammam As Double) As Double
        ' This follows the same zero-divisor rule as AccFyd: a gammam of 0 gives infinity or
        ' NaN, never an exception.
        Return ftk / gammam
    End Function

    ''' <summary>
    ''' Restituisce il modulo di elasticità dell'acciaio [daN/cmq]
    ''' </summary>
    ''' <value>valore</value>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccE() As Double
        Get
            ' 2100000 daN/cmq is the same as 210000 N/mm², since 1 daN/cmq = 0.1 N/mm².
            Return 2100000.0R
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il modulo di Poisson dell'acciaio
    ''' </summary>
    ''' <value>valore</value>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccNu() As Double
        Get
            Return 0.3R
        End Get
    End Property

    ''' <summary>
    ''' Calcola il modulo di taglio dell'acciaio
    ''' </summary>
    ''' <param name="modE">modulo di elasticità</param>
    ''' <param name="coeNu">coeffiente di Poisson</param>
    ''' <returns>valore</returns>
    Public Function AccG(ByVal modE As Double, ByVal coeNu As Double) As Double
        ' The shear modulus of an isotropic material is G = E / (2(1 + ν)). With the defaults,
        ' 2100000 / 2.6 ≈ 807692.3 daN/cmq.
        Return modE / (2 * (1 + coeNu))
    End Function

    ''' <summary>
    ''' Restituisce il peso volumetrico dell'acciaio [daN/cmc]
    ''' </summary>
    ''' <value>valore</value>
    ''' <returns>valore</returns>
    Public ReadOnly Property AccPesoVol() As Double
        Get
            ' 0.00785 daN per cubic centimetre equals 7850 daN per cubic metre, since one
            ' cubic metre holds 1,000,000 cubic centimetres.
            Return 0.00785R
        End Get
    End Property

    ''' <summary>
    ''' Aggregazione dei valori di resistenza per tipo e classe
    ''' </summary>
    Public NotInheritable Class DatiAcc
        Implements IXmlConvertibile
        Implements ICloneable

        Private m_cla As ClasseAcc
        Private m_no As String
        Private m_nn As String
        Private m_tp As TipoProfiloAcc
        Private m_fyk0 As Double
        Private m_fyk1 As Double
        Private m_ftk0 As Double
        Private m_ftk1 As Double
        Private m_me As Double
        Private m_nu As Double
        Private m_gm0 As Double
        Private m_gm1 As Double
        Private m_gm2 As Double
        Private m_pv As Double

        ''' <summary>
        ''' Costruttore
        ''' </summary>
        Public Sub New()
            ' The custom fields are seeded from S235 so that an object switched to
            ' Personalizzato starts from complete S235 values rather than from zeros and empty
            ' strings. For example, its Nome returns "S 235" until it is changed.
            m_cla = ClasseAcc.EN_10025_2_S235
            m_no = AccNome(ClasseAcc.EN_10025_2_S235)
            m_nn = AccNomeNorma(ClasseAcc.EN_10025_2_S235)
            m_tp = AccTipoProfilo(ClasseAcc.EN_10025_2_S235)
            m_fyk0 = AccFyk(ClasseAcc.EN_10025_2_S235, SpessoreProfiloAcc.Da0a40mm)
            m_fyk1 = AccFyk(ClasseAcc.EN_10025_2_S235, SpessoreProfiloAcc.Da40a80mm)
            m_ftk0 = AccFtk(ClasseAcc.EN_10025_2_S235, SpessoreProfiloAcc.Da0a40mm)
            m_ftk1 = AccFtk(ClasseAcc.EN_10025_2_S235, SpessoreProfiloAcc.Da40a80mm)
            m_me = AccE()
            m_nu = AccNu()
            m_gm0 = AccGammaM0()
            m_gm1 = AccGammaM1()
            m_gm2 = AccGammaM2()
            m_pv = AccPesoVol
        End Sub

        ''' <summary>
        ''' Classe dell'acciaio
        ''' </summary>
        ''' <value>classe</value>
        ''' <returns>classe</returns>
        Public Property Classe() As ClasseAcc
            Get
                Return m_cla
            End Get
            Set(ByVal value As ClasseAcc)
                m_cla = value
            End Set
        End Property

        ''' <summary>
        ''' Nome dell'acciaio
        ''' </summary>
        ''' <value>Testo</value>
        ''' <returns>Testo</returns>
        Public Property Nome() As String
            Get
                ' For a standard class the name is always recomputed from the class, and m_no
                ' is used only for Personalizzato. Setting Nome on a standard class has no
                ' visible effect until the class is changed.
                Select Case m_cla
                    Case NorEC3p1v2009.ClasseAcc.Personalizzato : Return m_no
                    Case Else : Return AccNome(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property

        ''' <summary>
        ''' Nome della norma dalla quale è estratta la classe di acciaio
        ''' </summary>
        ''' <value>Testo</value>
        ''' <returns>Testo</returns>
        Public Property NomeNorma() As String
            Get
                ' As with Nome, m_nn is returned only for Personalizzato. Otherwise the
                ' standard name comes from the class.
                Select Case m_cla
                    Case NorEC3p1v2009.ClasseAcc.Personalizzato : Return m_nn
                    Case Else : Return AccNomeNorma(m_cla)
                End Select
            End Get
            Set(ByVal value As String)
                m_nn = value
            End Set
        End Property

        ''' <summary>
        ''' Tipo Profilo
        ''' </summary>
        Public Property TipoProfilo() As TipoProfiloAcc
            Get
                ' As with Nome, m_tp is used only for Personalizzato. Standard classes always
                ' report the section type fixed by their standard.
                Select Case m_cla
                    Case NorEC3p1v2009.ClasseAcc.Personalizzato : Return m_tp
                    Case Else : Return AccTipoProfilo(m_cla)
                End Select
            End Get
            Set(ByVal value As TipoProfiloAcc)
                m_tp = value
            End Set
        End Property

        ''' <summary>
        ''' Resistenza a snervamento di rifermento
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <value>resistenza</value>
        ''' <returns>resistenza</returns>
        Default Public Property Fyk(ByVal spes As SpessoreProfiloAcc) As Double
            Get
                ' Only Personalizzato reads the stored values. For every standard class the
                ' value always comes from the catalogue, so values set through the setter for
                ' a standard class stay hidden until Classe becomes Personalizzato.
                Select Case m_cla
                    Case NorEC3p1v2009.ClasseAcc.Personalizzato
                        Select Case spes
                            Case SpessoreProfiloAcc.Da0a40mm : Return m_fyk0
                            Case SpessoreProfiloAcc.Da40a80mm : Return m_fyk1
                            ' Only the two defined bands hold custom values. Any other value
                            ' of spes reads 0.
                            Case Else : Return 0.0R
                        End Select
                    Case Else : Return AccFyk(m_cla, spes)
                End Select
            End Get
            Set(ByVal value As Double)
                ' The setter always writes the custom field, whatever the class. Changing
                ' Classe later to Personalizzato exposes whatever was last stored here. A
                ' value of spes outside the two bands is silently ignored.
                Select Case spes
                    Case SpessoreProfiloAcc.Da0a40mm : m_fyk0 = value
                    Case SpessoreProfiloAcc.Da40a80mm : m_fyk1 = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Resistenza a snervamento [daN/cmq]
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <value>resistenza</value>
        ''' <returns>resistenza</returns>
        Default Public ReadOnly Property Fyk(ByVal spes As Double) As Double
            Get
                ' A Double thickness is read in centimetres, so 4 and 8 are the 40 mm and 80
                ' mm band limits. Exactly 4 cm goes to the lower band. Anything over 8 cm
                ' gives 0. For example, 4.0 gives the Da0a40mm value, and 4.01 and 8.0 give
                ' the Da40a80mm value.
                If spes >= 0 AndAlso spes <= 4 Then
                    Return Fyk(SpessoreProfiloAcc.Da0a40mm)
                ElseIf spes <= 8 Then
                    Return Fyk(SpessoreProfiloAcc.Da40a80mm)
                End If

                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Resistenza a rottura [daN/cmq]
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <value>resistenza</value>
        ''' <returns>resistenza</returns>
        Public Property Ftk(ByVal spes As SpessoreProfiloAcc) As Double
            Get
                Select Case m_cla
                    Case NorEC3p1v2009.ClasseAcc.Personalizzato
                        Select Case spes
                            Case SpessoreProfiloAcc.Da0a40mm : Return m_ftk0
                            Case SpessoreProfiloAcc.Da40a80mm : Return m_ftk1
                            Case Else : Return 0.0R
                        End Select
                    Case Else : Return AccFtk(m_cla, spes)
                End Select
            End Get
            Set(ByVal value As Double)
                Select Case spes
                    Case SpessoreProfiloAcc.Da0a40mm : m_ftk0 = value
                    Case SpessoreProfiloAcc.Da40a80mm : m_ftk1 = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Resistenza a rottura [daN/cmq]
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <value>resistenza</value>
        ''' <returns>resistenza</returns>
        Public ReadOnly Property Ftk(ByVal spes As Double) As Double
            Get
                ' This uses the same centimetre bands as the Double overload of Fyk, and so
                ' inherits the class-aware lookup of the SpessoreProfiloAcc overload.
                If spes >= 0 AndAlso spes <= 4 Then
                    Return Ftk(SpessoreProfiloAcc.Da0a40mm)
                ElseIf spes <= 8 Then
                    Return Ftk(SpessoreProfiloAcc.Da40a80mm)
                End If

                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Modulo di Elasticità [daN/cmq]
        ''' </summary>
        ''' <value>valore</value>
        ''' <returns>valore</returns>
        Public Property E() As Double
            Get
                ' E, Nu, the gamma factors and PesoVol are stored per instance and do not
                ' depend on the class. Changing Classe never resets them to the module
                ' defaults.
                Return m_me
            End Get
            Set(ByVal value As Double)
                m_me = value
            End Set
        End Property

        ''' <summary>
        ''' Modulo di Poison
        ''' </summary>
        ''' <value>valore</value>
        ''' <returns>valore</returns>
        Public Property Nu() As Double
            Get
                Return m_nu
            End Get
            Set(ByVal value As Double)
                m_nu = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficente parziale di sicurezza GammaM0
        ''' </summary>
        ''' <value>Valore</value>
        ''' <returns>valore</returns>
        Public Property GammaM0() As Double
            Get
                ' This is the value Gammam returns for TipoGammaAcc.GammaM0. The constructor
                ' seeds it from AccGammaM0 (1.0).
                Return m_gm0
            End Get
            Set(ByVal value As Double)
                m_gm0 = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficente parziale di sicurezza GammaM1
        ''' </summary>
        ''' <value>Valore</value>
        ''' <returns>valore</returns>
        Public Property GammaM1() As Double
            Get
                Return m_gm1
            End Get
            Set(ByVal value As Double)
                m_gm1 = value
            End Set
        End Property

        ''' <summary>
        ''' Coefficente parziale di sicurezza GammaM2
        ''' </summary>
        ''' <value>Valore</value>
        ''' <returns>valore</returns>
        Public Property GammaM2() As Double
            Get
                ' This is the value Gammam returns for GammaM2. The constructor seeds it from
                ' AccGammaM2 (1.1).
                Return m_gm2
            End Get
            Set(ByVal value As Double)
                m_gm2 = value
            End Set
        End Property

        ''' <summary>
        ''' Peso volumetrico [daN/cmc]
        ''' </summary>
        ''' <value>Valore</value>
        ''' <returns>valore</returns>
        Public Property PesoVol() As Double
            Get
                Return m_pv
            End Get
            Set(ByVal value As Double)
                m_pv = value
            End Set
        End Property

        ''' <summary>
        ''' Modulo di Taglio [daN/cmq]
        ''' </summary>
        ''' <returns>Valore</returns>
        Public Function G() As Double
            ' This is computed from the instance's own E and Nu, so custom elastic constants
            ' carry over into G. It is not stored, and so it is never out of step with E and
            ' Nu.
            Return AccG(Me.E, Me.Nu)
        End Function

        ''' <summary>
        ''' Restituisce il fattore di sicurezza in base al tipo
        ''' </summary>
        ''' <param name="tgm">tipo</param>
        ''' <returns>valore</returns>
        Public Function Gammam(ByVal tgm As TipoGammaAcc) As Double
            ' Nessuno and any unknown value give 1. Dividing by 1 leaves the characteristic
            ' value unchanged, so Fyd with Nessuno equals Fyk.
            Select Case tgm
                Case TipoGammaAcc.GammaM0 : Return m_gm0
                Case TipoGammaAcc.GammaM1 : Return m_gm1
                Case TipoGammaAcc.GammaM2 : Return m_gm2
                ' This value of 1 is also returned for an integer outside TipoGammaAcc, so an
                ' unknown type never raises an error.
                Case Else : Return 1
            End Select
        End Function

        ''' <summary>
        ''' Resistenza a snervamento di progetto [daN/cmq]
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <param name="tgm">tipo</param>
        ''' <returns>valore</returns>
        Public Function Fyd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
            ' For example, with the default S235, the Da0a40mm band and GammaM2: 2350 / 1.1 ≈
            ' 2136.4 daN/cmq. For a band with no catalogue value the result is 0.
            Return MideVan.NorEC3p1v2009.AccFyd(Fyk(spes), Gammam(tgm))
        End Function

        ''' <summary>
        ''' Resistenza a rottura di progetto [daN/cmq]
        ''' </summary>
        ''' <param name="spes">spessore</param>
        ''' <param name="tgm">tipo</param>
        ''' <returns>valore</returns>
        Public Function Ftd(ByVal spes As SpessoreProfiloAcc, ByVal tgm As TipoGammaAcc) As Double
            ' The same division as Fyd, using the tensile strength. For example, 3600 / 1.1 ≈
            ' 3272.7 daN/cmq for the default S235 with GammaM2.
            Return MideVan.NorEC3p1v2009.AccFtd(Ftk(spes), Gammam(tgm))
        End Function

        ''' <summary>
        ''' The untyped ICloneable.Clone forwards to the typed Clone, so both return the same
        ''' kind of copy.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        ''' <summary>
        ''' Clona l'oggetto
        ''' </summary>
        ''' <returns>clone</returns>
        Public Function Clone() As DatiAcc
            ' Every field is a value type or an immutable String, so the shallow copy made by
            ' MemberwiseClone is fully independent of the original.
            Return DirectCast(Me.MemberwiseClone(), DatiAcc)
        End Function

        ''' <summary>
        ''' Determina se l'oggetto indicato è uguale a quello corrente
        ''' </summary>
        ''' <param name="obj">Indica l'oggetto con cui effettuare il confronto</param>
        ''' <returns>True o False</returns>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Equality compares the raw stored fields, not the class-aware getters. Two
            ' objects with the same standard class but different stored custom values, such as
            ' a different m_fyk0 left over from an earlier edit, compare as not equal even
            ' though Fyk returns the same thing for both.
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is DatiAcc Then Return False
            Dim a As DatiAcc = DirectCast(obj, DatiAcc)

            If Me.m_cla <> a.m_cla Then Return False
            If Me.m_no <> a.m_no Then Return False
            If Me.m_nn <> a.m_nn Then Return False
            If Me.m_tp <> a.m_tp Then Return False
            If Me.m_fyk0 <> a.m_fyk0 Then Return False
            If Me.m_fyk1 <> a.m_fyk1 Then Return False

            If Me.m_ftk0 <> a.m_ftk0 Then Return False
            If Me.m_ftk1 <> a.m_ftk1 Then Return False
            If Me.m_me <> a.m_me Then Return False
            If Me.m_nu <> a.m_nu Then Return False

            If Me.m_gm0 <> a.m_gm0 Then Return False
            If Me.m_gm1 <> a.m_gm1 Then Return False
            If Me.m_gm2 <> a.m_gm2 Then Return False
            If Me.m_pv <> a.m_pv Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Determina se i due oggetti sono uguali
        ''' </summary>
        ''' <param name="a">Primo oggetto da confrontare</param>
        ''' <param name="b">Secondo oggetto da confrontare</param>
        ''' <returns>True o False</returns>
        Public Overloads Shared Operator =(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            ' A Nothing on the left equals only Nothing. A Nothing on the right reaches Equals,
            ' which returns False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        ''' <summary>
        ''' Determina se i due oggetti sono diversi
        ''' </summary>
        ''' <param name="a">Primo oggetto da confrontare</param>
        ''' <param name="b">Secondo oggetto da confrontare</param>
        ''' <returns>True o False</returns>
        Public Overloads Shared Operator <>(ByVal a As DatiAcc, ByVal b As DatiAcc) As Boolean
            ' This is defined as the negation of =, so the Nothing cases of = carry over
            ' inverted.
            Return Not (a = b)
        End Operator

        ''' <summary>
        ''' Converte l'oggetto in formato XML
        ''' </summary>
        ''' <param name="wrt">gestore della scrittura XML</param>
        ''' <param name="ns_uri">namespace</param>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' This element name must match the literal checked in ConvertiDaXml and returned
            ' by NomeElementoXml. Changing it in one place breaks reading of files written by
            ' the other.
            wrt.WriteStartElement("NorEC3p1v2009_DatiAcc", ns_uri)
            ' The attributes are written in the ns_uri namespace. The reader checks only their
            ' local names, so files with any namespace on the attributes still load.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            ' Enums are written as their integer values, so the order of the members of
            ' ClasseAcc and TipoProfiloAcc is part of the file format. Inserting or reordering
            ' members changes the meaning of files already saved.
            wrt.WriteAttributeString("cla", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_cla)))
            wrt.WriteAttributeString("no", ns_uri, m_no)
            wrt.WriteAttributeString("nn", ns_uri, m_nn)
            wrt.WriteAttributeString("tp", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_tp)))
            ' XmlConvert formats doubles independently of the current culture. Files written
            ' on a machine with a comma decimal separator therefore read back the same way on
            ' any other machine.
            wrt.WriteAttributeString("fyk0", ns_uri, System.Xml.XmlConvert.ToString(m_fyk0))
            wrt.WriteAttributeString("fyk1", ns_uri, System.Xml.XmlConvert.ToString(m_fyk1))

            wrt.WriteAttributeString("ftk0", ns_uri, System.Xml.XmlConvert.ToString(m_ftk0))
            wrt.WriteAttributeString("ftk1", ns_uri, System.Xml.XmlConvert.ToString(m_ftk1))
            wrt.WriteAttributeString("me", ns_uri, System.Xml.XmlConvert.ToString(m_me))
            wrt.WriteAttributeString("nu", ns_uri, System.Xml.XmlConvert.ToString(m_nu))

            ' The attribute names gs0, gs1 and gs2 are the file format for GammaM0, GammaM1
            ' and GammaM2. They must match the names read back in ConvertiDaXml.
            wrt.WriteAttributeString("gs0", ns_uri, System.Xml.XmlConvert.ToString(m_gm0))
            wrt.WriteAttributeString("gs1", ns_uri, System.Xml.XmlConvert.ToString(m_gm1))
            wrt.WriteAttributeString("gs2", ns_uri, System.Xml.XmlConvert.ToString(m_gm2))
            wrt.WriteAttributeString("pv", ns_uri, System.Xml.XmlConvert.ToString(m_pv))

            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Crea l'oggetto leggendolo da un formato XML
        ''' </summary>
        ''' <param name="rdr">gestore della lettura XML</param>
        ''' <param name="ns_uri">namespace</param>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' The reader must already be positioned on the element itself. An attribute or
            ' whitespace node is rejected with the name that was found.
            If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "NorEC3p1v2009_DatiAcc" Then
                Throw New ErrXmlConvNomeElementoException("NorEC3p1v2009_DatiAcc", rdr.LocalName)
            End If

            ' The version must be the first attribute of the element, because only the first
            ' attribute is checked for it. ConvertiInXml writes it first for this reason. A
            ' file with the attributes in another order is rejected as missing the version.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("NorEC3p1v2009_DatiAcc", "versione")
            ElseIf rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("NorEC3p1v2009_DatiAcc", rdr.Value)
            End If

            ' Attributes are matched by local name only, so their namespace is not checked
            ' when reading. Unknown attributes are ignored. A missing attribute leaves the
            ' field with the value it already had, so reading into an existing object keeps
            ' its previous values for anything absent.
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    ' The integer is cast to the enum without a range check. A value outside
                    ' ClasseAcc is stored as it is, and the class-aware getters then fall to
                    ' their Case Else branches: an empty name, an open section and a strength
                    ' of 0.
                    Case "cla" : Me.m_cla = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), ClasseAcc)
                    Case "no" : Me.m_no = rdr.Value
                    Case "nn" : Me.m_nn = rdr.Value
                    Case "tp" : Me.m_tp = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), TipoProfiloAcc)
                    Case "fyk0" : Me.m_fyk0 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "fyk1" : Me.m_fyk1 = System.Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "ftk0" : Me.m_ftk0 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "ftk1" : Me.m_ftk1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "me" : Me.m_me = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "nu" : Me.m_nu = System.Xml.XmlConvert.ToDouble(rdr.Value)

                    Case "gs0" : Me.m_gm0 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs1" : Me.m_gm1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gs2" : Me.m_gm2 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "pv" : Me.m_pv = System.Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' This advances the reader past the whole element, so the caller continues from
            ' the following node.
            rdr.Skip()
        End Sub

        ''' <summary>
        ''' Restituisce il nome dell'elemento xml associato all'oggetto
        ''' </summary>
        ''' <param name="ns_prefix">prefisso del namespace</param>
        ''' <returns>nome</returns>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With a prefix of "acc" the result is "acc:NorEC3p1v2009_DatiAcc". An empty or
            ' Nothing prefix gives the bare name.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "NorEC3p1v2009_DatiAcc"
            Else
                Return ns_prefix & ":" & "NorEC3p1v2009_DatiAcc"
            End If
        End Function

    End Class

End Module
