''' <summary>
''' Rappresenta uno strato del controllo geotecnico.
''' </summary>
<Serializable()>
Public NotInheritable Class CtlStrato
    Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

#Region " Costanti XML "

    ''' <summary>
    ''' These strings are the element and attribute names in saved files. If one is changed, older
    ''' files no longer restore that value, because unknown names are skipped on load.
    ''' </summary>
    Private Const TAG_OBJ As String = "CtlStrato"
    Private Const TAG_VER As String = "versione"
    Private Const TAG_NAME As String = "nome"
    Private Const TAG_DESC As String = "desc"
    Private Const TAG_H As String = "h"
    ''' <summary>
    ''' This suffix is appended to a field tag to name its flag attribute, so "fi" becomes "fi_def".
    ''' </summary>
    Private Const TAG_DEF As String = "_def"
    Private Const TAG_CLA As String = "cla"
    Private Const TAG_COE As String = "c"
    Private Const TAG_FI As String = "fi"
    Private Const TAG_SU As String = "su"
    Private Const TAG_QU As String = "qu"
    Private Const TAG_RQD As String = "rqd"
    Private Const TAG_GD As String = "gd"
    Private Const TAG_GT As String = "gt"
    Private Const TAG_OCR As String = "ocr"
    Private Const TAG_MODE1 As String = "mode1"
    Private Const TAG_MODG1 As String = "modg1"
    Private Const TAG_CONU1 As String = "conu1"
    Private Const TAG_MODEU As String = "modeu"
    Private Const TAG_MODGU As String = "modgu"
    Private Const TAG_DR As String = "dr"
    Private Const TAG_D50 As String = "d50"
    Private Const TAG_FC As String = "fc"
    Private Const TAG_WP As String = "wp"
    Private Const TAG_WL As String = "wl"
    Private Const TAG_KID As String = "kid"
    Private Const TAG_VES As String = "ves"
    Private Const TAG_LIQ As String = "liq"

#End Region

#Region " Attributi "

    Private m_nome As String 'nome
    Private m_desc As String 'descrizione
    Private m_h As Double 'altezza

    Private m_cla As Geo.TipoTerreno            'classe dello strato
    Private m_cla_ter As GeoClasseTerreno       'classificazione di un terreno
    Private m_cla_roc As GeoClasseRoccia        'classificazione di una roccia

#End Region

#Region " Costruttori "

    ''' <summary>
    ''' Costruttore di copia.
    ''' </summary>
    ''' <summary>Strato vuoto: terreno, spessore 100, nessun dato geotecnico definito.</summary>
    Public Sub New()
        m_nome = String.Empty
        m_desc = String.Empty
        m_h = 100.0
        m_cla = Geo.TipoTerreno.Terreno
    End Sub

    ''' <summary>Strato in condizioni drenate: nome, coesione, angolo di attrito, peso di volume e spessore.</summary>
    Public Sub New(ByVal n As String, ByVal c As Double, ByVal fi As Double, ByVal gd As Double, ByVal h As Double)
        Me.New()
        m_nome = n
        m_c = c : m_c_def = True
        m_fi = fi : m_fi_def = True
        m_gd = gd : m_gd_def = True
        m_h = h
    End Sub

    ''' <summary>Strato in condizioni non drenate: nome, resistenza non drenata, peso di volume e spessore.</summary>
    Public Sub New(ByVal n As String, ByVal su As Double, ByVal gd As Double, ByVal h As Double)
        Me.New()
        m_nome = n
        m_su = su : m_su_def = True
        m_gd = gd : m_gd_def = True
        m_h = h
    End Sub

    ''' <summary>Rende non definiti tutti i dati geotecnici (nome, descrizione e spessore restano).</summary>
    Public Sub ReimpostaDatiGeotecnici()
        m_cla_def = False
        m_c_def = False
        m_fi_def = False
        m_su_def = False
        m_qu_def = False
        m_rqd_def = False
        m_gd_def = False
        m_gt_def = False
        m_ocr_def = False
        m_mode1_def = False
        m_modg1_def = False
        m_conu1_def = False
        m_modeu_def = False
        m_modgu_def = False
        m_kid_def = False
        m_dr_def = False
        m_d50_def = False
        m_fc_def = False
        m_wp_def = False
        m_wl_def = False
        m_ves_def = False
        m_liq_def = False
    End Sub

    Public Sub New(ByVal o As CtlStrato)
        ' Every field, flags included, is copied one by one. A field missing here would leave the
        ' copy with that field's default value, and Equals would then fail between the original
        ' and its copy. Passing Nothing throws a NullReferenceException on this line.
        m_nome = o.m_nome
        m_desc = o.m_desc
        m_h = o.m_h

        'classe dello strato
        m_cla = o.m_cla

        'classificazione di un terreno
        m_cla_ter = o.m_cla_ter

        'classificazione di una roccia
        m_cla_roc = o.m_cla_roc
        m_cla_def = o.m_cla_def

        'resistenza al taglio
        m_c = o.m_c
        m_c_def = o.m_c_def
        m_fi = o.m_fi
        m_fi_def = o.m_fi_def
        m_su = o.m_su
        m_su_def = o.m_su_def
        m_qu = o.m_qu
        m_qu_def = o.m_qu_def

        'indice RQD
        m_rqd = o.m_rqd
        m_rqd_def = o.m_rqd_def

        'pesi di volume
        m_gd = o.m_gd
        m_gd_def = o.m_gd_def
        m_gt = o.m_gt
        m_gt_def = o.m_gt_def

        'rapporto di preconsolidazione
        m_ocr = o.m_ocr
        m_ocr_def = o.m_ocr_def

        'moduli
        m_mode1 = o.m_mode1
        m_mode1_def = o.m_mode1_def
        m_modg1 = o.m_modg1
        m_modg1_def = o.m_modg1_def
        m_conu1 = o.m_conu1
        m_conu1_def = o.m_conu1_def
        m_modeu = o.m_modeu
        m_modeu_def = o.m_modeu_def
        m_modgu = o.m_modgu
        m_modgu_def = o.m_modgu_def

        'gradazione
        m_dr = o.m_dr
        m_dr_def = o.m_dr_def
        m_d50 = o.m_d50
        m_d50_def = o.m_d50_def

        'limiti di consistenza
        m_fc = o.m_fc
        m_fc_def = o.m_fc_def
        m_wp = o.m_wp
        m_wp_def = o.m_wp_def
        m_wl = o.m_wl
        m_wl_def = o.m_wl_def

        'conducibilità idraulica
        m_kid = o.m_kid
        m_kid_def = o.m_kid_def

        'velocità sismica
        m_ves = o.m_ves
        m_ves_def = o.m_ves_def

        'liquefazione
        m_liq = o.m_liq
        m_liq_def = o.m_liq_def
    End Sub

#End Region

#Region " Proprietà "

    ''' <summary>
    ''' Nome dello strato.
    ''' </summary>
    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(ByVal value As String)
            m_nome = value
        End Set
    End Property

    ''' <summary>
    ''' Descrizione dello strato.
    ''' </summary>
    Public Property Descrizione() As String
        Get
            Return m_desc
        End Get
        Set(ByVal value As String)
            m_desc = value
        End Set
    End Property

    ''' <summary>
    ''' Altezza dello strato.
    ''' </summary>
    Public Property Altezza() As Double
        Get
            Return m_h
        End Get
        Set(ByVal value As Double)
            ' Height has no assigned flag, and Controlla always requires it to be greater than 0.
            m_h = value
        End Set
    End Property

