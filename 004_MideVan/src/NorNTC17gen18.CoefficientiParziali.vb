' Holds coefficient tables from the standard, one class per table, with each cell kept in a
' private Double field and read or written through parameterised properties that pick the field
' with nested Select Case on enum arguments. Every setter and public reset method checks the
' read-only flag m_ron first and throws NotSupportedException when it is set. The private
' Predefinita fills the standard's values and Unitari sets every cell to 1; neither checks the
' flag, so constructors can fill read-only tables. The Chapter 6 tables also have copy
' constructors that take every cell from another instance and either keep or override its flag.
' Lookups with enum values outside the listed cases return a fixed value (0, or 1.0 for the
' geotechnical material table) instead of throwing.
Partial Module NorNTC17gen18

    'NTC 2017 - § 6.5.4.  STATI LIMITE DI ESERCIZIO


    'Tabella 4.1.IV - Coefficiente parziale per le azioni o per l'effetto delle azioni
    'ed espressioni dei valori limite delle tensioni di esercizio
    Partial Public Class TabellaCap4p1pIV

        'NTC 2017 - § 4.1.2.2.5.3.2
        'In alternativa: Si considera comunque soddisfatta la verifica per tensioni di trazione nel calcestruzzo sotto il valore f'ctkm.
        'NTC 2017 - § 4.1.2.2.5.4:
        'la combinazione frequente delle azioni è impiegata per gli stati limite di fessurazione
        'irreversibili, con riferimento ad elementi strutturali realizzati in calcestruzzo
        'armato ordinario o precompresso solo limitatamente agli stati di coazione.
        'In particolare, per gli elementi a piastra in calcestruzzo armato ordinario è richiesto il valore ≤ 0.3 mm in caso di
        'condizioni ambientali ordinarie e quantità minime di armatura, ≤ 0.2 mm per condizioni
        'ambientali ordinarie e quantità di armatura prossime al minimo, ≤ 0.1 mm altrimenti.
        'Per tutte le suddette combinazioni si richiede la verifica che le tensioni di trazione siano
        'inferiori al valore della resistenza a trazione del calcestruzzo per stati limite di
        'fessurazione.

#Region "Condizione ambientale ordinaria"

#End Region

#Region "Condizione ambientale aggressiva"

#End Region

#Region "Condizione ambientale molto aggressiva"

