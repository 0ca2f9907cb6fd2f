' Holds editable tables of numeric coefficients inside one module. TabellaCap2p5pI stores three
' coefficient sets, Psi0, Psi1 and Psi2, with one Double per group of CategoriaCombinazione
' values. TabellaCap4p1pIV stores twelve Doubles arranged by group, combination kind and
' sensitivity. Both classes follow the same lifecycle: a new table is filled by Predefinita and
' then optionally marked read-only, and a copy constructor duplicates every stored value while
' either inheriting or overriding the source's read-only flag. In TabellaCap2p5pI every public way
' of changing a value checks that flag first and throws NotSupportedException when it is set,
' while the private fill routines skip the check so construction also works for read-only tables.
Partial Public Module NorNTC17gen18
  Public Class TabellaCap2p5pI

#Region "Variabili membro"

    ''' <summary>
    ''' Read-only flag, assigned only in the constructors. When True, the Psi0, Psi1 and Psi2
    ''' setters and both Imposta methods throw NotSupportedException before any field is touched.
    ''' </summary>
    Private m_ron As Boolean = False
    'Categoria A
    Private m_psi0_cata As Double
    'Categoria B
    Private m_psi0_catb As Double
    'Categoria C
    Private m_psi0_catc As Double
    'Categoria D
    Private m_psi0_catd As Double
    'Categoria E
    Private m_psi0_cate As Double
    'Categoria F
    Private m_psi0_catf As Double
    'Categoria G
    Private m_psi0_catg As Double
    'Categoria H
    Private m_psi0_cath As Double
    'Categoria I
    Private m_psi0_cati As Double
    'Categoria K
    Private m_psi0_catk As Double
    'Vento
    Private m_psi0_ven As Double
    'Neve(H<1000 m)
    Private m_psi0_nev0 As Double
    'Neve(H>1000 m)
    Private m_psi0_nev1 As Double
    'Variazioni termiche
    Private m_psi0_vter As Double
    'Categoria A
    Private m_psi1_cata As Double
    'Categoria B
    Private m_psi1_catb As Double
    'Categoria C
    Private m_psi1_catc As Double
    'Categoria D
    Private m_psi1_catd As Double
    'Categoria E
    Private m_psi1_cate As Double
    'Categoria F
    Private m_psi1_catf As Double
    'Categoria G
    Private m_psi1_catg As Double
    'Categoria H
    Private m_psi1_cath As Double
    'Categoria I
    Private m_psi1_cati As Double
    'Categoria K
    Private m_psi1_catk As Double
    'Vento
    Private m_psi1_ven As Double
    'Neve(H<1000 m)
    Private m_psi1_nev0 As Double
    'Neve(H>1000 m)
    Private m_psi1_nev1 As Double
    'Variazioni termiche
    Private m_psi1_vter As Double
    'Categoria A
    Private m_psi2_cata As Double
    'Categoria B
    Private m_psi2_catb As Double
    'Categoria C
    Private m_psi2_catc As Double
    'Categoria D
    Private m_psi2_catd As Double
    'Categoria E
    Private m_psi2_cate As Double
    'Categoria F
    Private m_psi2_catf As Double
    'Categoria G
    Private m_psi2_catg As Double
    'Categoria H
    Private m_psi2_cath As Double
    'Categoria I
    Private m_psi2_cati As Double
    'Categoria K
    Private m_psi2_catk As Double
    'Vento
    Private m_psi2_ven As Double
    'Neve(H<1000 m)
    Private m_psi2_nev0 As Double
    'Neve(H>1000 m)
    Private m_psi2_nev1 As Double
    'Variazioni termiche
    Private m_psi2_vter As Double