#End Region

#Region " Proprietà - simbologia "

#Region " classe dello strato "

    ''' <summary>
    ''' Classe dello strato.
    ''' </summary>
    Public Property Classe() As Geo.TipoTerreno
        Get
            Return m_cla
        End Get
        Set(ByVal value As Geo.TipoTerreno)
            m_cla = value
            ' Assigning Classe marks it assigned. Clearing ClasseDef later leaves m_cla as it is.
            m_cla_def = True
        End Set
    End Property
    Private m_cla_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Classe()"/> è assegnata.
    ''' </summary>
    Public Property ClasseDef() As Boolean
        Get
            Return m_cla_def
        End Get
        Set(ByVal value As Boolean)
            m_cla_def = value
        End Set
    End Property

    ''' <summary>
    ''' Classificazione di un terreno (NC = No Class).
    ''' </summary>
    Public Property ClasseTerreno() As GeoClasseTerreno
        Get
            Return m_cla_ter
        End Get
        Set(ByVal value As GeoClasseTerreno)
            ' Setting Classe, ClasseTerreno or ClasseRoccia changes only that property. The two
            ' classifications have no assigned flag.
            m_cla_ter = value
        End Set
    End Property

    ''' <summary>
    ''' Classificazione di una roccia (NC = No Class).
    ''' </summary>
    Public Property ClasseRoccia() As GeoClasseRoccia
        Get
            Return m_cla_roc
        End Get
        Set(ByVal value As GeoClasseRoccia)
            m_cla_roc = value
        End Set
    End Property

#End Region

#Region " resistenza al taglio "

    ''' <summary>
    ''' Coesione efficace, in [kN/m^2].
    ''' </summary>
    Public Property Coe() As Double
        Get
            Return m_c
        End Get
        Set(ByVal value As Double)
            m_c = value
            ' The same pattern holds for every parameter below. Assigning the value sets its flag.
            ' Setting the Def property to False afterwards does not reset the value, which is
            ' still saved and compared.
            m_c_def = True
        End Set
    End Property
    Private m_c As Double
    Private m_c_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Coe()"/> è assegnata.
    ''' </summary>
    Public Property CoeDef() As Boolean
        Get
            Return m_c_def
        End Get
        Set(ByVal value As Boolean)
            m_c_def = value
        End Set
    End Property

    ''' <summary>
    ''' Angolo di resistenza al taglio, in [°].
    ''' </summary>
    Public Property Fi() As Double
        Get
            Return m_fi
        End Get
        Set(ByVal value As Double)
            m_fi = value
            m_fi_def = True
        End Set
    End Property
    Private m_fi As Double
    Private m_fi_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Fi()"/> è assegnata.
    ''' </summary>
    Public Property FiDef() As Boolean
        Get
            Return m_fi_def
        End Get
        Set(ByVal value As Boolean)
            m_fi_def = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza al taglio non drenata, in [kN/m^2].
    ''' </summary>
    Public Property Su() As Double
        Get
            Return m_su
        End Get
        Set(ByVal value As Double)
            m_su = value
            m_su_def = True
        End Set
    End Property
    Private m_su As Double
    Private m_su_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Su()"/> è assegnata.
    ''' </summary>
    Public Property SuDef() As Boolean
        Get
            Return m_su_def
        End Get
        Set(ByVal value As Boolean)
            m_su_def = value
        End Set
    End Property

    ''' <summary>
    ''' Resistenza a compressione uniassiale, in [kN/m^2].
    ''' </summary>
    Public Property Qu() As Double
        Get
            Return m_qu
        End Get
        Set(ByVal value As Double)
            m_qu = value
            m_qu_def = True
        End Set
    End Property
    Private m_qu As Double
    Private m_qu_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Qu()"/> è assegnata.
    ''' </summary>
    Public Property QuDef() As Boolean
        Get
            Return m_qu_def
        End Get
        Set(ByVal value As Boolean)
            m_qu_def = value
        End Set
    End Property

#End Region

#Region " rock quality designation "

    ''' <summary>
    ''' Indice di qualità della roccia (rock quality designation).
    ''' </summary>
    Public Property RQD() As Double
        Get
            Return m_rqd
        End Get
        Set(ByVal value As Double)
            m_rqd = value
            m_rqd_def = True
        End Set
    End Property
    Private m_rqd As Double
    Private m_rqd_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="RQD()"/> è assegnata.
    ''' </summary>
    Public Property RQDDef() As Boolean
        Get
            Return m_rqd_def
        End Get
        Set(ByVal value As Boolean)
            m_rqd_def = value
        End Set
    End Property