#End Region

        ''' <summary>
        ''' Three nested Select Case blocks, over environment, load combination and reinforcement
        ''' sensitivity, choose one of twelve fields. For example, (Aggressive, QuasiPermanente,
        ''' Sensibile) resolves to m_aggr_qper_sens, which Predefinita sets to 0.
        ''' </summary>
        Default Public Property WdLim(ca As CondizioniAmbientali, co As CombinazioneAzioni, sa As SensibilitaArmature) As Double

            Get
                Select Case ca
                    Case CondizioniAmbientali.Ordinarie
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w2 = 0.3 mm
                                        Return m_ordi_freq_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w3 = 0.4 mm
                                        Return m_ordi_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w1 = 0.2 mm
                                        Return m_ordi_qper_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w2 = 0.3 mm
                                        Return m_ordi_qper_pose
                                End Select
                        End Select

                    Case CondizioniAmbientali.Aggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w1 = 0.2 mm
                                        Return m_aggr_freq_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w2 = 0.3 mm
                                        Return m_aggr_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'decompressione
                                        Return m_aggr_qper_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w1 = 0.2 mm
                                        Return m_aggr_qper_pose
                                End Select
                        End Select

                    Case CondizioniAmbientali.MoltoAggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        Return m_moag_freq_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w1 = 0.2 mm
                                        Return m_moag_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'decompressione
                                        Return m_moag_qper_sens
                                    Case SensibilitaArmature.PocoSensibile
                                        Return m_moag_qper_pose
                                End Select
                        End Select
                End Select
                ' Reached only when an argument is not one of the listed enum members. Predefinita
                ' also stores 0 in the decompression cells, so this result is the same number
                ' those cells return.
                Return 0
            End Get

            Set(ByVal value As Double)
                ' The guard runs before any field is touched, so a read-only table keeps all its
                ' values. An argument combination that matches no case below is ignored without an
                ' error.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case ca
                    Case CondizioniAmbientali.Ordinarie
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w2 = 0.3 mm
                                        m_ordi_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w3 = 0.4 mm
                                        m_ordi_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w1 = 0.2 mm
                                        m_ordi_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w2 = 0.3 mm
                                        m_ordi_qper_pose = value
                                End Select
                        End Select

                    Case CondizioniAmbientali.Aggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'wd ≤ w1 = 0.2 mm
                                        m_aggr_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w2 = 0.3 mm
                                        m_aggr_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'decompressione
                                        m_aggr_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w1 = 0.2 mm
                                        m_aggr_qper_pose = value
                                End Select
                        End Select

                    Case CondizioniAmbientali.MoltoAggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        m_moag_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        'wd ≤ w1 = 0.2 mm
                                        m_moag_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile
                                        'decompressione
                                        m_moag_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile
                                        m_moag_qper_pose = value
                                End Select
                        End Select
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Public entry to Predefinita. Unlike the private routine, it refuses to run on a
        ''' read-only table.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Predefinita()

        End Sub

        ''' <summary>
        ''' Public entry to Unitari, with the same read-only guard as ImpostaValoriPredefiniti.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Unitari()

        End Sub

        ''' <summary>
        ''' Fills the twelve cells from the constants c_w1, c_w2 and c_w3, and writes 0 in the three
        ''' cells that the getter's comments mark as decompression or leave unmarked. The private
        ''' routine does not check m_ron.
        ''' </summary>
        Private Sub Predefinita()

            'NTC 2017 - § 4.1.2.2.5.3.2

#Region "Condizione ambientale ordinaria"
            ' The limits step down one level at a time. In ordinary conditions, going from
            ' frequent to quasi-permanent, or from not sensitive to sensitive, moves from c_w3 to
            ' c_w2 to c_w1. The aggressive block starts one level lower and reaches 0 in its
            ' strictest cell.
            m_ordi_freq_sens = c_w2
            m_ordi_freq_pose = c_w3

            m_ordi_qper_sens = c_w1
            m_ordi_qper_pose = c_w2
#End Region

#Region "Condizione ambientale aggressiva"
            m_aggr_freq_sens = c_w1
            m_aggr_freq_pose = c_w2

            ' Zero is the decompression cell: aggressive environment, quasi-permanent combination,
            ' sensitive reinforcement.
            m_aggr_qper_sens = 0
            m_aggr_qper_pose = c_w1
#End Region

#Region "Condizione ambientale molto aggressiva"
            ' In the very aggressive environment the sensitive cell is 0 under both combinations,
            ' and both not-sensitive cells get c_w1.
            m_moag_freq_sens = 0
            m_moag_freq_pose = c_w1

            m_moag_qper_sens = 0
            m_moag_qper_pose = c_w1
#End Region

        End Sub

        ''' <summary>
        ''' Sets all twelve cells to 1, replacing every limit including the zero cells.
        ''' </summary>
        Private Sub Unitari()
#Region "Condizione ambientale ordinaria"
            m_ordi_freq_sens = 1
            m_ordi_freq_pose = 1

            m_ordi_qper_sens = 1
            m_ordi_qper_pose = 1
#End Region

#Region "Condizione ambientale aggressiva"
            m_aggr_freq_sens = 1
            m_aggr_freq_pose = 1

            m_aggr_qper_sens = 1
            m_aggr_qper_pose = 1
#End Region

#Region "Condizione ambientale molto aggressiva"
            m_moag_freq_sens = 1
            m_moag_freq_pose = 1

            m_moag_qper_sens = 1
            m_moag_qper_pose = 1
#End Region
        End Sub

    End Class


    'Cap.6 NTC 2017

    'Tabella 6.2.I - Coefficienti parziali per le azioni o per l’effetto delle azioni
    Public Class TabellaCap6p2pI

