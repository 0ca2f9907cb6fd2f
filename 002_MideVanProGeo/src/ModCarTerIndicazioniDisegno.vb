''' <summary>
''' Holds a serializable set of drawing options layered on top of Model.IndicazioniDisegno: two
''' element indices, a long run of three-state Nullable(Of Boolean) flags and five Single
''' coefficients. The copy constructor copies every field after the base part and Clone relies on
''' it, DisattivaTutto puts the same fields into an explicit "off" state, and Equals compares the
''' base part first and then each field in turn. The = and &lt;&gt; operators route through Equals,
''' so anyone adding a field must extend the copy constructor, DisattivaTutto and Equals together,
''' or clones and comparisons will silently ignore it.
''' </summary>
<Serializable()>
Public Class ModCarTerIndicazioniDisegno
    Inherits Model.IndicazioniDisegno


    'INDICE ELEMENTI
    Private m_ispt As Integer = -1
    ''' <summary>
    ''' Both element indices start at -1, and DisattivaTutto puts them back to -1. That makes -1 the
    ''' value this class uses for "no element chosen", while the properties accept any Integer.
    ''' </summary>
    Private m_icpt As Integer = -1

    'VARIABILI
    Private m_dquz As Nullable(Of Boolean) = Nothing
    ''' <summary>
    ''' Every flag starts as Nothing, which is a third state distinct from False. A new instance
    ''' therefore differs under Equals from one that has been through DisattivaTutto, because that
    ''' method writes False.
    ''' </summary>
    Private m_dstr As Nullable(Of Boolean) = Nothing
    Private m_dstp As Nullable(Of Boolean) = Nothing
    Private m_dstq As Nullable(Of Boolean) = Nothing
    Private m_dstl As Nullable(Of Boolean) = Nothing
    Private m_dstd As Nullable(Of Boolean) = Nothing
    Private m_dfal As Nullable(Of Boolean) = Nothing
    Private m_dtev As Nullable(Of Boolean) = Nothing
    ''' <summary>
    ''' Flags with the m_dpst_ prefix back the Spt* properties, and those with m_dcpt_ back the Cpt*
    ''' properties. Names ending in z back the *Quote properties and names ending in s back the
    ''' *Strato properties.
    ''' </summary>
    Private m_dpst_n As Nullable(Of Boolean) = Nothing
    Private m_dpst_n160 As Nullable(Of Boolean) = Nothing
    Private m_dpst_cdrz As Nullable(Of Boolean) = Nothing
    Private m_dpst_cdrs As Nullable(Of Boolean) = Nothing
    Private m_dpst_cfiz As Nullable(Of Boolean) = Nothing
    Private m_dpst_cfis As Nullable(Of Boolean) = Nothing
    Private m_dpst_csuz As Nullable(Of Boolean) = Nothing
    Private m_dpst_csus As Nullable(Of Boolean) = Nothing
    Private m_dpst_cvsz As Nullable(Of Boolean) = Nothing
    Private m_dpst_cvss As Nullable(Of Boolean) = Nothing
    Private m_dcpt_qc As Nullable(Of Boolean) = Nothing
    Private m_dcpt_qt As Nullable(Of Boolean) = Nothing
    Private m_dcpt_fs As Nullable(Of Boolean) = Nothing
    Private m_dcpt_ft As Nullable(Of Boolean) = Nothing
    Private m_dcpt_u As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cdrz As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cdrs As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cfiz As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cfis As Nullable(Of Boolean) = Nothing
    Private m_dcpt_csuz As Nullable(Of Boolean) = Nothing
    Private m_dcpt_csus As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cvsz As Nullable(Of Boolean) = Nothing
    Private m_dcpt_cvss As Nullable(Of Boolean) = Nothing
    ''' <summary>
    ''' The coefficients default to 1.0, the same value DisattivaTutto restores. Equals compares
    ''' them exactly, so a value such as 0.99999994 counts as different from 1.0.
    ''' </summary>
    Private m_ctx_tno As Single = 1.0
    Private m_ctx_tpi As Single = 1.0
    Private m_ctx_tmp As Single = 1.0
    Private m_csg_st1dv As Single = 1.0
    Private m_csg_st2dv As Single = 1.0


#Region "Variabili"

    ''' <summary>
    ''' A new instance keeps the declared initializers: indices -1, all flags Nothing and all
    ''' coefficients 1.0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only the base part is taken from id, and this class's own fields keep their initial values.
    ''' Overloads are chosen by static type, so a ModCarTerIndicazioniDisegno passed through a
    ''' variable typed Model.IndicazioniDisegno lands here and its extended settings are not copied.
    ''' </summary>
    Public Sub New(ByVal id As Model.IndicazioniDisegno)
        MyBase.New(id)
    End Sub

    ''' <summary>
    ''' This copy constructor is what Clone calls. Every field is either Integer, Single or
    ''' Nullable(Of Boolean), all value types, so the copy shares no mutable state with id for these
    ''' fields.
    ''' </summary>
    Public Sub New(ByVal id As ModCarTerIndicazioniDisegno)
        MyBase.New(id)

        ' Indices are copied first and then the flag groups in declaration order. The order has no
        ' effect on the result, but keeping it aligned with the field list makes a missing field
        ' easy to spot.
        m_ispt = id.m_ispt
        m_icpt = id.m_icpt

        m_dquz = id.m_dquz
        m_dstr = id.m_dstr
        m_dstp = id.m_dstp
        m_dstq = id.m_dstq
        m_dstl = id.m_dstl
        m_dstd = id.m_dstd
        m_dfal = id.m_dfal
        m_dtev = id.m_dtev

        ' The Spt flag group is copied here, including a Nothing value, which passes through
        ' unchanged.
        m_dpst_n = id.m_dpst_n
        m_dpst_n160 = id.m_dpst_n160
        m_dpst_cdrz = id.m_dpst_cdrz
        m_dpst_cdrs = id.m_dpst_cdrs
        m_dpst_cfiz = id.m_dpst_cfiz
        m_dpst_cfis = id.m_dpst_cfis
        m_dpst_csuz = id.m_dpst_csuz
        m_dpst_csus = id.m_dpst_csus
        m_dpst_cvsz = id.m_dpst_cvsz
        m_dpst_cvss = id.m_dpst_cvss

        ' The Cpt flag group is copied here, again keeping the Nothing/False/True distinction.
        m_dcpt_qc = id.m_dcpt_qc
        m_dcpt_qt = id.m_dcpt_qt
        m_dcpt_fs = id.m_dcpt_fs
        m_dcpt_ft = id.m_dcpt_ft
        m_dcpt_u = id.m_dcpt_u
        m_dcpt_cdrz = id.m_dcpt_cdrz
        m_dcpt_cdrs = id.m_dcpt_cdrs
        m_dcpt_cfiz = id.m_dcpt_cfiz
        m_dcpt_cfis = id.m_dcpt_cfis
        m_dcpt_csuz = id.m_dcpt_csuz
        m_dcpt_csus = id.m_dcpt_csus
        m_dcpt_cvsz = id.m_dcpt_cvsz
        m_dcpt_cvss = id.m_dcpt_cvss

        ' The coefficients are copied exactly, with no clamping or rounding.
        m_ctx_tno = id.m_ctx_tno
        m_ctx_tpi = id.m_ctx_tpi
        m_ctx_tmp = id.m_ctx_tmp

        m_csg_st1dv = id.m_csg_st1dv
        m_csg_st2dv = id.m_csg_st2dv

    End Sub

    'INDICE ELEMENTI
    Public Property IndiceSpt() As Integer
        Get
            Return m_ispt
        End Get
        Set(ByVal value As Integer)
            m_ispt = value
        End Set
    End Property
    ''' <summary>
    ''' The setter does no range check, so any Integer is stored. Only -1 has a meaning visible in
    ''' this class, as the initial and reset value.
    ''' </summary>
    Public Property IndiceCpt() As Integer
        Get
            Return m_icpt
        End Get
        Set(ByVal value As Integer)
            m_icpt = value
        End Set
    End Property

    'DISEGNO
    Public Property Quote() As Nullable(Of Boolean)
        Get
            Return m_dquz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dquz = value
        End Set
    End Property
    ''' <summary>
    ''' Like all flag properties, this one reads and writes its field directly. Assigning Nothing
    ''' restores the initial undecided state rather than turning the option off.
    ''' </summary>
    Public Property Stratigrafia() As Nullable(Of Boolean)
        Get
            Return m_dstr
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dstr = value
        End Set
    End Property
    Public Property PotenzaStrati() As Nullable(Of Boolean)
        Get
            Return m_dstp
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dstp = value
        End Set
    End Property
    Public Property QuoteStrati() As Nullable(Of Boolean)
        Get
            Return m_dstq
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dstq = value
        End Set
    End Property
    Public Property LitotipoStrati() As Nullable(Of Boolean)
        Get
            Return m_dstl
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dstl = value
        End Set
    End Property
    Public Property DescrizioneStrati() As Nullable(Of Boolean)
        Get
            Return m_dstd
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dstd = value
        End Set
    End Property
    Public Property Falda() As Nullable(Of Boolean)
        Get
            Return m_dfal
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dfal = value
        End Set
    End Property
    Public Property TensioniVerticali() As Nullable(Of Boolean)
        Get
            Return m_dtev
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dtev = value
        End Set
    End Property

    ''' <summary>
    ''' The Spt flags go through the m_dpst_ fields. Setting a property here changes what Equals
    ''' compares for that field and nothing else.
    ''' </summary>
    Public Property SptN() As Nullable(Of Boolean)
        Get
            Return m_dpst_n
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_n = value
        End Set
    End Property
    Public Property SptN160() As Nullable(Of Boolean)
        Get
            Return m_dpst_n160
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_n160 = value
        End Set
    End Property

    ''' <summary>
    ''' Each Spt interval option comes as a pair, one Quote property and one Strato property, each
    ''' backed by its own field. Setting one half of a pair leaves the other half untouched.
    ''' </summary>
    Public Property SptIntDrQuote() As Nullable(Of Boolean)
        Get
            Return m_dpst_cdrz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cdrz = value
        End Set
    End Property
    Public Property SptIntDrStrato() As Nullable(Of Boolean)
        Get
            Return m_dpst_cdrs
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cdrs = value
        End Set
    End Property

    Public Property SptIntFiQuote() As Nullable(Of Boolean)
        Get
            Return m_dpst_cfiz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cfiz = value
        End Set
    End Property
    Public Property SptIntFiStrato() As Nullable(Of Boolean)
        Get
            Return m_dpst_cfis
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cfis = value
        End Set
    End Property

    Public Property SptIntSuQuote() As Nullable(Of Boolean)
        Get
            Return m_dpst_csuz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_csuz = value
        End Set
    End Property
    Public Property SptIntSuStrato() As Nullable(Of Boolean)
        Get
            Return m_dpst_csus
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_csus = value
        End Set
    End Property

    Public Property SptIntVsQuote() As Nullable(Of Boolean)
        Get
            Return m_dpst_cvsz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cvsz = value
        End Set
    End Property
    Public Property SptIntVsStrato() As Nullable(Of Boolean)
        Get
            Return m_dpst_cvss
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dpst_cvss = value
        End Set
    End Property

    ''' <summary>
    ''' The Cpt flags mirror the Spt group, but have five single-value options before the
    ''' Quote/Strato pairs.
    ''' </summary>
    Public Property CptQc() As Nullable(Of Boolean)
        Get
            Return m_dcpt_qc
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_qc = value
        End Set
    End Property
    Public Property CptQt() As Nullable(Of Boolean)
        Get
            Return m_dcpt_qt
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_qt = value
        End Set
    End Property
    Public Property CptFs() As Nullable(Of Boolean)
        Get
            Return m_dcpt_fs
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_fs = value
        End Set
    End Property
    Public Property CptFt() As Nullable(Of Boolean)
        Get
            Return m_dcpt_ft
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_ft = value
        End Set
    End Property
    Public Property CptU() As Nullable(Of Boolean)
        Get
            Return m_dcpt_u
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_u = value
        End Set
    End Property

    ''' <summary>
    ''' The Cpt Quote/Strato pairs are independent fields, just like their Spt counterparts.
    ''' </summary>
    Public Property CptIntDrQuote() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cdrz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cdrz = value
        End Set
    End Property
    Public Property CptIntDrStrato() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cdrs
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cdrs = value
        End Set
    End Property

    Public Property CptIntFiQuote() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cfiz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cfiz = value
        End Set
    End Property
    Public Property CptIntFiStrato() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cfis
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cfis = value
        End Set
    End Property

    Public Property CptIntSuQuote() As Nullable(Of Boolean)
        Get
            Return m_dcpt_csuz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_csuz = value
        End Set
    End Property
    Public Property CptIntSuStrato() As Nullable(Of Boolean)
        Get
            Return m_dcpt_csus
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_csus = value
        End Set
    End Property

    Public Property CptIntVsQuote() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cvsz
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cvsz = value
        End Set
    End Property
    Public Property CptIntVsStrato() As Nullable(Of Boolean)
        Get
            Return m_dcpt_cvss
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            m_dcpt_cvss = value
        End Set
    End Property

    ''' <summary>
    ''' The coefficient setters store any Single unchanged, including 0, negative values or NaN. Any
    ''' validation has to happen in the caller.
    ''' </summary>
    Public Property CoeDisTesNo() As Single
        Get
            Return m_ctx_tno
        End Get
        Set(ByVal value As Single)
            m_ctx_tno = value
        End Set
    End Property
    Public Property CoeDisTesPi() As Single
        Get
            Return m_ctx_tpi
        End Get
        Set(ByVal value As Single)
            m_ctx_tpi = value
        End Set
    End Property
    Public Property CoeDisTesMp() As Single
        Get
            Return m_ctx_tmp
        End Get
        Set(ByVal value As Single)
            m_ctx_tmp = value
        End Set
    End Property

    ''' <summary>
    ''' This and CoeSpeDiaV2 are plain accessors over m_csg_st1dv and m_csg_st2dv, initialized and
    ''' reset to 1.0.
    ''' </summary>
    Public Property CoeSpeDiaV1() As Single
        Get
            Return m_csg_st1dv
        End Get
        Set(ByVal value As Single)
            m_csg_st1dv = value
        End Set
    End Property
    Public Property CoeSpeDiaV2() As Single
        Get
            Return m_csg_st2dv
        End Get
        Set(ByVal value As Single)
            m_csg_st2dv = value
        End Set
    End Property

    ''' <summary>
    ''' The method resets only the fields declared in this class and does not call MyBase. The
    ''' indices go back to -1 and the coefficients to 1.0, as in a new instance, but the flags
    ''' become False rather than Nothing. The result is therefore an explicit "everything off" state
    ''' that is not Equal to a freshly constructed object.
    ''' </summary>
    Public Overloads Sub DisattivaTutto()
        'INDICE ELEMENTI
        m_ispt = -1
        m_icpt = -1

        'DISEGNO
        m_dquz = False
        m_dstr = False
        m_dstp = False
        m_dstq = False
        m_dstl = False
        m_dstd = False
        m_dfal = False
        m_dtev = False

        m_dpst_n = False
        m_dpst_n160 = False
        m_dpst_cdrz = False
        m_dpst_cdrs = False
        m_dpst_cfiz = False
        m_dpst_cfis = False
        m_dpst_csuz = False
        m_dpst_csus = False
        m_dpst_cvsz = False
        m_dpst_cvss = False

        m_dcpt_qc = False
        m_dcpt_qt = False
        m_dcpt_fs = False
        m_dcpt_ft = False
        m_dcpt_u = False
        m_dcpt_cdrz = False
        m_dcpt_cdrs = False
        m_dcpt_cfiz = False
        m_dcpt_cfis = False
        m_dcpt_csuz = False
        m_dcpt_csus = False
        m_dcpt_cvsz = False
        m_dcpt_cvss = False

        ' The coefficients return to the same 1.0 they were initialized with.
        m_ctx_tno = 1.0
        m_ctx_tpi = 1.0
        m_ctx_tmp = 1.0

        m_csg_st1dv = 1.0
        m_csg_st2dv = 1.0

    End Sub

    ''' <summary>
    ''' The copy is returned through the Model.IndicazioniBase type, so callers must cast it back to
    ''' reach the properties declared here. Because it goes through the copy constructor, the clone
    ''' compares Equal to the original as long as no coefficient is NaN.
    ''' </summary>
    Public Overrides Function Clone() As Model.IndicazioniBase
        Return New ModCarTerIndicazioniDisegno(Me)
    End Function