#End Region

#Region " pesi di volume "

    ''' <summary>
    ''' Peso di volume secco, in [kN/m^3].
    ''' </summary>
    Public Property Gd() As Double
        Get
            Return m_gd
        End Get
        Set(ByVal value As Double)
            m_gd = value
            m_gd_def = True
        End Set
    End Property
    Private m_gd As Double
    Private m_gd_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Gd()"/> è assegnata.
    ''' </summary>
    Public Property GdDef() As Boolean
        Get
            Return m_gd_def
        End Get
        Set(ByVal value As Boolean)
            m_gd_def = value
        End Set
    End Property

    ''' <summary>
    ''' Peso di volume saturo, in [kN/m^3].
    ''' </summary>
    Public Property Gt() As Double
        Get
            Return m_gt
        End Get
        Set(ByVal value As Double)
            m_gt = value
            m_gt_def = True
        End Set
    End Property
    Private m_gt As Double
    Private m_gt_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Gt()"/> è assegnata.
    ''' </summary>
    Public Property GtDef() As Boolean
        Get
            Return m_gt_def
        End Get
        Set(ByVal value As Boolean)
            m_gt_def = value
        End Set
    End Property

#End Region

#Region " grado di preconsolidazione "

    ''' <summary>
    ''' Grado di preconsolidazione, adimensionale.
    ''' </summary>
    Public Property OCR() As Double
        Get
            Return m_ocr
        End Get
        Set(ByVal value As Double)
            m_ocr = value
            m_ocr_def = True
        End Set
    End Property
    Private m_ocr As Double
    Private m_ocr_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="OCR()"/> è assegnata.
    ''' </summary>
    Public Property OCRDef() As Boolean
        Get
            Return m_ocr_def
        End Get
        Set(ByVal value As Boolean)
            m_ocr_def = value
        End Set
    End Property

#End Region

#Region " moduli di deformazione "

    ''' <summary>
    ''' Modulo elastico (Young) in condizioni drenate, in [kN/m^2].
    ''' </summary>
    Public Property ModE1() As Double
        Get
            Return m_mode1
        End Get
        Set(ByVal value As Double)
            m_mode1 = value
            m_mode1_def = True
        End Set
    End Property
    Private m_mode1 As Double
    Private m_mode1_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="ModE1()"/> è assegnata.
    ''' </summary>
    Public Property ModE1Def() As Boolean
        Get
            Return m_mode1_def
        End Get
        Set(ByVal value As Boolean)
            m_mode1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di taglio in condizioni drenate, in [kN/m^2].
    ''' </summary>
    Public Property ModG1() As Double
        Get
            Return m_modg1
        End Get
        Set(ByVal value As Double)
            m_modg1 = value
            m_modg1_def = True
        End Set
    End Property
    Private m_modg1 As Double
    Private m_modg1_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="ModG1()"/> è assegnata.
    ''' </summary>
    Public Property ModG1Def() As Boolean
        Get
            Return m_modg1_def
        End Get
        Set(ByVal value As Boolean)
            m_modg1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di Poisson in condizioni drenate, adimensionale.
    ''' </summary>
    Public Property CoefNu1() As Double
        Get
            Return m_conu1
        End Get
        Set(ByVal value As Double)
            m_conu1 = value
            m_conu1_def = True
        End Set
    End Property
    Private m_conu1 As Double
    Private m_conu1_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="CoefNu1()"/> è assegnata.
    ''' </summary>
    Public Property CoefNu1Def() As Boolean
        Get
            Return m_conu1_def
        End Get
        Set(ByVal value As Boolean)
            m_conu1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo elastico (Young) in condizioni nondrenate, in [kN/m^2].
    ''' </summary>
    Public Property ModEu() As Double
        Get
            Return m_modeu
        End Get
        Set(ByVal value As Double)
            m_modeu = value
            m_modeu_def = True
        End Set
    End Property
    Private m_modeu As Double
    Private m_modeu_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="ModEu()"/> è assegnata.
    ''' </summary>
    Public Property ModEuDef() As Boolean
        Get
            Return m_modeu_def
        End Get
        Set(ByVal value As Boolean)
            m_modeu_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di taglio in condizioni nondrenate, in [kN/m^2].
    ''' </summary>
    Public Property ModGu() As Double
        Get
            Return m_modgu
        End Get
        Set(ByVal value As Double)
            m_modgu = value
            m_modgu_def = True
        End Set
    End Property
    Private m_modgu As Double
    Private m_modgu_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="ModGu()"/> è assegnata.
    ''' </summary>
    Public Property ModGuDef() As Boolean
        Get
            Return m_modgu_def
        End Get
        Set(ByVal value As Boolean)
            m_modgu_def = value
        End Set
    End Property

#End Region

#Region " conducibilità idraulica "

    ''' <summary>
    ''' kid = Coefficiente di conducibilità idraulica.
    ''' </summary>
    Public Property Kid() As Double
        Get
            Return m_kid
        End Get
        Set(ByVal value As Double)
            m_kid = value
            m_kid_def = True
        End Set
    End Property
    Private m_kid As Double
    Private m_kid_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Kid()"/> è assegnata.
    ''' </summary>
    Public Property KidDef() As Boolean
        Get
            Return m_kid_def
        End Get
        Set(ByVal value As Boolean)
            m_kid_def = value
        End Set
    End Property

#End Region