#Region "Variabili locali"

        ''' <summary>
        ''' Assigned only in the constructors and exposed only through the read-only SolaLettura
        ''' property, so a table's read-only state is fixed for the life of the instance.
        ''' </summary>
        Private m_ron As Boolean

        ''' <summary>
        ''' There are eighteen cells: three blocks (EQU, STR, GEO), each with favourable and
        ''' unfavourable factors for GammaG1, GammaG2 and GammaQ. The getters map the suffix f to
        ''' Favorevole and s to Sfavorevole.
        ''' </summary>
        Private m_equ_gg1f As Double
        Private m_equ_gg1s As Double
        Private m_equ_gg2f As Double
        Private m_equ_gg2s As Double
        Private m_equ_gqif As Double
        Private m_equ_gqis As Double

        Private m_str_gg1f As Double
        Private m_str_gg1s As Double
        Private m_str_gg2f As Double
        Private m_str_gg2s As Double
        Private m_str_gqif As Double
        Private m_str_gqis As Double

        Private m_geo_gg1f As Double
        Private m_geo_gg1s As Double
        Private m_geo_gg2f As Double
        Private m_geo_gg2s As Double
        Private m_geo_gqif As Double
        Private m_geo_gqis As Double

#End Region

#Region "Costruttori"

        ''' <summary>
        ''' Creates a writable table holding the default values.
        ''' </summary>
        Public Sub New()

            Me.New(False)

        End Sub

        ''' <summary>
        ''' Predefinita does not check m_ron, so the defaults are loaded even when sl makes the
        ''' table read-only. From that point on, only a new instance can change the values.
        ''' </summary>
        Public Sub New(sl As Boolean)

            Predefinita()

            m_ron = sl

        End Sub

        ''' <summary>
        ''' Keeps the source's read-only state. A Nothing argument fails with NullReferenceException
        ''' when tab.SolaLettura is read.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pI)

            Me.New(tab, tab.SolaLettura)

        End Sub

        ''' <summary>
        ''' Reads the other instance's private fields directly, which Visual Basic allows within the
        ''' same class. The cells are Doubles, so later changes to either table do not reach the
        ''' other. Setting m_ron first does not block the copy, because plain field assignments skip
        ''' the guard.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pI, sl As Boolean)

            m_ron = sl

            'Dati
            m_equ_gg1f = tab.m_equ_gg1f
            m_equ_gg1s = tab.m_equ_gg1s
            m_equ_gg2f = tab.m_equ_gg2f
            m_equ_gg2s = tab.m_equ_gg2s
            m_equ_gqif = tab.m_equ_gqif
            m_equ_gqis = tab.m_equ_gqis

            m_str_gg1f = tab.m_str_gg1f
            m_str_gg1s = tab.m_str_gg1s
            m_str_gg2f = tab.m_str_gg2f
            m_str_gg2s = tab.m_str_gg2s
            m_str_gqif = tab.m_str_gqif
            m_str_gqis = tab.m_str_gqis

            m_geo_gg1f = tab.m_geo_gg1f
            m_geo_gg1s = tab.m_geo_gg1s
            m_geo_gg2f = tab.m_geo_gg2f
            m_geo_gg2s = tab.m_geo_gg2s
            m_geo_gqif = tab.m_geo_gqif
            m_geo_gqis = tab.m_geo_gqis

        End Sub

#End Region