#End Region


    ''' <summary>
    ''' The base comparison runs first, then a type test, then the fields in declaration groups. The
    ''' method returns False at the first difference and True only when every field matches.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False

        ' The Nothing and type checks guard the CType below. Because TypeOf also accepts
        ' subclasses, an instance of a derived type can compare Equal on these fields alone.
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot ModCarTerIndicazioniDisegno Then Return False

        Dim my_obj As ModCarTerIndicazioniDisegno = CType(obj, ModCarTerIndicazioniDisegno)

        ' Indices are compared as plain Integers, so -1 matches only -1.
        If m_icpt <> my_obj.m_icpt Then Return False
        If m_ispt <> my_obj.m_ispt Then Return False

        ' Nullable.Equals treats two Nothing values as equal and Nothing versus a value as
        ' unequal. A flag that is Nothing on one side and False on the other therefore makes
        ' Equals return False.
        If Not Nullable.Equals(m_dquz, my_obj.m_dquz) Then Return False

        If Not Nullable.Equals(m_dstr, my_obj.m_dstr) Then Return False
        If Not Nullable.Equals(m_dstp, my_obj.m_dstp) Then Return False
        If Not Nullable.Equals(m_dstq, my_obj.m_dstq) Then Return False
        If Not Nullable.Equals(m_dstl, my_obj.m_dstl) Then Return False
        If Not Nullable.Equals(m_dstd, my_obj.m_dstd) Then Return False

        If Not Nullable.Equals(m_dfal, my_obj.m_dfal) Then Return False

        If Not Nullable.Equals(m_dtev, my_obj.m_dtev) Then Return False

        ' The Spt flags are compared one by one, following the order of the copy constructor.
        If Not Nullable.Equals(m_dpst_n, my_obj.m_dpst_n) Then Return False
        If Not Nullable.Equals(m_dpst_n160, my_obj.m_dpst_n160) Then Return False
        If Not Nullable.Equals(m_dpst_cdrz, my_obj.m_dpst_cdrz) Then Return False
        If Not Nullable.Equals(m_dpst_cdrs, my_obj.m_dpst_cdrs) Then Return False
        If Not Nullable.Equals(m_dpst_cfiz, my_obj.m_dpst_cfiz) Then Return False
        If Not Nullable.Equals(m_dpst_cfis, my_obj.m_dpst_cfis) Then Return False
        If Not Nullable.Equals(m_dpst_csuz, my_obj.m_dpst_csuz) Then Return False
        If Not Nullable.Equals(m_dpst_csus, my_obj.m_dpst_csus) Then Return False
        If Not Nullable.Equals(m_dpst_cvsz, my_obj.m_dpst_cvsz) Then Return False
        If Not Nullable.Equals(m_dpst_cvss, my_obj.m_dpst_cvss) Then Return False

        ' The Cpt single-value flags are compared with the same three-state rule.
        If Not Nullable.Equals(m_dcpt_qc, my_obj.m_dcpt_qc) Then Return False
        If Not Nullable.Equals(m_dcpt_qt, my_obj.m_dcpt_qt) Then Return False
        If Not Nullable.Equals(m_dcpt_fs, my_obj.m_dcpt_fs) Then Return False
        If Not Nullable.Equals(m_dcpt_ft, my_obj.m_dcpt_ft) Then Return False
        If Not Nullable.Equals(m_dcpt_u, my_obj.m_dcpt_u) Then Return False

        ' The Cpt Quote/Strato pairs are compared last among the flags.
        If Not Nullable.Equals(m_dcpt_cdrz, my_obj.m_dcpt_cdrz) Then Return False
        If Not Nullable.Equals(m_dcpt_cdrs, my_obj.m_dcpt_cdrs) Then Return False
        If Not Nullable.Equals(m_dcpt_cfiz, my_obj.m_dcpt_cfiz) Then Return False
        If Not Nullable.Equals(m_dcpt_cfis, my_obj.m_dcpt_cfis) Then Return False
        If Not Nullable.Equals(m_dcpt_csuz, my_obj.m_dcpt_csuz) Then Return False
        If Not Nullable.Equals(m_dcpt_csus, my_obj.m_dcpt_csus) Then Return False
        If Not Nullable.Equals(m_dcpt_cvsz, my_obj.m_dcpt_cvsz) Then Return False
        If Not Nullable.Equals(m_dcpt_cvss, my_obj.m_dcpt_cvss) Then Return False

        ' The Single coefficients use exact inequality with no tolerance. A NaN on either side
        ' makes <> True, so an object holding NaN is not Equal even to its own clone.
        If m_ctx_tno <> my_obj.m_ctx_tno Then Return False
        If m_ctx_tpi <> my_obj.m_ctx_tpi Then Return False
        If m_ctx_tmp <> my_obj.m_ctx_tmp Then Return False

        If m_csg_st1dv <> my_obj.m_csg_st1dv Then Return False
        If m_csg_st2dv <> my_obj.m_csg_st2dv Then Return False

        Return True
    End Function


    ''' <summary>
    ''' The operator delegates to Equals, so both check the same fields. A left operand that is
    ''' Nothing gives True only when the right operand is also Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal a As ModCarTerIndicazioniDisegno, ByVal b As ModCarTerIndicazioniDisegno) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>
    ''' Defining &lt;&gt; as the negation of = keeps the two operators consistent, including for
    ''' Nothing operands.
    ''' </summary>
    Public Shared Operator <>(ByVal a As ModCarTerIndicazioniDisegno, ByVal b As ModCarTerIndicazioniDisegno) As Boolean
        Return Not (a = b)
    End Operator

End Class