#Region " gradazione "

    ''' <summary>
    ''' Dr = Densità relativa, in [%].
    ''' </summary>
    Public Property Dr() As Double
        Get
            Return m_dr
        End Get
        Set(ByVal value As Double)
            m_dr = value
            m_dr_def = True
        End Set
    End Property
    Private m_dr As Double
    Private m_dr_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Dr()"/> è assegnata.
    ''' </summary>
    Public Property DrDef() As Boolean
        Get
            Return m_dr_def
        End Get
        Set(ByVal value As Boolean)
            m_dr_def = value
        End Set
    End Property

    ''' <summary>
    ''' d50 = diametro del civello corrispondente al 50% di passante, in [cm].
    ''' </summary>
    Public Property D50() As Double
        Get
            Return m_d50
        End Get
        Set(ByVal value As Double)
            m_d50 = value
            m_d50_def = True
        End Set
    End Property
    Private m_d50 As Double
    Private m_d50_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="D50()"/> è assegnata.
    ''' </summary>
    Public Property D50Def() As Boolean
        Get
            Return m_d50_def
        End Get
        Set(ByVal value As Boolean)
            m_d50_def = value
        End Set
    End Property

#End Region

#Region " limiti di consistenza "

    ''' <summary>
    ''' FC = Frazione di Fine Contenuta, in [%].
    ''' </summary>
    Public Property FC() As Double
        Get
            Return m_fc
        End Get
        Set(ByVal value As Double)
            m_fc = value
            m_fc_def = True
        End Set
    End Property
    Private m_fc As Double
    Private m_fc_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="FC()"/> è assegnata.
    ''' </summary>
    Public Property FCDef() As Boolean
        Get
            Return m_fc_def
        End Get
        Set(ByVal value As Boolean)
            m_fc_def = value
        End Set
    End Property

    ''' <summary>
    ''' wp = Limite di plasticità o di rotolamento.
    ''' </summary>
    Public Property Wp() As Double
        Get
            Return m_wp
        End Get
        Set(ByVal value As Double)
            m_wp = value
            m_wp_def = True
        End Set
    End Property
    Private m_wp As Double
    Private m_wp_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Wp()"/> è assegnata.
    ''' </summary>
    Public Property WpDef() As Boolean
        Get
            Return m_wp_def
        End Get
        Set(ByVal value As Boolean)
            m_wp_def = value
        End Set
    End Property

    ''' <summary>
    ''' wl = Limite di liquidità o di fluidità.
    ''' </summary>
    Public Property Wl() As Double
        Get
            Return m_wl
        End Get
        Set(ByVal value As Double)
            m_wl = value
            m_wl_def = True
        End Set
    End Property
    Private m_wl As Double
    Private m_wl_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Wl()"/> è assegnata.
    ''' </summary>
    Public Property WlDef() As Boolean
        Get
            Return m_wl_def
        End Get
        Set(ByVal value As Boolean)
            m_wl_def = value
        End Set
    End Property

#End Region

#Region " velocità sismica "

    ''' <summary>
    ''' Vs = Velocità (in [m/s]) delle onde S.
    ''' </summary>
    Public Property Vs() As Double
        Get
            Return m_ves
        End Get
        Set(ByVal value As Double)
            m_ves = value
            m_ves_def = True
        End Set
    End Property
    Private m_ves As Double
    Private m_ves_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Vs()"/> è assegnata.
    ''' </summary>
    Public Property VsDef() As Boolean
        Get
            Return m_ves_def
        End Get
        Set(ByVal value As Boolean)
            m_ves_def = value
        End Set
    End Property

#End Region

#Region " liquefazione "

    ''' <summary>
    ''' Vero se il terreno dello strato può andare incontro a liquefazione.
    ''' </summary>
    Public Property Liquef() As Boolean
        Get
            Return m_liq
        End Get
        Set(ByVal value As Boolean)
            m_liq = value
            m_liq_def = True
        End Set
    End Property
    Private m_liq As Boolean
    Private m_liq_def As Boolean
    ''' <summary> 
    ''' Vero se la proprietà <see cref="Liquef()"/> è assegnata.
    ''' </summary>
    Public Property LiquefDef() As Boolean
        Get
            Return m_liq_def
        End Get
        Set(ByVal value As Boolean)
            m_liq_def = value
        End Set
    End Property

#End Region

#End Region