#End Region

    ''' <summary>
    ''' The parameterless form builds an editable table holding the default values by delegating to
    ''' the Boolean overload with False.
    ''' </summary>
    Public Sub New()
      Me.New(False)
    End Sub

    ''' <summary>
    ''' Fills the defaults first and records the flag afterwards. Because Predefinita never consults
    ''' m_ron, passing True still yields fully initialised defaults, which can then be read but not
    ''' changed through this class's setters or reset methods.
    ''' </summary>
    Public Sub New(ByVal sl As Boolean)
      Me.Predefinita()
      Me.m_ron = sl
    End Sub

    ''' <summary>
    ''' Copy that keeps the source's read-only state. Passing Nothing raises NullReferenceException
    ''' as soon as tab.SolaLettura is read.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap2p5pI)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Copies all 42 coefficients field by field and takes the read-only state from sl rather than
    ''' from the source. Because the fields are Doubles, the copy does not share storage with the
    ''' source. An editable copy can therefore be made from a read-only table, e.g. New
    ''' TabellaCap2p5pI(roTab, False), and later edits to it never reach roTab.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap2p5pI, ByVal sl As Boolean)
      Me.m_ron = sl
      ' First block: the fourteen Psi0 values, from cata through vter.
      Me.m_psi0_cata = tab.m_psi0_cata
      Me.m_psi0_catb = tab.m_psi0_catb
      Me.m_psi0_catc = tab.m_psi0_catc
      Me.m_psi0_catd = tab.m_psi0_catd
      Me.m_psi0_cate = tab.m_psi0_cate
      Me.m_psi0_catf = tab.m_psi0_catf
      Me.m_psi0_catg = tab.m_psi0_catg
      Me.m_psi0_cath = tab.m_psi0_cath
      Me.m_psi0_cati = tab.m_psi0_cati
      Me.m_psi0_catk = tab.m_psi0_catk
      Me.m_psi0_ven = tab.m_psi0_ven
      Me.m_psi0_nev0 = tab.m_psi0_nev0
      Me.m_psi0_nev1 = tab.m_psi0_nev1
      Me.m_psi0_vter = tab.m_psi0_vter
      ' Second block: the fourteen Psi1 values, in the same field order.
      Me.m_psi1_cata = tab.m_psi1_cata
      Me.m_psi1_catb = tab.m_psi1_catb
      Me.m_psi1_catc = tab.m_psi1_catc
      Me.m_psi1_catd = tab.m_psi1_catd
      Me.m_psi1_cate = tab.m_psi1_cate
      Me.m_psi1_catf = tab.m_psi1_catf
      Me.m_psi1_catg = tab.m_psi1_catg
      Me.m_psi1_cath = tab.m_psi1_cath
      Me.m_psi1_cati = tab.m_psi1_cati
      Me.m_psi1_catk = tab.m_psi1_catk
      Me.m_psi1_ven = tab.m_psi1_ven
      Me.m_psi1_nev0 = tab.m_psi1_nev0
      Me.m_psi1_nev1 = tab.m_psi1_nev1
      Me.m_psi1_vter = tab.m_psi1_vter
      ' Third block: the fourteen Psi2 values, completing the 42 copied fields.
      Me.m_psi2_cata = tab.m_psi2_cata
      Me.m_psi2_catb = tab.m_psi2_catb
      Me.m_psi2_catc = tab.m_psi2_catc
      Me.m_psi2_catd = tab.m_psi2_catd
      Me.m_psi2_cate = tab.m_psi2_cate
      Me.m_psi2_catf = tab.m_psi2_catf
      Me.m_psi2_catg = tab.m_psi2_catg
      Me.m_psi2_cath = tab.m_psi2_cath
      Me.m_psi2_cati = tab.m_psi2_cati
      Me.m_psi2_catk = tab.m_psi2_catk
      Me.m_psi2_ven = tab.m_psi2_ven
      Me.m_psi2_nev0 = tab.m_psi2_nev0
      Me.m_psi2_nev1 = tab.m_psi2_nev1
      Me.m_psi2_vter = tab.m_psi2_vter
    End Sub

#Region "Proprietà"

    ''' <summary>
    ''' Exposes the flag fixed at construction. The one-argument copy constructor also reads it to
    ''' decide the copy's state.
    ''' </summary>
    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return Me.m_ron
      End Get
    End Property

    ''' <summary>
    ''' Default property, so tab(c) is shorthand for tab.Psi0(c). Several categories map onto one
    ''' stored field, because the A, B, C, D and E sub-categories share their letter's value.
    ''' Reading CatB2UfficiApertiAlPubblico and CatBScaleBalconiBallatoi therefore returns the same
    ''' Double, and writing either changes what both return. For example, after
    ''' tab(CatC3MuseiOspedali) = 0.8, tab(CatC1ScuoleRistoranti) and tab(CatCScaleBalconiBallatoi)
    ''' also read 0.8.
    ''' </summary>
    Default Public Property Psi0(ByVal c As CategoriaCombinazione) As Double
      Get
        ' Grouped Case lists give the many-to-one mapping, so adding a new sub-category means
        ' adding it to the matching list here, in the setter below, and in the Psi1 and Psi2
        ' blocks as well.
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Return Me.m_psi0_cata
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Return Me.m_psi0_catb
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Return Me.m_psi0_catc
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Return Me.m_psi0_catd
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Return Me.m_psi0_cate
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Return Me.m_psi0_catf
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Return Me.m_psi0_catg
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Return Me.m_psi0_cath
          Case CategoriaCombinazione.CatICoperturePraticabili
            Return Me.m_psi0_cati
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Return Me.m_psi0_catk
          Case CategoriaCombinazione.Vento
            Return Me.m_psi0_ven
          Case CategoriaCombinazione.NeveFinoA1000m
            Return Me.m_psi0_nev0
          Case CategoriaCombinazione.NevePiuDi1000m
            Return Me.m_psi0_nev1
          Case CategoriaCombinazione.VariazioniTermiche
            Return Me.m_psi0_vter
          ' Any category not listed above reads as 0.0 instead of raising an error.
          Case Else
            Return 0.0
        End Select
      End Get
      Set(ByVal value As Double)
        ' The read-only check runs before the Select. On a read-only table, even a category that
        ' the Select would otherwise ignore throws.
        If Me.m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
        ' Unlike the getter, this Select has no Case Else. Writing an unlisted category leaves
        ' every field unchanged and raises no error, so a later read of it still returns 0.0.
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Me.m_psi0_cata = value
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Me.m_psi0_catb = value
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Me.m_psi0_catc = value
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Me.m_psi0_catd = value
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Me.m_psi0_cate = value
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Me.m_psi0_catf = value
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Me.m_psi0_catg = value
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Me.m_psi0_cath = value
          Case CategoriaCombinazione.CatICoperturePraticabili
            Me.m_psi0_cati = value
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Me.m_psi0_catk = value
          Case CategoriaCombinazione.Vento
            Me.m_psi0_ven = value
          Case CategoriaCombinazione.NeveFinoA1000m
            Me.m_psi0_nev0 = value
          Case CategoriaCombinazione.NevePiuDi1000m
            Me.m_psi0_nev1 = value
          Case CategoriaCombinazione.VariazioniTermiche
            Me.m_psi0_vter = value
        End Select
      End Set
    End Property

    ''' <summary>
    ''' Uses the same category-to-field mapping as Psi0, but over the m_psi1_ fields. It is not the
    ''' default property, so it must be named explicitly, e.g. tab.Psi1(c). With the defaults,
    ''' Psi1(CatAAmbientiResidenziali) returns 0.5, against 0.7 from Psi0.
    ''' </summary>
    Public Property Psi1(ByVal c As CategoriaCombinazione) As Double
      Get
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Return Me.m_psi1_cata
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Return Me.m_psi1_catb
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Return Me.m_psi1_catc
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Return Me.m_psi1_catd
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Return Me.m_psi1_cate
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Return Me.m_psi1_catf
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Return Me.m_psi1_catg
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Return Me.m_psi1_cath
          Case CategoriaCombinazione.CatICoperturePraticabili
            Return Me.m_psi1_cati
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Return Me.m_psi1_catk
          Case CategoriaCombinazione.Vento
            Return Me.m_psi1_ven
          Case CategoriaCombinazione.NeveFinoA1000m
            Return Me.m_psi1_nev0
          Case CategoriaCombinazione.NevePiuDi1000m
            Return Me.m_psi1_nev1
          Case CategoriaCombinazione.VariazioniTermiche
            Return Me.m_psi1_vter
          ' Unlisted categories read as 0.0, exactly as in Psi0.
          Case Else
            Return 0.0
        End Select
      End Get
      Set(ByVal value As Double)
        ' The read-only check precedes the mapping, and unlisted categories are silently ignored
        ' on write, as in Psi0.
        If Me.m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Me.m_psi1_cata = value
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Me.m_psi1_catb = value
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Me.m_psi1_catc = value
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Me.m_psi1_catd = value
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Me.m_psi1_cate = value
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Me.m_psi1_catf = value
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Me.m_psi1_catg = value
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Me.m_psi1_cath = value
          Case CategoriaCombinazione.CatICoperturePraticabili
            Me.m_psi1_cati = value
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Me.m_psi1_catk = value
          Case CategoriaCombinazione.Vento
            Me.m_psi1_ven = value
          Case CategoriaCombinazione.NeveFinoA1000m
            Me.m_psi1_nev0 = value
          Case CategoriaCombinazione.NevePiuDi1000m
            Me.m_psi1_nev1 = value
          Case CategoriaCombinazione.VariazioniTermiche
            Me.m_psi1_vter = value
        End Select
      End Set
    End Property

    ''' <summary>
    ''' Third coefficient set, over the m_psi2_ fields, with the same grouping, read-only check and
    ''' 0.0 fallback. With the defaults, Psi2(Vento) returns 0 while Psi0(Vento) returns 0.6.
    ''' </summary>
    Public Property Psi2(ByVal c As CategoriaCombinazione) As Double
      Get
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Return Me.m_psi2_cata
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Return Me.m_psi2_catb
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Return Me.m_psi2_catc
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Return Me.m_psi2_catd
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Return Me.m_psi2_cate
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Return Me.m_psi2_catf
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Return Me.m_psi2_catg
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Return Me.m_psi2_cath
          Case CategoriaCombinazione.CatICoperturePraticabili
            Return Me.m_psi2_cati
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Return Me.m_psi2_catk
          Case CategoriaCombinazione.Vento
            Return Me.m_psi2_ven
          Case CategoriaCombinazione.NeveFinoA1000m
            Return Me.m_psi2_nev0
          Case CategoriaCombinazione.NevePiuDi1000m
            Return Me.m_psi2_nev1
          Case CategoriaCombinazione.VariazioniTermiche
            Return Me.m_psi2_vter
          ' Unlisted categories read as 0.0 here too.
          Case Else
            Return 0.0
        End Select
      End Get
      Set(ByVal value As Double)
        ' The same guard as the other setters: on a read-only table this throws before any
        ' category is matched.
        If Me.m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
        Select Case c
          Case CategoriaCombinazione.CatAAmbientiResidenziali _
            , CategoriaCombinazione.CatAScaleBalconiBallatoi
            Me.m_psi2_cata = value
          Case CategoriaCombinazione.CatB1UfficiNonApertiAlPubblico _
            , CategoriaCombinazione.CatB2UfficiApertiAlPubblico _
            , CategoriaCombinazione.CatBScaleBalconiBallatoi
            Me.m_psi2_catb = value
          Case CategoriaCombinazione.CatC1ScuoleRistoranti _
            , CategoriaCombinazione.CatC2ChieseTeatri _
            , CategoriaCombinazione.CatC3MuseiOspedali _
            , CategoriaCombinazione.CatC4SaleBalloPalestre _
            , CategoriaCombinazione.CatC5SaleConcertoTribune _
            , CategoriaCombinazione.CatCScaleBalconiBallatoi
            Me.m_psi2_catc = value
          Case CategoriaCombinazione.CatD1Negozi _
            , CategoriaCombinazione.CatD2CentriCommerciali _
            , CategoriaCombinazione.CatDScaleBalconiBallatoi
            Me.m_psi2_catd = value
          Case CategoriaCombinazione.CatE1BibliotecheArchiviMagazzini _
            , CategoriaCombinazione.CatE2AmbientiIndustriali
            Me.m_psi2_cate = value
          Case CategoriaCombinazione.CatFRimesseParcheggiPesoFinoA30kN
            Me.m_psi2_catf = value
          Case CategoriaCombinazione.CatGRimesseParcheggiPesoPiuDi30kN
            Me.m_psi2_catg = value
          Case CategoriaCombinazione.CatHCopertureManutenzione
            Me.m_psi2_cath = value
          Case CategoriaCombinazione.CatICoperturePraticabili
            Me.m_psi2_cati = value
          Case CategoriaCombinazione.CatKCopertureSpeciali
            Me.m_psi2_catk = value
          Case CategoriaCombinazione.Vento
            Me.m_psi2_ven = value
          Case CategoriaCombinazione.NeveFinoA1000m
            Me.m_psi2_nev0 = value
          Case CategoriaCombinazione.NevePiuDi1000m
            Me.m_psi2_nev1 = value
          Case CategoriaCombinazione.VariazioniTermiche
            Me.m_psi2_vter = value
        End Select
      End Set
    End Property

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Public reset to the values written by Predefinita. It is refused with NotSupportedException
    ''' on a read-only table, whereas the constructors call Predefinita directly and so bypass this
    ''' check.
    ''' </summary>
    Public Sub ImpostaValoriPredefiniti()
      If Me.m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
      Predefinita()
    End Sub

    ''' <summary>
    ''' Public reset that sets every coefficient to 1.0. Afterwards every Psi getter returns 1.0 for
    ''' any listed category, while unlisted categories still read 0.0. It is also refused on
    ''' read-only tables.
    ''' </summary>
    Public Sub ImpostaValoriUnitari()
      If Me.m_ron Then Throw New System.NotSupportedException("La tabella è in sola lettura.")
      Unitari()
    End Sub

    ''' <summary>
    ''' Writes the default values straight into the fields without checking m_ron. It is called only
    ''' from the constructor and from ImpostaValoriPredefiniti, which handle the flag. In every
    ''' field group the defaults satisfy Psi0 &gt;= Psi1 &gt;= Psi2, e.g. cata gives 0.7, 0.5, 0.3
    ''' and nev1 gives 0.7, 0.5, 0.2. The setters do not enforce that ordering, so a caller can
    ''' break it.
    ''' </summary>
    Private Sub Predefinita()

      ' Psi0 defaults. cath is 0, and cati and catk are 1; both values stay the same in all three
      ' sets, while cate starts at 1 here and drops to 0.9 and 0.8 below.
      Me.m_psi0_cata = 0.7
      Me.m_psi0_catb = 0.7
      Me.m_psi0_catc = 0.7
      Me.m_psi0_catd = 0.7
      Me.m_psi0_cate = 1
      Me.m_psi0_catf = 0.7
      Me.m_psi0_catg = 0.7
      Me.m_psi0_cath = 0
      Me.m_psi0_cati = 1
      Me.m_psi0_catk = 1
      Me.m_psi0_ven = 0.6
      Me.m_psi0_nev0 = 0.5
      Me.m_psi0_nev1 = 0.7
      Me.m_psi0_vter = 0.6
      ' Psi1 defaults. catc, catd and catf keep 0.7 from Psi0, while cata, catb and catg drop to
      ' 0.5.
      Me.m_psi1_cata = 0.5
      Me.m_psi1_catb = 0.5
      Me.m_psi1_catc = 0.7
      Me.m_psi1_catd = 0.7
      Me.m_psi1_cate = 0.9
      Me.m_psi1_catf = 0.7
      Me.m_psi1_catg = 0.5
      Me.m_psi1_cath = 0
      Me.m_psi1_cati = 1
      Me.m_psi1_catk = 1
      Me.m_psi1_ven = 0.2
      Me.m_psi1_nev0 = 0.2
      Me.m_psi1_nev1 = 0.5
      Me.m_psi1_vter = 0.5
      ' Psi2 defaults. ven, nev0 and vter are 0 here, so Psi2 reads zero for Vento, NeveFinoA1000m
      ' and VariazioniTermiche until it is changed.
      Me.m_psi2_cata = 0.3
      Me.m_psi2_catb = 0.3
      Me.m_psi2_catc = 0.6
      Me.m_psi2_catd = 0.6
      Me.m_psi2_cate = 0.8
      Me.m_psi2_catf = 0.6
      Me.m_psi2_catg = 0.3
      Me.m_psi2_cath = 0
      Me.m_psi2_cati = 1
      Me.m_psi2_catk = 1
      Me.m_psi2_ven = 0
      Me.m_psi2_nev0 = 0
      Me.m_psi2_nev1 = 0.2
      Me.m_psi2_vter = 0

    End Sub

    ''' <summary>
    ''' Sets all 42 fields to 1.0 without checking m_ron. Its only caller is ImpostaValoriUnitari,
    ''' which applies the read-only guard.
    ''' </summary>
    Private Sub Unitari()

      Me.m_psi0_cata = 1.0
      Me.m_psi0_catb = 1.0
      Me.m_psi0_catc = 1.0
      Me.m_psi0_catd = 1.0
      Me.m_psi0_cate = 1.0
      Me.m_psi0_catf = 1.0
      Me.m_psi0_catg = 1.0
      Me.m_psi0_cath = 1.0
      Me.m_psi0_cati = 1.0
      Me.m_psi0_catk = 1.0
      Me.m_psi0_ven = 1.0
      Me.m_psi0_nev0 = 1.0
      Me.m_psi0_nev1 = 1.0
      Me.m_psi0_vter = 1.0
      Me.m_psi1_cata = 1.0
      Me.m_psi1_catb = 1.0
      Me.m_psi1_catc = 1.0
      Me.m_psi1_catd = 1.0
      Me.m_psi1_cate = 1.0
      Me.m_psi1_catf = 1.0
      Me.m_psi1_catg = 1.0
      Me.m_psi1_cath = 1.0
      Me.m_psi1_cati = 1.0
      Me.m_psi1_catk = 1.0
      Me.m_psi1_ven = 1.0
      Me.m_psi1_nev0 = 1.0
      Me.m_psi1_nev1 = 1.0
      Me.m_psi1_vter = 1.0
      Me.m_psi2_cata = 1.0
      Me.m_psi2_catb = 1.0
      Me.m_psi2_catc = 1.0
      Me.m_psi2_catd = 1.0
      Me.m_psi2_cate = 1.0
      Me.m_psi2_catf = 1.0
      Me.m_psi2_catg = 1.0
      Me.m_psi2_cath = 1.0
      Me.m_psi2_cati = 1.0
      Me.m_psi2_catk = 1.0
      Me.m_psi2_ven = 1.0
      Me.m_psi2_nev0 = 1.0
      Me.m_psi2_nev1 = 1.0
      Me.m_psi2_vter = 1.0

    End Sub

#End Region

  End Class
  Partial Public Class TabellaCap4p1pIV

#Region "Costanti"

    'Costante w1
    Private Const c_w1 As Double = 0.02
    'Costante w2
    Private Const c_w2 As Double = 0.03
    'Costante w3
    Private Const c_w3 As Double = 0.04

#End Region

#Region "Variabili membro"

    ''' <summary>
    ''' Read-only flag for this table, exposed through SolaLettura and carried over by the
    ''' one-argument copy constructor.
    ''' </summary>
    Private m_ron As Boolean = False
    'Gruppo ordinario frequente sensibile
    Private m_ordi_freq_sens As Double
    'Gruppo ordinario frequente poco sensibile
    Private m_ordi_freq_pose As Double
    'Gruppo ordinario quasi permanente sensibile
    Private m_ordi_qper_sens As Double
    'Gruppo ordinario quasi permanente poco sensibile
    Private m_ordi_qper_pose As Double
    'Gruppo aggressivo frequente sensibile
    Private m_aggr_freq_sens As Double
    'Gruppo aggressivo frequente poco sensibile
    Private m_aggr_freq_pose As Double
    'Gruppo aggressivo quasi permanente sensibile
    Private m_aggr_qper_sens As Double
    'Gruppo aggressivo quasi permanente poco sensibile
    Private m_aggr_qper_pose As Double
    'Gruppo molto aggressivo frequente sensibile
    Private m_moag_freq_sens As Double
    'Gruppo molto aggressivo frequente poco sensibile
    Private m_moag_freq_pose As Double
    'Gruppo molto aggressivo quasi permanente sensibile
    Private m_moag_qper_sens As Double
    'Gruppo molto aggressivo quasi permanente poco sensibile
    Private m_moag_qper_pose As Double

#End Region

    ''' <summary>
    ''' Editable table with defaults, built through the Boolean overload with False.
    ''' </summary>
    Public Sub New()
      Me.New(False)
    End Sub

    ''' <summary>
    ''' Runs Predefinita to fill the stored values before recording sl. Initialisation therefore
    ''' happens whatever read-only state is requested.
    ''' </summary>
    Public Sub New(ByVal sl As Boolean)
      Me.Predefinita()
      Me.m_ron = sl
    End Sub

    ''' <summary>
    ''' Copy that keeps the source's read-only state. Passing Nothing raises NullReferenceException
    ''' when tab.SolaLettura is read.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap4p1pIV)
      Me.New(tab, tab.SolaLettura)
    End Sub

    ''' <summary>
    ''' Copies all twelve stored values and takes the read-only state from sl, so a read-only source
    ''' can produce an editable copy. The fields are grouped three groups by two combination kinds
    ''' by two sensitivities, as their comments describe.
    ''' </summary>
    Public Sub New(ByVal tab As TabellaCap4p1pIV, ByVal sl As Boolean)
      Me.m_ron = sl
      Me.m_ordi_freq_sens = tab.m_ordi_freq_sens
      Me.m_ordi_freq_pose = tab.m_ordi_freq_pose
      Me.m_ordi_qper_sens = tab.m_ordi_qper_sens
      Me.m_ordi_qper_pose = tab.m_ordi_qper_pose
      Me.m_aggr_freq_sens = tab.m_aggr_freq_sens
      Me.m_aggr_freq_pose = tab.m_aggr_freq_pose
      Me.m_aggr_qper_sens = tab.m_aggr_qper_sens
      Me.m_aggr_qper_pose = tab.m_aggr_qper_pose
      Me.m_moag_freq_sens = tab.m_moag_freq_sens
      Me.m_moag_freq_pose = tab.m_moag_freq_pose
      Me.m_moag_qper_sens = tab.m_moag_qper_sens
      Me.m_moag_qper_pose = tab.m_moag_qper_pose
    End Sub

#Region "Proprietà"

    ''' <summary>
    ''' Reports the flag fixed at construction. The one-argument copy constructor reads it to give
    ''' the copy the same state.
    ''' </summary>
    Public ReadOnly Property SolaLettura() As Boolean
      Get
        Return Me.m_ron
      End Get
    End Property

#End Region

  End Class
End Module