#Region "Proprieta"

        ''' <summary>
        ''' Reports the flag set at construction. No code here can change it afterwards.
        ''' </summary>
        Public ReadOnly Property SolaLettura As Boolean
            Get
                SolaLettura = m_ron
            End Get
        End Property

        ''' <summary>
        ''' Default property indexed by effect and limit-state type. If te or tslu matches no case,
        ''' the implicit return variable keeps its initial 0. Example: (Sfavorevole, STR) returns
        ''' m_str_gg1s, which is 1.3 after Predefinita.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto, tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaG1 = m_equ_gg1f
                            Case TipoSLU.STR
                                GammaG1 = m_str_gg1f
                            Case TipoSLU.GEO
                                GammaG1 = m_geo_gg1f
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaG1 = m_equ_gg1s
                            Case TipoSLU.STR
                                GammaG1 = m_str_gg1s
                            Case TipoSLU.GEO
                                GammaG1 = m_geo_gg1s
                        End Select
                End Select

            End Get
            Set(ByVal value As Double)
                ' Rejects any write on a read-only table before dispatching. Unmatched arguments
                ' leave every field unchanged.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gg1f = value
                            Case TipoSLU.STR
                                m_str_gg1f = value
                            Case TipoSLU.GEO
                                m_geo_gg1f = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gg1s = value
                            Case TipoSLU.STR
                                m_str_gg1s = value
                            Case TipoSLU.GEO
                                m_geo_gg1s = value
                        End Select
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Overload chosen by the type of the second argument. Column A1 reads the STR cells and A2
        ''' reads the GEO cells, so the EQU cells cannot be reached through this form. Example:
        ''' (Favorevole, A2) delegates to GammaG1(Favorevole, GEO) and returns m_geo_gg1f = 1 by
        ''' default.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaG1 = GammaG1(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        GammaG1 = GammaG1(te, TipoSLU.GEO)
                    Case Else
                        Return 0
                End Select

            End Get
            Set(ByVal value As Double)
                ' The delegated setter repeats this check. Checking here as well means a read-only
                ' table throws even for a column that would otherwise be ignored.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                ' Only A1 and A2 are written. Any other column value is dropped silently, which
                ' matches the getter returning 0 for it.
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaG1(te, TipoSLU.STR) = value
                    Case ColonnaAzione.A2
                        GammaG1(te, TipoSLU.GEO) = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Same layout and dispatch as GammaG1, but not the default property, so callers must name
        ''' it.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto, tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaG2 = m_equ_gg2f
                            Case TipoSLU.STR
                                GammaG2 = m_str_gg2f
                            Case TipoSLU.GEO
                                GammaG2 = m_geo_gg2f
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaG2 = m_equ_gg2s
                            Case TipoSLU.STR
                                GammaG2 = m_str_gg2s
                            Case TipoSLU.GEO
                                GammaG2 = m_geo_gg2s
                        End Select
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gg2f = value
                            Case TipoSLU.STR
                                m_str_gg2f = value
                            Case TipoSLU.GEO
                                m_geo_gg2f = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gg2s = value
                            Case TipoSLU.STR
                                m_str_gg2s = value
                            Case TipoSLU.GEO
                                m_geo_gg2s = value
                        End Select
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Maps A1 to STR and A2 to GEO, as in the GammaG1 overload. Unlisted columns read as 0 and
        ''' are not written.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaG2 = GammaG2(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        GammaG2 = GammaG2(te, TipoSLU.GEO)
                    Case Else
                        Return 0
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case ca
                    Case ColonnaAzione.A1
                        GammaG2(te, TipoSLU.STR) = value
                    Case ColonnaAzione.A2
                        GammaG2(te, TipoSLU.GEO) = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Variable-action factors. After Predefinita the favourable cell is 0 in all three blocks,
        ''' so a favourable variable action multiplied by it contributes nothing.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto, tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaQ = m_equ_gqif
                            Case TipoSLU.STR
                                GammaQ = m_str_gqif
                            Case TipoSLU.GEO
                                GammaQ = m_geo_gqif
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                GammaQ = m_equ_gqis
                            Case TipoSLU.STR
                                GammaQ = m_str_gqis
                            Case TipoSLU.GEO
                                GammaQ = m_geo_gqis
                        End Select
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gqif = value
                            Case TipoSLU.STR
                                m_str_gqif = value
                            Case TipoSLU.GEO
                                m_geo_gqif = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU
                                m_equ_gqis = value
                            Case TipoSLU.STR
                                m_str_gqis = value
                            Case TipoSLU.GEO
                                m_geo_gqis = value
                        End Select
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Column form of GammaQ. Example: (Sfavorevole, A2) delegates to the GEO block and returns
        ''' 1.3 by default, against 1.5 for A1.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaQ = GammaQ(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        GammaQ = GammaQ(te, TipoSLU.GEO)
                    Case Else
                        Return 0
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case ca
                    Case ColonnaAzione.A1
                        GammaQ(te, TipoSLU.STR) = value
                    Case ColonnaAzione.A2
                        GammaQ(te, TipoSLU.GEO) = value
                End Select

            End Set

        End Property

#End Region

#Region "Metodi"

        ''' <summary>
        ''' Restores the standard's factors, and throws if the table was built read-only.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Predefinita()

        End Sub

        ''' <summary>
        ''' Sets all eighteen factors to 1, subject to the same read-only check.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Unitari()

        End Sub

        ''' <summary>
        ''' Fills the three blocks in turn. Worked example for STR: unfavourable G1 1.3, G2 1.5, Q
        ''' 1.5, and favourable G1 1, G2 0.8, Q 0.
        ''' </summary>
        Private Sub Predefinita()
            'Le norme definiscono solo i gammaG1, gammaG2 e gammaQ
            m_equ_gg1f = 0.9
            ' In EQU the unfavourable G1 factor is 1.1, below the STR value of 1.3, while the
            ' favourable one drops to 0.9 instead of staying at 1.
            m_equ_gg1s = 1.1
            m_equ_gg2f = 0.8
            m_equ_gg2s = 1.5
            m_equ_gqif = 0
            m_equ_gqis = 1.5

            m_str_gg1f = 1
            m_str_gg1s = 1.3
            m_str_gg2f = 0.8
            m_str_gg2s = 1.5
            m_str_gqif = 0
            m_str_gqis = 1.5

            ' In GEO, G1 is 1 whether favourable or unfavourable, and the unfavourable G2 and Q
            ' factors are 1.3 rather than 1.5.
            m_geo_gg1f = 1
            m_geo_gg1s = 1
            m_geo_gg2f = 0.8
            m_geo_gg2s = 1.3
            m_geo_gqif = 0
            m_geo_gqis = 1.3

        End Sub

        ''' <summary>
        ''' Unit factors leave every action unscaled when multiplied, including the favourable Q
        ''' cells that Predefinita sets to 0.
        ''' </summary>
        Private Sub Unitari()
            'Le norme definiscono solo i gammaG1, gammaG2 e gammaQ
            m_equ_gg1f = 1
            m_equ_gg1s = 1
            m_equ_gg2f = 1
            m_equ_gg2s = 1
            m_equ_gqif = 1
            m_equ_gqis = 1

            m_str_gg1f = 1
            m_str_gg1s = 1
            m_str_gg2f = 1
            m_str_gg2s = 1
            m_str_gqif = 1
            m_str_gqis = 1

            m_geo_gg1f = 1
            m_geo_gg1s = 1
            m_geo_gg2f = 1
            m_geo_gg2s = 1
            m_geo_gqif = 1
            m_geo_gqis = 1

        End Sub

#End Region

    End Class

    'Tabella 6.2.II - Coefficienti parziali per i parametri geotecnici
    Public Class TabellaCap6p2pII

#Region "Variabili locali"

        ''' <summary>
        ''' Same role as in the other tables: set only by constructors, read through SolaLettura,
        ''' and checked by every setter and public reset.
        ''' </summary>
        Private m_ron As Boolean

        'M1: valori unitari
        Private m_m1_gcoe As Double
        Private m_m1_gfi As Double
        Private m_m1_gsu As Double
        Private m_m1_gqu As Double
        Private m_m1_ggt As Double

        'M2: valori più cautelativi
        Private m_m2_gcoe As Double
        Private m_m2_gfi As Double
        Private m_m2_gsu As Double
        Private m_m2_gqu As Double
        Private m_m2_ggt As Double

#End Region

#Region "Costruttori"

        ''' <summary>
        ''' Creates a writable table filled with the default M1 and M2 factors.
        ''' </summary>
        Public Sub New()

            Me.New(False)

        End Sub

        ''' <summary>
        ''' Loads the defaults through the unguarded private routine before storing the flag, so a
        ''' read-only table still starts fully populated.
        ''' </summary>
        Public Sub New(sl As Boolean)

            Predefinita()

            m_ron = sl

        End Sub

        ''' <summary>
        ''' Copy that keeps the source's read-only state. Nothing passed as tab throws when
        ''' SolaLettura is read.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pII)

            Me.New(tab, tab.SolaLettura)

        End Sub

        ''' <summary>
        ''' Copies all ten cells directly from the source's private fields. The copy is independent,
        ''' because each cell is a Double.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pII, sl As Boolean)

            m_ron = sl

            'Dati
            m_m1_gcoe = tab.m_m1_gcoe
            m_m1_gfi = tab.m_m1_gfi
            m_m1_gsu = tab.m_m1_gsu
            m_m1_gqu = tab.m_m1_gqu
            m_m1_ggt = tab.m_m1_ggt

            m_m2_gcoe = tab.m_m2_gcoe
            m_m2_gfi = tab.m_m2_gfi
            m_m2_gsu = tab.m_m2_gsu
            m_m2_gqu = tab.m_m2_gqu
            m_m2_ggt = tab.m_m2_ggt

        End Sub

#End Region

#Region "Proprieta"

        ''' <summary>
        ''' Fixed at construction. No setter exists.
        ''' </summary>
        Public ReadOnly Property SolaLettura As Boolean
            Get
                SolaLettura = m_ron
            End Get
        End Property


        ''' <summary>
        ''' Default property indexed by material column. Unlike the action tables, an unlisted
        ''' column returns 1.0, a factor that leaves a value unchanged, rather than 0.
        ''' </summary>
        Default Public Property GammaFi(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1
                        GammaFi = m_m1_gfi
                    Case ColonnaMateriale.M2
                        GammaFi = m_m2_gfi
                    Case Else
                        Return 1.0#
                End Select

            End Get
            Set(ByVal value As Double)
                ' Guard first. A write to a column other than M1 or M2 then changes nothing.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case cm
                    Case ColonnaMateriale.M1
                        m_m1_gfi = value
                    Case ColonnaMateriale.M2
                        m_m2_gfi = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Same dispatch as GammaFi over the gcoe cells, with 1.0 for any other column.
        ''' </summary>
        Public Property GammaCoe(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1
                        GammaCoe = m_m1_gcoe
                    Case ColonnaMateriale.M2
                        GammaCoe = m_m2_gcoe
                    Case Else
                        Return 1.0#
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case cm
                    Case ColonnaMateriale.M1
                        m_m1_gcoe = value
                    Case ColonnaMateriale.M2
                        m_m2_gcoe = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Same dispatch over the gsu cells. M2 holds the largest default in this table, 1.4.
        ''' </summary>
        Public Property GammaSu(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1
                        GammaSu = m_m1_gsu
                    Case ColonnaMateriale.M2
                        GammaSu = m_m2_gsu
                    Case Else
                        Return 1.0#
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case cm
                    Case ColonnaMateriale.M1
                        m_m1_gsu = value
                    Case ColonnaMateriale.M2
                        m_m2_gsu = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Same dispatch over the gqu cells, with defaults of 1.0 for M1 and 1.25 for M2.
        ''' </summary>
        Public Property GammaQu(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1
                        GammaQu = m_m1_gqu
                    Case ColonnaMateriale.M2
                        GammaQu = m_m2_gqu
                    Case Else
                        Return 1.0#
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case cm
                    Case ColonnaMateriale.M1
                        m_m1_gqu = value
                    Case ColonnaMateriale.M2
                        m_m2_gqu = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' Same dispatch over the ggt cells. Both columns default to 1.0, so after Predefinita M1
        ''' and M2 give the same result here.
        ''' </summary>
        Public Property GammaGt(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1
                        GammaGt = m_m1_ggt
                    Case ColonnaMateriale.M2
                        GammaGt = m_m2_ggt
                    Case Else
                        Return 1.0#
                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case cm
                    Case ColonnaMateriale.M1
                        m_m1_ggt = value
                    Case ColonnaMateriale.M2
                        m_m2_ggt = value
                End Select

            End Set

        End Property

#End Region

#Region "Metodi"

        ''' <summary>
        ''' Restores the default factors. Refused on a read-only table.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Predefinita()

        End Sub

        ''' <summary>
        ''' Sets both columns to 1, which makes M2 behave like M1. Refused on a read-only table.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

            Unitari()

        End Sub

        ''' <summary>
        ''' M1 is 1.0 throughout. M2 raises gcoe, gfi and gqu to 1.25 and gsu to 1.4, and leaves ggt
        ''' at 1.0, so Unitari changes only those four M2 cells.
        ''' </summary>
        Private Sub Predefinita()

            m_m1_gcoe = 1.0#
            m_m1_gfi = 1.0#
            m_m1_gsu = 1.0#
            m_m1_gqu = 1.0#
            m_m1_ggt = 1.0#

            m_m2_gcoe = 1.25
            m_m2_gfi = 1.25
            m_m2_gsu = 1.4
            m_m2_gqu = 1.25
            m_m2_ggt = 1.0#

        End Sub

        ''' <summary>
        ''' Every cell becomes 1.0, the same value the getters return for an unlisted column.
        ''' </summary>
        Private Sub Unitari()

            m_m1_gcoe = 1.0#
            m_m1_gfi = 1.0#
            m_m1_gsu = 1.0#
            m_m1_gqu = 1.0#
            m_m1_ggt = 1.0#

            m_m2_gcoe = 1.0#
            m_m2_gfi = 1.0#
            m_m2_gsu = 1.0#
            m_m2_gqu = 1.0#
            m_m2_ggt = 1.0#

        End Sub

#End Region

    End Class

    'Tabella 6.2.III - Coefficienti parziali gcr per le verifiche nei confronti delle azioni di galleggiamento (UPL)
    Partial Public Class TabellaCap6p2pIII

#Region "Variabili locali"

        ''' <summary>
        ''' Set only in the constructors and checked by all three setters.
        ''' </summary>
        Private m_ron As Boolean

        ''' <summary>
        ''' Six cells: favourable and unfavourable factors for GammaG1, GammaG2 and GammaQ, with the
        ''' suffix f read for Favorevole and s for Sfavorevole.
        ''' </summary>
        Private m_upl_gg1f As Double
        Private m_upl_gg1s As Double
        Private m_upl_gg2f As Double
        Private m_upl_gg2s As Double
        Private m_upl_gqif As Double
        Private m_upl_gqis As Double


#End Region

#Region "Costruttori"

        ''' <summary>
        ''' Writable table holding the default factors.
        ''' </summary>
        Public Sub New()

            Me.New(False)

        End Sub

        ''' <summary>
        ''' Predefinita does not check the flag, so defaults are loaded even when sl is True.
        ''' </summary>
        Public Sub New(sl As Boolean)

            Predefinita()

            m_ron = sl

        End Sub

        ''' <summary>
        ''' Copy that keeps the source's read-only state. Nothing as tab throws on tab.SolaLettura.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pIII)

            Me.New(tab, tab.SolaLettura)

        End Sub

        ''' <summary>
        ''' Copies the six Double cells directly, so the two tables can then change independently.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pIII, sl As Boolean)

            m_ron = sl

            'Dati
            m_upl_gg1f = tab.m_upl_gg1f
            m_upl_gg1s = tab.m_upl_gg1s
            m_upl_gg2f = tab.m_upl_gg2f
            m_upl_gg2s = tab.m_upl_gg2s
            m_upl_gqif = tab.m_upl_gqif
            m_upl_gqis = tab.m_upl_gqis

        End Sub

#End Region

#Region "Proprieta"

        ''' <summary>
        ''' Fixed when the instance is built.
        ''' </summary>
        Public ReadOnly Property SolaLettura As Boolean
            Get
                SolaLettura = m_ron
            End Get
        End Property

        ''' <summary>
        ''' Default property with a single effect index. Any effect other than the two listed
        ''' returns 0. Example: Sfavorevole returns m_upl_gg1s = 1.1 by default.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        GammaG1 = m_upl_gg1f
                    Case TipoEffetto.Sfavorevole
                        GammaG1 = m_upl_gg1s
                    Case Else
                        Return 0

                End Select

            End Get
            Set(ByVal value As Double)
                ' Writes are refused on a read-only table. An unlisted effect value changes
                ' nothing.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        m_upl_gg1f = value
                    Case TipoEffetto.Sfavorevole
                        m_upl_gg1s = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' GammaG2 cells for this table. After Predefinita the favourable value is 0.0, so a
        ''' favourable G2 action adds nothing.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        GammaG2 = m_upl_gg2f
                    Case TipoEffetto.Sfavorevole
                        GammaG2 = m_upl_gg2s
                    Case Else
                        Return 0

                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        m_upl_gg2f = value
                    Case TipoEffetto.Sfavorevole
                        m_upl_gg2s = value
                End Select

            End Set

        End Property

        ''' <summary>
        ''' GammaQ cells. The defaults are 0.0 favourable and 1.5 unfavourable, the same as the EQU
        ''' and STR blocks of Table 6.2.I.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        GammaQ = m_upl_gqif
                    Case TipoEffetto.Sfavorevole
                        GammaQ = m_upl_gqis
                    Case Else
                        Return 0

                End Select

            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")

                Select Case te
                    Case TipoEffetto.Favorevole
                        m_upl_gqif = value
                    Case TipoEffetto.Sfavorevole
                        m_upl_gqis = value
                End Select

            End Set

        End Property


#End Region

        ''' <summary>
        ''' Valori della tabella 6.2.III (UPL), gli stessi di NorNTC14gen08.TabellaCap6p2pIII.
        ''' </summary>
        Private Sub Predefinita()
            ' G1 uses the same pair as the EQU block of Table 6.2.I, 0.9 and 1.1.
            m_upl_gg1f = 0.9 : m_upl_gg1s = 1.1
            ' Favourable G2 is 0.0 here, whereas every block of Table 6.2.I uses 0.8 for it.
            m_upl_gg2f = 0.0 : m_upl_gg2s = 1.5
            m_upl_gqif = 0.0 : m_upl_gqis = 1.5
        End Sub

    End Class

End Module