#Region " IErrAutoDiagnosi "

    ''' <summary>
    ''' Controlla lo stato di consistenza delle proprietà dell'oggetto.
    ''' </summary>
    ''' <returns>Il codice di errore.</returns>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        ' The overload without a listener builds a default one and runs the same checks.
        Dim aee As ErrAscoltaEccezione = New ErrAscoltaEccezione(Nothing, False)
        Return Controlla(aee)
    End Function
    ''' <summary>
    ''' Controlla lo stato di consistenza delle proprietà dell'oggetto.
    ''' </summary>
    ''' <returns>Il codice di errore.</returns>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        '
        ' Nota: Ci possono essere proprietà non assegnate. E' solo
        '       quando godono del valore di default che vengono valutate.
        '

        'altezza dello strato
        If m_h <= 0 Then aee.ErroreNumeroOltreLimiteInf("Altezza dello strato non valida.", m_h, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)

        'coesione efficace
        If m_c_def Then
            ' Each check from here on runs only when its flag is set. The height check above
            ' applies to every layer. An unassigned value is never validated, however far out of
            ' range it is. Every check runs in turn, and what a report does next depends on the
            ' listener passed in.
            If m_c < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Coesione efficace non valida.", m_c, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'angolo di resistenza al taglio
        If m_fi_def Then
            ' The angle is accepted from 0 to 90 degrees inclusive.
            If (m_fi < 0) Or (m_fi > 90) Then _
                aee.ErroreNumeroOltreLimiti("Angolo di resistenza al taglio non valido.", m_fi, 0.0, 90.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Normale)
        End If

        'resistenza al taglio non drenata
        If m_su_def Then
            If m_su < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Resistenza al taglio non drenata non valida.", m_su, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'resistenza a compressione uniassiale
        If m_qu_def Then
            If m_qu < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Resistenza a compressione uniassiale non valida.", m_qu, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'indice RQD
        If m_rqd_def Then
            ' RQD is checked as a fraction between 0 and 1, not as a percentage: 0.75 passes and
            ' 75 is reported.
            If (m_rqd < 0.0) OrElse (m_rqd > 1.0) Then _
                aee.ErroreNumeroOltreLimiti("Indice RQD non valido.", m_rqd, 0.0, 1.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        'peso di volume secco
        If m_gd_def Then
            If m_gd < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Peso di volume secco non valido.", m_gd, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
        End If

        'peso di volume saturo
        If m_gt_def Then
            If m_gt < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Peso di volume saturo non valido.", m_gt, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
        End If

        'rapporto di preconsolidazione
        If m_ocr_def Then
            ' The lower bound is 1, not 0, so an OCR of 0.8 is reported.
            If m_ocr < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Grado di preconsolidazione non valido.", m_ocr, 1.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        '
        ' Moduli di deformazione
        '

        'modulo elastico in condizioni drenate
        If m_mode1_def Then
            If m_mode1 < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Modulo elastico in condizioni drenate non valido.", m_mode1, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'modulo di taglio in condizioni drenate
        If m_modg1_def Then
            If m_modg1 < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Modulo di taglio in condizioni drenate non valido.", m_modg1, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'modulo elastico in condizioni non drenate
        If m_modeu_def Then
            If m_modeu < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Modulo elastico in condizioni non drenate non valido.", m_modeu, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        'modulo di taglio in condizioni non drenate
        If m_modgu_def Then
            If m_modgu < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Modulo di taglio in condizioni non drenate non valido.", m_modgu, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        End If

        '
        ' Gradazione
        '

        'Dr = Densità relativa
        If m_dr_def Then
            ' Dr and FC are percentages with an inclusive range of 0 to 100. Wp and wl only have a
            ' lower bound of 0.
            If (m_dr < 0.0) OrElse (m_dr > 100.0) Then _
                aee.ErroreNumeroOltreLimiti("Densità relativa.", m_dr, 0.0, 100.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        'd50 = Diametro del civello corrispondente al 50% di passante
        If m_d50_def Then
            If m_d50 < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Diametro corrispondente al 50% di passante non valido.", m_d50, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
        End If

        '
        ' Limiti di consistenza
        '

        'FC = Frazione di Fine Contenuta
        If m_fc_def Then
            If (m_fc < 0.0) OrElse (m_fc > 100.0) Then _
                aee.ErroreNumeroOltreLimiti("Frazione di fine contenuta non valida.", m_fc, 0.0, 100.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        'wp = Limite di plasticità o di rotolamento
        If m_wp_def Then
            If m_wp < 0.0 Then _
                aee.ErroreNumeroOltreLimiteInf("Limite di plasticità o rotolamento non valido.", m_wp, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        'wl = Limite di liquidità o di fluidità
        If m_wl_def Then
            If m_wl < 0.0 Then _
                aee.ErroreNumeroOltreLimiteInf("Limite di liquidità o fluidità non valido.", m_wl, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale) 'N.P.
        End If

        'kid = coefficiente di conducibilità idraulica
        If m_kid_def Then
            If m_kid < 0.0 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di conducibilità idraulica non valido.", m_kid, 0.0, UMisGrandezza.Velocita, Err.LivelloErrore.Normale)
        End If

        'Velocità (in m/s) delle onde di taglio
        If m_ves_def Then
            If m_ves < 0 Then _
                aee.ErroreNumeroOltreLimiteInf("Velocità delle onde di talio non valido.", UMis.ConvertiVelocita(m_ves, UMis.UnitaVelocita.MetroAlSecondo, UMis.UnitaVelocita.CentimetroAlSecondo), 0.0, UMisGrandezza.Velocita, Err.LivelloErrore.Normale)
        End If

    End Function

#End Region

#Region " ICloneable interface "

    ''' <summary>
    ''' Restituisce una copia dell'oggetto.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' The untyped ICloneable version only forwards to the public typed Clone.
        Return Me.Clone()
    End Function
    ''' <summary>
    ''' Restituisce una copia di questa istanza.
    ''' </summary>
    ''' <returns>Nuovo oggetto, copia di se stesso.</returns>
    Public Function Clone() As CtlStrato
        ' Clone goes through the copy constructor, so it copies exactly the fields listed there.
        Return New CtlStrato(Me)
    End Function

#End Region

#Region " Uguaglianza "

    ''' <summary>
    ''' Every field is compared, including values whose flag is False. Two layers that differ only
    ''' in an unassigned value are therefore unequal. A field added to the class must also be added
    ''' here, in the copy constructor and in both XML methods, or copies and reloaded layers stop
    ''' matching.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then Return False
        If Not (TypeOf obj Is CtlStrato) Then Return False

        Dim a As CtlStrato = CType(obj, CtlStrato)

        ' VB's <> on strings treats Nothing and an empty string as equal.
        If m_nome <> a.m_nome Then Return False
        If m_desc <> a.m_desc Then Return False
        ' Doubles are compared exactly, with no tolerance. A value recomputed with different
        ' rounding makes the layers unequal.
        If m_h <> a.m_h Then Return False
        If m_cla <> a.m_cla Then Return False
        If Not m_cla_ter.Equals(a.m_cla_ter) Then Return False
        If Not m_cla_roc.Equals(a.m_cla_roc) Then Return False
        If m_cla_def <> a.m_cla_def Then Return False

        'resistenza al taglio
        If m_c <> a.m_c Then Return False
        If m_c_def <> a.m_c_def Then Return False
        If m_fi <> a.m_fi Then Return False
        If m_fi_def <> a.m_fi_def Then Return False
        If m_su <> a.m_su Then Return False
        If m_su_def <> a.m_su_def Then Return False
        If m_qu <> a.m_qu Then Return False
        If m_qu_def <> a.m_qu_def Then Return False

        'indice RQD
        If m_rqd <> a.m_rqd Then Return False
        If m_rqd_def <> a.m_rqd_def Then Return False

        'pesi di volume
        If m_gd <> a.m_gd Then Return False
        If m_gd_def <> a.m_gd_def Then Return False
        If m_gt <> a.m_gt Then Return False
        If m_gt_def <> a.m_gt_def Then Return False

        'rapporto di preconsolidazione
        If m_ocr <> a.m_ocr Then Return False
        If m_ocr_def <> a.m_ocr_def Then Return False

        'moduli di deformazione
        If m_mode1 <> a.m_mode1 Then Return False
        If m_mode1_def <> a.m_mode1_def Then Return False
        If m_modg1 <> a.m_modg1 Then Return False
        If m_modg1_def <> a.m_modg1_def Then Return False
        If m_conu1 <> a.m_conu1 Then Return False
        If m_conu1_def <> a.m_conu1_def Then Return False
        If m_modeu <> a.m_modeu Then Return False
        If m_modeu_def <> a.m_modeu_def Then Return False
        If m_modgu <> a.m_modgu Then Return False
        If m_modgu_def <> a.m_modgu_def Then Return False

        'gradazione
        If m_dr <> a.m_dr Then Return False
        If m_dr_def <> a.m_dr_def Then Return False
        If m_d50 <> a.m_d50 Then Return False
        If m_d50_def <> a.m_d50_def Then Return False

        'limiti di consistenza
        If m_fc <> a.m_fc Then Return False
        If m_fc_def <> a.m_fc_def Then Return False
        If m_wp <> a.m_wp Then Return False
        If m_wp_def <> a.m_wp_def Then Return False
        If m_wl <> a.m_wl Then Return False
        If m_wl_def <> a.m_wl_def Then Return False

        'conducibilità idraulica
        If m_kid <> a.m_kid Then Return False
        If m_kid_def <> a.m_kid_def Then Return False

        'velocità sismica
        If m_ves <> a.m_ves Then Return False
        If m_ves_def <> a.m_ves_def Then Return False

        'liquefazione
        If m_liq <> a.m_liq Then Return False
        If m_liq_def <> a.m_liq_def Then Return False

        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_cla.GetHashCode() Xor m_liq.GetHashCode()
    End Function

    Public Shared Operator =(ByVal a As CtlStrato, ByVal b As CtlStrato) As Boolean
        If (a Is Nothing) Then Return (b Is Nothing)
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As CtlStrato, ByVal b As CtlStrato) As Boolean
        ' <> is defined as the negation of =, so it follows every rule of = and Equals.
        Return Not (a = b)
    End Operator

#End Region

#Region " IConvertibileInXml "

    ''' <summary>
    ''' Scrive gli attributi e gli elementi figli del tag in base al
    ''' contenuto di questo oggetto. Il chiamante ha la responsabilità
    ''' di scrivere il tag iniziale <c>StartElement</c> prima, e finale 
    ''' <c>EndElement</c> dopo aver chiamato la funzione.
    ''' </summary>
    ''' <param name="wrt">Oggetto <c>XmlWriter</c> da usare per la scrittura.</param>
    ''' <param name="ns_uri">Namespace per gli elementi figli da creare.</param>
    Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The CtlStrato element is opened here and closed at the end of this method.
        wrt.WriteStartElement(TAG_OBJ, ns_uri)

        ' The version must stay the first attribute written, because ConvertiDaXml requires it in
        ' that position. Writing "2.0" means the version-dependent defaults in ConvertiDaXml are
        ' not applied when this output is read back.
        wrt.WriteAttributeString(TAG_VER, ns_uri, "2.0")
        wrt.WriteAttributeString(TAG_NAME, ns_uri, m_nome)
        wrt.WriteAttributeString(TAG_DESC, ns_uri, m_desc)
        ' XmlConvert formats doubles with the invariant culture in round-trip form. Values read
        ' back are therefore identical, and Equals holds between a layer and its reloaded copy.
        wrt.WriteAttributeString(TAG_H, ns_uri, System.Xml.XmlConvert.ToString(m_h))

        'classe dello strato
        wrt.WriteAttributeString(TAG_CLA, ns_uri, System.Xml.XmlConvert.ToString(CInt(m_cla)))
        ' Each value is followed by its assigned flag. Values are written even when the flag is
        ' False, so an unassigned value survives a save and load unchanged.
        wrt.WriteAttributeString(TAG_CLA & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_cla_def))

        'resistenza al taglio
        wrt.WriteAttributeString(TAG_COE, ns_uri, System.Xml.XmlConvert.ToString(m_c))
        wrt.WriteAttributeString(TAG_COE & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_c_def))
        wrt.WriteAttributeString(TAG_FI, ns_uri, System.Xml.XmlConvert.ToString(m_fi))
        wrt.WriteAttributeString(TAG_FI & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_fi_def))
        wrt.WriteAttributeString(TAG_SU, ns_uri, System.Xml.XmlConvert.ToString(m_su))
        wrt.WriteAttributeString(TAG_SU & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_su_def))
        wrt.WriteAttributeString(TAG_QU, ns_uri, System.Xml.XmlConvert.ToString(m_qu))
        wrt.WriteAttributeString(TAG_QU & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_qu_def))

        'indice RQD
        wrt.WriteAttributeString(TAG_RQD, ns_uri, System.Xml.XmlConvert.ToString(m_rqd))
        wrt.WriteAttributeString(TAG_RQD & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_rqd_def))

        'pesi di volume
        wrt.WriteAttributeString(TAG_GD, ns_uri, System.Xml.XmlConvert.ToString(m_gd))
        wrt.WriteAttributeString(TAG_GD & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_gd_def))
        wrt.WriteAttributeString(TAG_GT, ns_uri, System.Xml.XmlConvert.ToString(m_gt))
        wrt.WriteAttributeString(TAG_GT & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_gt_def))

        'rapporto di preconsolidazione
        wrt.WriteAttributeString(TAG_OCR, ns_uri, System.Xml.XmlConvert.ToString(m_ocr))
        wrt.WriteAttributeString(TAG_OCR & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_ocr_def))

        'moduli di deformazione
        wrt.WriteAttributeString(TAG_MODE1, ns_uri, System.Xml.XmlConvert.ToString(m_mode1))
        wrt.WriteAttributeString(TAG_MODE1 & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_mode1_def))
        wrt.WriteAttributeString(TAG_MODG1, ns_uri, System.Xml.XmlConvert.ToString(m_modg1))
        wrt.WriteAttributeString(TAG_MODG1 & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_modg1_def))
        wrt.WriteAttributeString(TAG_CONU1, ns_uri, System.Xml.XmlConvert.ToString(m_conu1))
        wrt.WriteAttributeString(TAG_CONU1 & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_conu1_def))
        wrt.WriteAttributeString(TAG_MODEU, ns_uri, System.Xml.XmlConvert.ToString(m_modeu))
        wrt.WriteAttributeString(TAG_MODEU & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_modeu_def))
        wrt.WriteAttributeString(TAG_MODGU, ns_uri, System.Xml.XmlConvert.ToString(m_modgu))
        wrt.WriteAttributeString(TAG_MODGU & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_modgu_def))

        'gradazione
        wrt.WriteAttributeString(TAG_DR, ns_uri, System.Xml.XmlConvert.ToString(m_dr))
        wrt.WriteAttributeString(TAG_DR & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_dr_def))
        wrt.WriteAttributeString(TAG_D50, ns_uri, System.Xml.XmlConvert.ToString(m_d50))
        wrt.WriteAttributeString(TAG_D50 & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_d50_def))

        'limiti di consistenza
        wrt.WriteAttributeString(TAG_FC, ns_uri, System.Xml.XmlConvert.ToString(m_fc))
        wrt.WriteAttributeString(TAG_FC & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_fc_def))
        wrt.WriteAttributeString(TAG_WP, ns_uri, System.Xml.XmlConvert.ToString(m_wp))
        wrt.WriteAttributeString(TAG_WP & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_wp_def))
        wrt.WriteAttributeString(TAG_WL, ns_uri, System.Xml.XmlConvert.ToString(m_wl))
        wrt.WriteAttributeString(TAG_WL & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_wl_def))

        'conducibilità idraulica
        wrt.WriteAttributeString(TAG_KID, ns_uri, System.Xml.XmlConvert.ToString(m_kid))
        wrt.WriteAttributeString(TAG_KID & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_kid_def))

        'velocità sismica
        wrt.WriteAttributeString(TAG_VES, ns_uri, System.Xml.XmlConvert.ToString(m_ves))
        wrt.WriteAttributeString(TAG_VES & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_ves_def))

        'liquefazione
        wrt.WriteAttributeString(TAG_LIQ, ns_uri, System.Xml.XmlConvert.ToString(m_liq))
        wrt.WriteAttributeString(TAG_LIQ & TAG_DEF, ns_uri, System.Xml.XmlConvert.ToString(m_liq_def))

        'classificazione di un terreno
        m_cla_ter.ConvertiInXml(wrt, ns_uri)

        'classificazione di una roccia
        m_cla_roc.ConvertiInXml(wrt, ns_uri)

        ' The soil and then the rock classification are written as child elements after all
        ' attributes. ConvertiDaXml relies on this order.
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Legge gli attributi e gli elementi figli dal tag corrente in base al
    ''' contenuto di questo oggetto. Il chiamante ha la responsabilità
    ''' di controllare che il tag attuale <c>rdr.LocalName/rdr.NamespaceURI</c>
    ''' corrisponda al nome di questo elemento. 
    ''' </summary>
    ''' <param name="rdr">Oggetto <c>XmlReader</c> da cui leggere i dati.</param>
    ''' <param name="ns_uri">Namespace degli elementi da considerare.</param>
    ''' <remarks>
    ''' Legge anche eventuali elementi figli del nodo selezionato. In uscita 
    ''' l'oggetto <c>rdr</c> è posizionato sul End-Tag di questo elemento.
    ''' </remarks>
    ''' <exception cref="ErrXmlConvNomeElementoException">Se il tag di partenza non è <c>TAG_OBJ</c>.</exception>
    ''' <exception cref="ErrXmlConvAttributoMancanteException">Se non esiste un attributo richiesto.</exception>
    ''' <exception cref="ErrXmlConvVersioneException">Se non è riconosciuta la versione.</exception>
    Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' Controlla se il nome corrisponde
        If (rdr.NodeType <> Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> TAG_OBJ) Then
            Throw New ErrXmlConvNomeElementoException(TAG_OBJ, rdr.LocalName)
        End If

        '
        ' Legge gli attributi
        '
        If Not rdr.MoveToFirstAttribute() OrElse (rdr.LocalName <> TAG_VER) Then Throw New ErrXmlConvAttributoMancanteException(TAG_OBJ, TAG_VER)
        ' Only the exact strings "1.0" and "2.0" are accepted. "2" or "2.00" fail here even though
        ' they would parse to the same number.
        If (rdr.Value <> "1.0") AndAlso (rdr.Value <> "2.0") Then Throw New ErrXmlConvVersioneException(TAG_OBJ, rdr.Value)
        ' The version becomes a number only for the comparison with 2.0 below. The string check
        ' above means this parse cannot fail.
        Dim ver As Double = System.Xml.XmlConvert.ToDouble(rdr.Value)

        'valori di default per gli attributi presenti nella versione 2.0
        m_dr = 50.0 : m_dr_def = False
        m_d50 = 0.03 : m_d50_def = False
        m_fc = 5.0 : m_fc_def = False
        m_wp = 27.0 : m_wp_def = False
        m_wl = 39.0 : m_wl_def = False

        ' Fields that both versions write are not reset here, so a missing attribute leaves them
        ' unchanged. Only a 1.0 file gets these defaults. Their flags are set to False, so
        ' Controlla does not check them.
        If (ver < 2.0) Then
            'valori di default per gli attributi assenti nella versione 1.0
            m_rqd = 0.0 : m_rqd_def = False
            m_mode1 = 250.0 : m_mode1_def = False
            m_modg1 = 100.0 : m_modg1_def = False
            m_conu1 = 0.25 : m_conu1_def = False
            m_modeu = 300.0 : m_modeu_def = False
            m_modgu = 100.0 : m_modgu_def = False
            m_ves = 300.0 : m_ves_def = False
            ' Liquef defaults to False, with its flag also False.
            m_liq = False : m_liq_def = False
        End If

        ' Attributes are matched by local name only, so their namespace is ignored. Unknown names
        ' fall through the Select Case without error, so extra attributes do not stop a file from
        ' loading. A malformed number or boolean makes XmlConvert throw, and the object is left
        ' partly loaded.
        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case TAG_NAME : m_nome = rdr.Value
                Case TAG_DESC : m_desc = rdr.Value
                Case TAG_H : m_h = System.Xml.XmlConvert.ToDouble(rdr.Value)

                    'classe dello strato
                Case TAG_CLA : m_cla = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), Geo.TipoTerreno)
                ' A flag attribute is named as the field tag plus "_def": "cla" gives "cla_def"
                ' and "c" gives "c_def". Renaming either constant stops existing files from
                ' restoring that value.
                Case TAG_CLA & TAG_DEF : m_cla_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'resistenza al taglio
                Case TAG_COE : m_c = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_COE & TAG_DEF : m_c_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_FI : m_fi = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_FI & TAG_DEF : m_fi_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_SU : m_su = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_SU & TAG_DEF : m_su_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_QU : m_qu = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_QU & TAG_DEF : m_qu_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'indice RQD
                Case TAG_RQD : m_rqd = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_RQD & TAG_DEF : m_rqd_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'pesi di volume
                Case TAG_GD : m_gd = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_GD & TAG_DEF : m_gd_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_GT : m_gt = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_GT & TAG_DEF : m_gt_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'rapporto di preconsolidazione
                Case TAG_OCR : m_ocr = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_OCR & TAG_DEF : m_ocr_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'moduli di deformazione
                Case TAG_MODE1 : m_mode1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_MODE1 & TAG_DEF : m_mode1_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_MODG1 : m_modg1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_MODG1 & TAG_DEF : m_modg1_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_CONU1 : m_conu1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_CONU1 & TAG_DEF : m_conu1_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_MODEU : m_modeu = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_MODEU & TAG_DEF : m_modeu_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_MODGU : m_modgu = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_MODGU & TAG_DEF : m_modgu_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'gradazione
                Case TAG_DR : m_dr = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_DR & TAG_DEF : m_dr_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_D50 : m_d50 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_D50 & TAG_DEF : m_d50_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'limiti di consistenza
                Case TAG_FC : m_fc = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_FC & TAG_DEF : m_fc_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_WP : m_wp = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_WP & TAG_DEF : m_wp_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_WL : m_wl = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_WL & TAG_DEF : m_wl_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'conducibilità idraulica
                Case TAG_KID : m_kid = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_KID & TAG_DEF : m_kid_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'velocità sismica
                Case TAG_VES : m_ves = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case TAG_VES & TAG_DEF : m_ves_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

                    'liquefazione
                Case TAG_LIQ : m_liq = System.Xml.XmlConvert.ToBoolean(rdr.Value)
                Case TAG_LIQ & TAG_DEF : m_liq_def = System.Xml.XmlConvert.ToBoolean(rdr.Value)

            End Select
        Loop

        '
        ' Legge gli elementi figli
        '
        rdr.MoveToElement()
        Dim currDepth = rdr.Depth
        rdr.Read() ' si muove al tag interno
        ' If the node after the start tag is not deeper than the element, there are no children.
        ' Both classifications then keep their current values.
        If (rdr.Depth <= currDepth) Then Exit Sub ' se non c'è termina

        ' Whitespace, comments and other non-element nodes before the first child are skipped.
        ' Getting back to the element's own depth means no child element exists.
        Do
            If (rdr.NodeType = Xml.XmlNodeType.Element) Then Exit Do ' Exit Do serve a non fare eseguire gli statement che seguono
            rdr.Read()
            If (rdr.Depth <= currDepth) Then Exit Sub
        Loop

        'classificazione di un terreno
        m_cla_ter.ConvertiDaXml(rdr, ns_uri)
        ' The first child element is always read as the soil classification, and the next one
        ' found here as the rock classification. This matches the order ConvertiInXml writes them
        ' in. Changing the order on only one side would hand each element to the wrong reader.
        Do
            If (rdr.NodeType = Xml.XmlNodeType.Element) Then Exit Do ' Exit Do serve a non fare eseguire gli statement che seguono
            rdr.Read()
            ' Getting back to the element's depth here means there is no rock element, so
            ' m_cla_roc keeps its current value.
            If (rdr.Depth <= currDepth) Then Exit Sub
        Loop

        'classificazione di una roccia
        m_cla_roc.ConvertiDaXml(rdr, ns_uri)

        '
        ' Si sposta alla fine dell'elemento
        '
        XmlConv.XmlEsciDaElemento(rdr, currDepth)

    End Sub

    ''' <summary>Nome del tag principale XML che rappresenta questo oggetto.</summary>
    ''' <param name="ns_prefix">Prefisso del namespace. Se è <c>Nothing</c>
    ''' non viene usato nessun prefisso.</param>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Nothing and an empty string both give the bare tag name. A prefix "geo" gives
        ' "geo:CtlStrato".
        If String.IsNullOrEmpty(ns_prefix) Then
            Return TAG_OBJ
        Else
            Return ns_prefix & ":" & TAG_OBJ
        End If
    End Function

#End Region

End Class
