' Stores the coefficient tables used to combine actions and check limit states, each as a set of
' private Double fields reached through indexed properties keyed by enumerations. Each class is
' built the same way: a constructor fills the fields, either from a private defaults routine or by
' copying another instance field by field, and then sets a read-only flag. Every setter checks
' that flag first and throws NotSupportedException when it is on, and so does every public reset.
' Getters map each enumeration combination to one field with Select Case and return 0 for any
' combination they do not list. The first two classes also offer public resets to either the
' defaults or an all-ones table.
Partial Public Module NorNTC14gen08

    ''' <summary>TabellaCap2p5pI: Valori dei Coefficienti di Combinazione Ψ0, Ψ1 e Ψ2 delle Azioni Accidentali §2.5.3 NTC2014</summary>
    Public Class TabellaCap2p5pI

        ''' <summary>
        ''' Delegates to New(False), so a table built with no arguments holds the default
        ''' coefficients and stays writable.
        ''' </summary>
        Public Sub New()
            Me.New(False)
        End Sub
        Public Sub New(ByVal sl As Boolean)
            ' Predefinita is private and never checks the flag, so it fills the fields even when
            ' sl is True. The flag is assigned only afterwards. From then on, the setters and
            ' ImpostaValoriPredefiniti refuse changes on a read-only table.
            Predefinita()
            m_ron = sl
        End Sub
        ''' <summary>
        ''' Keeps the source's read-only state, so copying a read-only table gives a read-only
        ''' table. Passing Nothing throws a NullReferenceException as soon as tab.SolaLettura is
        ''' read.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap2p5pI)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Copies all 36 coefficients straight from the source's private fields, which is allowed
        ''' within the same class. It does not run the defaults, and it takes the read-only flag
        ''' from sl rather than from the source. Example: New(readOnlyTab, False) gives an editable
        ''' copy with the same Psi0(Vento). Editing the copy leaves the source unchanged, because
        ''' each Double field is copied by value.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap2p5pI, ByVal sl As Boolean)

            ' Setting the flag first is harmless here, because the assignments below write the
            ' fields directly and never consult it.
            m_ron = sl

            m_psi0_cata = tab.m_psi0_cata
            m_psi0_catb = tab.m_psi0_catb
            m_psi0_catc = tab.m_psi0_catc
            m_psi0_catd = tab.m_psi0_catd
            m_psi0_cate = tab.m_psi0_cate
            m_psi0_catf0 = tab.m_psi0_catf0
            m_psi0_catf1 = tab.m_psi0_catf1
            m_psi0_cath = tab.m_psi0_cath
            m_psi0_ven = tab.m_psi0_ven
            m_psi0_nev0 = tab.m_psi0_nev0
            m_psi0_nev1 = tab.m_psi0_nev1
            m_psi0_vter = tab.m_psi0_vter

            m_psi1_cata = tab.m_psi1_cata
            m_psi1_catb = tab.m_psi1_catb
            m_psi1_catc = tab.m_psi1_catc
            m_psi1_catd = tab.m_psi1_catd
            m_psi1_cate = tab.m_psi1_cate
            m_psi1_catf0 = tab.m_psi1_catf0
            m_psi1_catf1 = tab.m_psi1_catf1
            m_psi1_cath = tab.m_psi1_cath
            m_psi1_ven = tab.m_psi1_ven
            m_psi1_nev0 = tab.m_psi1_nev0
            m_psi1_nev1 = tab.m_psi1_nev1
            m_psi1_vter = tab.m_psi1_vter

            m_psi2_cata = tab.m_psi2_cata
            m_psi2_catb = tab.m_psi2_catb
            m_psi2_catc = tab.m_psi2_catc
            m_psi2_catd = tab.m_psi2_catd
            m_psi2_cate = tab.m_psi2_cate
            m_psi2_catf0 = tab.m_psi2_catf0
            m_psi2_catf1 = tab.m_psi2_catf1
            m_psi2_cath = tab.m_psi2_cath
            m_psi2_ven = tab.m_psi2_ven
            m_psi2_nev0 = tab.m_psi2_nev0
            m_psi2_nev1 = tab.m_psi2_nev1
            m_psi2_vter = tab.m_psi2_vter

        End Sub
        ''' <summary>
        ''' Assigned only in the constructors, so an instance's read-only state is fixed for its
        ''' whole life. When the flag is True, the three setters and both ImpostaValori methods
        ''' throw NotSupportedException.
        ''' </summary>
        Private m_ron As Boolean
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' One Psi0 field for each CategoriaCombinazione member that the properties handle. The
        ''' Psi1 and Psi2 groups below follow the same names and order. Adding a category means
        ''' touching all three groups in the copy constructor, the getters, the setters, Predefinita
        ''' and Unitari.
        ''' </summary>
        Private m_psi0_cata As Double
        Private m_psi0_catb As Double
        Private m_psi0_catc As Double
        Private m_psi0_catd As Double
        Private m_psi0_cate As Double
        Private m_psi0_catf0 As Double
        Private m_psi0_catf1 As Double
        Private m_psi0_cath As Double
        Private m_psi0_ven As Double
        Private m_psi0_nev0 As Double
        Private m_psi0_nev1 As Double
        Private m_psi0_vter As Double

        ''' <summary>
        ''' Declared Default, so tab(c) is shorthand for tab.Psi0(c). Example: after the defaults,
        ''' tab(CategoriaCombinazione.Vento) returns 0.6.
        ''' </summary>
        Default Public Property Psi0(ByVal c As CategoriaCombinazione) As Double
            Get
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : Return m_psi0_cata
                    Case CategoriaCombinazione.CatBUffici : Return m_psi0_catb
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : Return m_psi0_catc
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : Return m_psi0_catd
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : Return m_psi0_cate
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : Return m_psi0_catf0
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : Return m_psi0_catf1
                    Case CategoriaCombinazione.CatHCoperture : Return m_psi0_cath
                    Case CategoriaCombinazione.Vento : Return m_psi0_ven
                    Case CategoriaCombinazione.NeveFinoA1000m : Return m_psi0_nev0
                    Case CategoriaCombinazione.NevePiuDi1000m : Return m_psi0_nev1
                    Case CategoriaCombinazione.VariazioniTermiche : Return m_psi0_vter
                    ' An enum value not listed here, including an undefined integer cast to the
                    ' enum, reads as 0. CatHCoperture also holds 0 by default, so a zero result
                    ' does not by itself tell the two cases apart.
                    Case Else : Return 0
                End Select
            End Get
            Set(ByVal value As Double)
                ' The flag is checked before the Select, so nothing changes on a read-only table.
                ' On a writable table, a value for an unlisted category passes the check and is
                ' dropped without error, because the Select has no Case Else.
                If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : m_psi0_cata = value
                    Case CategoriaCombinazione.CatBUffici : m_psi0_catb = value
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : m_psi0_catc = value
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : m_psi0_catd = value
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : m_psi0_cate = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : m_psi0_catf0 = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : m_psi0_catf1 = value
                    Case CategoriaCombinazione.CatHCoperture : m_psi0_cath = value
                    Case CategoriaCombinazione.Vento : m_psi0_ven = value
                    Case CategoriaCombinazione.NeveFinoA1000m : m_psi0_nev0 = value
                    Case CategoriaCombinazione.NevePiuDi1000m : m_psi0_nev1 = value
                    Case CategoriaCombinazione.VariazioniTermiche : m_psi0_vter = value
                End Select
            End Set
        End Property

        Private m_psi1_cata As Double
        Private m_psi1_catb As Double
        Private m_psi1_catc As Double
        Private m_psi1_catd As Double
        Private m_psi1_cate As Double
        Private m_psi1_catf0 As Double
        Private m_psi1_catf1 As Double
        Private m_psi1_cath As Double
        Private m_psi1_ven As Double
        Private m_psi1_nev0 As Double
        Private m_psi1_nev1 As Double
        Private m_psi1_vter As Double

        ''' <summary>
        ''' Same mapping, read-only rule and zero fallback as Psi0. It is not the default property,
        ''' so it must be named: tab.Psi1(CategoriaCombinazione.CatCAmbientiConAffollamento) returns
        ''' 0.7 after the defaults.
        ''' </summary>
        Public Property Psi1(ByVal c As CategoriaCombinazione) As Double
            Get
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : Return m_psi1_cata
                    Case CategoriaCombinazione.CatBUffici : Return m_psi1_catb
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : Return m_psi1_catc
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : Return m_psi1_catd
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : Return m_psi1_cate
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : Return m_psi1_catf0
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : Return m_psi1_catf1
                    Case CategoriaCombinazione.CatHCoperture : Return m_psi1_cath
                    Case CategoriaCombinazione.Vento : Return m_psi1_ven
                    Case CategoriaCombinazione.NeveFinoA1000m : Return m_psi1_nev0
                    Case CategoriaCombinazione.NevePiuDi1000m : Return m_psi1_nev1
                    Case CategoriaCombinazione.VariazioniTermiche : Return m_psi1_vter
                    Case Else : Return 0
                End Select
            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : m_psi1_cata = value
                    Case CategoriaCombinazione.CatBUffici : m_psi1_catb = value
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : m_psi1_catc = value
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : m_psi1_catd = value
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : m_psi1_cate = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : m_psi1_catf0 = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : m_psi1_catf1 = value
                    Case CategoriaCombinazione.CatHCoperture : m_psi1_cath = value
                    Case CategoriaCombinazione.Vento : m_psi1_ven = value
                    Case CategoriaCombinazione.NeveFinoA1000m : m_psi1_nev0 = value
                    Case CategoriaCombinazione.NevePiuDi1000m : m_psi1_nev1 = value
                    Case CategoriaCombinazione.VariazioniTermiche : m_psi1_vter = value
                End Select
            End Set
        End Property

        Private m_psi2_cata As Double
        Private m_psi2_catb As Double
        Private m_psi2_catc As Double
        Private m_psi2_catd As Double
        Private m_psi2_cate As Double
        Private m_psi2_catf0 As Double
        Private m_psi2_catf1 As Double
        Private m_psi2_cath As Double
        Private m_psi2_ven As Double
        Private m_psi2_nev0 As Double
        Private m_psi2_nev1 As Double
        Private m_psi2_vter As Double

        ''' <summary>
        ''' Same mapping as Psi0 and Psi1. The defaults give 0 here for Vento, NeveFinoA1000m,
        ''' VariazioniTermiche and CatHCoperture, so any product of these categories with Psi2 comes
        ''' out 0.
        ''' </summary>
        Public Property Psi2(ByVal c As CategoriaCombinazione) As Double
            Get
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : Return m_psi2_cata
                    Case CategoriaCombinazione.CatBUffici : Return m_psi2_catb
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : Return m_psi2_catc
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : Return m_psi2_catd
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : Return m_psi2_cate
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : Return m_psi2_catf0
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : Return m_psi2_catf1
                    Case CategoriaCombinazione.CatHCoperture : Return m_psi2_cath
                    Case CategoriaCombinazione.Vento : Return m_psi2_ven
                    Case CategoriaCombinazione.NeveFinoA1000m : Return m_psi2_nev0
                    Case CategoriaCombinazione.NevePiuDi1000m : Return m_psi2_nev1
                    Case CategoriaCombinazione.VariazioniTermiche : Return m_psi2_vter
                    Case Else : Return 0
                End Select
            End Get
            Set(ByVal value As Double)
                If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
                Select Case c
                    Case CategoriaCombinazione.CatAAmbientiResidenziali : m_psi2_cata = value
                    Case CategoriaCombinazione.CatBUffici : m_psi2_catb = value
                    Case CategoriaCombinazione.CatCAmbientiConAffollamento : m_psi2_catc = value
                    Case CategoriaCombinazione.CatDAmbientiCommerciali : m_psi2_catd = value
                    Case CategoriaCombinazione.CatEBibliotecheArchiviMagazziniAmbientiIndustriali : m_psi2_cate = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN : m_psi2_catf0 = value
                    Case CategoriaCombinazione.CatFRimesseParcheggiPesoPiuDi30kN : m_psi2_catf1 = value
                    Case CategoriaCombinazione.CatHCoperture : m_psi2_cath = value
                    Case CategoriaCombinazione.Vento : m_psi2_ven = value
                    Case CategoriaCombinazione.NeveFinoA1000m : m_psi2_nev0 = value
                    Case CategoriaCombinazione.NevePiuDi1000m : m_psi2_nev1 = value
                    Case CategoriaCombinazione.VariazioniTermiche : m_psi2_vter = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Unlike the constructor path, this public reset refuses to run on a read-only table and
        ''' throws before touching any field.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        ''' <summary>
        ''' Also guarded by the flag. Afterwards every Psi0, Psi1 and Psi2 lookup returns 1, so a
        ''' product with any coefficient leaves the other factor unchanged. For example,
        ''' Psi0(CatHCoperture) goes from 0 to 1.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub

        ''' <summary>
        ''' For every one of the twelve categories, the values set here keep psi0 &gt;= psi1 &gt;=
        ''' psi2. Examples: CatA gives 0.7, 0.5, 0.3 and Vento gives 0.6, 0.2, 0.0. CatHCoperture is
        ''' 0 in all three groups.
        ''' </summary>
        Private Sub Predefinita()
            ' *** Coeff.Comb. Az.Accidentali ***
            m_psi0_cata = 0.7
            m_psi0_catb = 0.7
            m_psi0_catc = 0.7
            m_psi0_catd = 0.7
            ' CatE is the only category whose default psi0 reaches 1.0. Its psi1 and psi2 (0.9 and
            ' 0.8) are also the highest in their groups.
            m_psi0_cate = 1.0
            m_psi0_catf0 = 0.7
            m_psi0_catf1 = 0.7
            m_psi0_cath = 0.0
            m_psi0_ven = 0.6
            m_psi0_nev0 = 0.5
            m_psi0_nev1 = 0.7
            m_psi0_vter = 0.6
            ' *** Coeff.Comb. Az.Accidentali ***
            m_psi1_cata = 0.5
            m_psi1_catb = 0.5
            m_psi1_catc = 0.7
            m_psi1_catd = 0.7
            m_psi1_cate = 0.9
            m_psi1_catf0 = 0.7
            m_psi1_catf1 = 0.5
            m_psi1_cath = 0.0
            m_psi1_ven = 0.2
            m_psi1_nev0 = 0.2
            m_psi1_nev1 = 0.5
            m_psi1_vter = 0.5
            ' *** Coeff.Comb. Az.Accidentali ***
            m_psi2_cata = 0.3
            m_psi2_catb = 0.3
            m_psi2_catc = 0.6
            m_psi2_catd = 0.6
            m_psi2_cate = 0.8
            m_psi2_catf0 = 0.6
            m_psi2_catf1 = 0.3
            m_psi2_cath = 0.0
            m_psi2_ven = 0.0
            m_psi2_nev0 = 0.0
            m_psi2_nev1 = 0.2
            m_psi2_vter = 0.0
        End Sub
        ''' <summary>
        ''' Sets all 36 fields to 1 with no flag check. It is reachable only through
        ''' ImpostaValoriUnitari, which performs that check.
        ''' </summary>
        Private Sub Unitari()
            ' Coeff.Comb.psi0
            m_psi0_cata = 1
            m_psi0_catb = 1
            m_psi0_catc = 1
            m_psi0_catd = 1
            m_psi0_cate = 1
            m_psi0_catf0 = 1
            m_psi0_catf1 = 1
            m_psi0_cath = 1
            m_psi0_ven = 1
            m_psi0_nev0 = 1
            m_psi0_nev1 = 1
            m_psi0_vter = 1
            ' Coeff.Comb.psi1
            m_psi1_cata = 1
            m_psi1_catb = 1
            m_psi1_catc = 1
            m_psi1_catd = 1
            m_psi1_cate = 1
            m_psi1_catf0 = 1
            m_psi1_catf1 = 1
            m_psi1_cath = 1
            m_psi1_ven = 1
            m_psi1_nev0 = 1
            m_psi1_nev1 = 1
            m_psi1_vter = 1
            ' Coeff.Comb.psi2
            m_psi2_cata = 1
            m_psi2_catb = 1
            m_psi2_catc = 1
            m_psi2_catd = 1
            m_psi2_cate = 1
            m_psi2_catf0 = 1
            m_psi2_catf1 = 1
            m_psi2_cath = 1
            m_psi2_ven = 1
            m_psi2_nev0 = 1
            m_psi2_nev1 = 1
            m_psi2_vter = 1
        End Sub

    End Class

    ''' <summary>TabellaCap4p1pIV: Combinazioni delle azioni | Tabella 4.1.IV</summary>
    Public Class TabellaCap4p1pIV

        ''' <summary>
        ''' These three constants are the only nonzero values Predefinita assigns. Each default cell
        ''' takes one of them or 0, so changing a constant moves every cell that uses it.
        ''' </summary>
        Private Const c_w1 As Double = 0.02
        Private Const c_w2 As Double = 0.03
        Private Const c_w3 As Double = 0.04

        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Same order as the other table: fill the defaults through the private routine, which
        ''' ignores the flag, then store the flag.
        ''' </summary>
        Public Sub New(ByVal sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        ''' <summary>
        ''' Inherits the source's read-only state. A Nothing argument throws when its SolaLettura is
        ''' read.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap4p1pIV)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Copies the twelve limit values directly and takes the read-only state from sl, so an
        ''' editable copy of a read-only table can be made.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap4p1pIV, ByVal sl As Boolean)

            m_ron = sl

            m_ordi_freq_sens = tab.m_ordi_freq_sens
            m_ordi_freq_pose = tab.m_ordi_freq_pose
            m_ordi_qper_sens = tab.m_ordi_qper_sens
            m_ordi_qper_pose = tab.m_ordi_qper_pose

            m_aggr_freq_sens = tab.m_aggr_freq_sens
            m_aggr_freq_pose = tab.m_aggr_freq_pose
            m_aggr_qper_sens = tab.m_aggr_qper_sens
            m_aggr_qper_pose = tab.m_aggr_qper_pose

            m_moag_freq_sens = tab.m_moag_freq_sens
            m_moag_freq_pose = tab.m_moag_freq_pose
            m_moag_qper_sens = tab.m_moag_qper_sens
            m_moag_qper_pose = tab.m_moag_qper_pose
        End Sub

        Private m_ron As Boolean
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Twelve cells named by environment (ordi, aggr, moag), then combination (freq, qper),
        ''' then sensitivity (sens, pose). Getter, setter, Predefinita and Unitari all follow this
        ''' nesting.
        ''' </summary>
        Private m_ordi_freq_sens As Double
        Private m_ordi_freq_pose As Double
        Private m_ordi_qper_sens As Double
        Private m_ordi_qper_pose As Double

        Private m_aggr_freq_sens As Double
        Private m_aggr_freq_pose As Double
        Private m_aggr_qper_sens As Double
        Private m_aggr_qper_pose As Double

        Private m_moag_freq_sens As Double
        Private m_moag_freq_pose As Double
        Private m_moag_qper_sens As Double
        Private m_moag_qper_pose As Double

        ''' <summary>
        ''' Declared Default with three indices, so tab(ca, co, sa) reads it. Example after the
        ''' defaults: tab(Ordinarie, Frequente, PocoSensibile) goes through Case Ordinarie, then
        ''' Case Frequente, then Case PocoSensibile, and returns c_w3, which is 0.04.
        ''' </summary>
        Default Public Property WdLim(ByVal ca As CondizioniAmbientali, ByVal co As CombinazioneAzioni, ByVal sa As SensibilitaArmature) As Double
            Get
                Select Case ca
                    Case CondizioniAmbientali.Ordinarie
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_ordi_freq_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_ordi_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_ordi_qper_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_ordi_qper_pose
                                End Select
                        End Select
                    Case CondizioniAmbientali.Aggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_aggr_freq_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_aggr_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_aggr_qper_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_aggr_qper_pose
                                End Select
                        End Select
                    Case CondizioniAmbientali.MoltoAggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_moag_freq_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_moag_freq_pose
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : Return m_moag_qper_sens
                                    Case SensibilitaArmature.PocoSensibile : Return m_moag_qper_pose
                                End Select
                        End Select
                End Select
                ' Reached when any of the three selectors matches no Case, because VB leaves
                ' nested Select blocks without error. Three default cells also hold 0, so a zero
                ' result does not show whether the combination was recognised.
                Return 0
            End Get
            Set(ByVal value As Double)
                ' Checked before any Select. When no Case matches, nothing is written and no error
                ' is raised.
                If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
                Select Case ca
                    Case CondizioniAmbientali.Ordinarie
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_ordi_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_ordi_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_ordi_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_ordi_qper_pose = value
                                End Select
                        End Select
                    Case CondizioniAmbientali.Aggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_aggr_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_aggr_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_aggr_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_aggr_qper_pose = value
                                End Select
                        End Select
                    Case CondizioniAmbientali.MoltoAggressive
                        Select Case co
                            Case CombinazioneAzioni.Frequente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_moag_freq_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_moag_freq_pose = value
                                End Select
                            Case CombinazioneAzioni.QuasiPermanente
                                Select Case sa
                                    Case SensibilitaArmature.Sensibile : m_moag_qper_sens = value
                                    Case SensibilitaArmature.PocoSensibile : m_moag_qper_pose = value
                                End Select
                        End Select
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Public entry to the defaults. It throws on a read-only table before Predefinita runs.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub

        ''' <summary>
        ''' In these defaults, each value stays the same or drops when going from Ordinarie to
        ''' Aggressive to MoltoAggressive, or from Frequente to QuasiPermanente, or from
        ''' PocoSensibile to Sensibile. Examples: ordi_freq_pose 0.04, aggr_freq_pose 0.03,
        ''' moag_freq_pose 0.02.
        ''' </summary>
        Private Sub Predefinita()
            m_ordi_freq_sens = c_w2
            m_ordi_freq_pose = c_w3
            m_ordi_qper_sens = c_w1
            m_ordi_qper_pose = c_w2

            m_aggr_freq_sens = c_w1
            m_aggr_freq_pose = c_w2
            m_aggr_qper_sens = 0      ' "Decompr."
            m_aggr_qper_pose = c_w1

            m_moag_freq_sens = 0      ' "Decompr."
            m_moag_freq_pose = c_w1
            m_moag_qper_sens = 0      ' "Decompr."
            m_moag_qper_pose = c_w1
        End Sub
        ''' <summary>
        ''' Sets all twelve cells to 1, which also removes the three zero cells. It is reachable
        ''' only through ImpostaValoriUnitari, which checks the flag.
        ''' </summary>
        Private Sub Unitari()
            m_ordi_freq_sens = 1
            m_ordi_freq_pose = 1
            m_ordi_qper_sens = 1
            m_ordi_qper_pose = 1

            m_aggr_freq_sens = 1
            m_aggr_freq_pose = 1
            m_aggr_qper_sens = 1
            m_aggr_qper_pose = 1

            m_moag_freq_sens = 1
            m_moag_freq_pose = 1
            m_moag_qper_sens = 1
            m_moag_qper_pose = 1
        End Sub

    End Class

    'Valori dei Coefficienti Parziali per le Verifiche agli Stati Limite Ultimi 
    ''' <summary>TabellaCap6p2pI: Valori dei Coefficienti Parziali per le Verifiche agli Stati Limite Ultimi | Tabella 6.2.I</summary>
    Partial Public Class TabellaCap6p2pI

        ''' <summary>
        ''' Delegates to New(False), giving a writable table filled with the defaults.
        ''' </summary>
        Public Sub New()
            Me.New(False)
        End Sub

        ''' <summary>
        ''' Fills the defaults before storing the flag, so a read-only table still starts fully
        ''' populated.
        ''' </summary>
        Public Sub New(ByVal sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub

        ''' <summary>
        ''' Keeps the source's read-only state. A Nothing argument throws when its SolaLettura is
        ''' read.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p2pI)
            Me.New(tab, tab.SolaLettura)
        End Sub

        ''' <summary>
        ''' Copies 18 fields: for each of EQU, STR and GEO, a favourable (f) and an unfavourable (s)
        ''' value of the groups gg1, gg2 and gqi. The read-only flag comes from sl, not from the
        ''' source.
        ''' </summary>
        Public Sub New(ByVal tab As TabellaCap6p2pI, ByVal sl As Boolean)

            m_ron = sl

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

        ''' <summary>
        ''' Set only by the constructors. The GammaG1 setter reads it to refuse changes.
        ''' </summary>
        Private m_ron As Boolean
        Public ReadOnly Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
        End Property

        ''' <summary>
        ''' Declared Default with two indices, so tab(te, tslu) reads it. It reaches only the gg1
        ''' fields. Example: tab(TipoEffetto.Sfavorevole, TipoSLU.STR) returns m_str_gg1s.
        ''' </summary>
        Default Public Property GammaG1(ByVal te As TipoEffetto, ByVal tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gg1f
                            Case TipoSLU.STR : Return m_str_gg1f
                            Case TipoSLU.GEO : Return m_geo_gg1f
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gg1s
                            Case TipoSLU.STR : Return m_str_gg1s
                            Case TipoSLU.GEO : Return m_geo_gg1s
                        End Select
                End Select
                ' Reached when te or tslu matches no Case, since the nested Select blocks simply
                ' end. Zero is therefore the fallback for any unlisted pair.
                Return 0
            End Get
            Set(ByVal value As Double)
                ' The flag is checked first. An unlisted te or tslu value then writes nothing and
                ' raises no error.
                If m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gg1f = value
                            Case TipoSLU.STR : m_str_gg1f = value
                            Case TipoSLU.GEO : m_geo_gg1f = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gg1s = value
                            Case TipoSLU.STR : m_str_gg1s = value
                            Case TipoSLU.GEO : m_geo_gg1s = value
                        End Select
                End Select
            End Set
        End Property

    End Class

End Module
