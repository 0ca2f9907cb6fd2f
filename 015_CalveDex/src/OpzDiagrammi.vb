''' <summary>
''' Stores Boolean switches for diagram groups and for the curves inside each group, laid out under
''' the SLU, SLE and FESS headings of the field comments. The constructor turns every switch on.
''' DisegnoCompleto returns that state unchanged, and each other shared Disegno factory clears every
''' group flag except one, leaving the sub-switches of the cleared groups True. Callers query the
''' object through dispatchers keyed by TipoSollecitazione, TipoDiagrammaTensione and TipoCaso: Res
''' and Ten for a group flag, TenRes for its lim switch, TenSollIndice for one inf, sup or min
''' switch, and the Nessuno and Tutti helpers for whether none or all of those switches are set.
''' </summary>
Friend Class OpzDiagrammi

    ' SLU
    Private m_dmz As Boolean

    ''' <summary>
    ''' Sub-switches of the m_dmz group, reached only through MomZSoll and MomZRes; none of the
    ''' query methods below reads them, and Res looks at m_dmz alone.
    ''' </summary>
    Private m_dmz_s As Boolean
    Private m_dmz_r As Boolean

    Private m_dvy As Boolean

    ''' <summary>
    ''' m_dvy_s is reached only through TagYSoll; m_dvy_r1 to m_dvy_r6 are the six switches that
    ''' TagYResNessuno and TagYResTutti test together. Their property names do not follow the
    ''' numbering: r1 is TagY_VRdSS, r2 TagY_VRcd, r3 TagY_VRsd, r4 TagY_VRdCS, r5 TagY_VRdSP, r6
    ''' TagY_VRdIN.
    ''' </summary>
    Private m_dvy_s As Boolean
    Private m_dvy_r1 As Boolean
    Private m_dvy_r2 As Boolean
    Private m_dvy_r3 As Boolean
    Private m_dvy_r4 As Boolean
    Private m_dvy_r5 As Boolean
    Private m_dvy_r6 As Boolean

    ' SLE  -------------------------------------
    Private m_ddy As Boolean

    ' SLE TEN CLS  inf/sup/lim   per cada tipo
    Private m_dtcr As Boolean
    ''' <summary>
    ''' For each case the inf and sup switches are the ones read by the SollNessuno, SollTutti and
    ''' SollIndice methods (ipos 1 and 2 with idg 0). The lim switch is read only by TenClsTrRes,
    ''' and the unsuffixed flag is the group switch read by Ten.
    ''' </summary>
    Private m_dtcr_inf As Boolean
    Private m_dtcr_sup As Boolean
    Private m_dtcr_lim As Boolean
    Private m_dtcf As Boolean
    Private m_dtcf_inf As Boolean
    Private m_dtcf_sup As Boolean
    Private m_dtcf_lim As Boolean
    Private m_dtcq As Boolean
    Private m_dtcq_inf As Boolean
    Private m_dtcq_sup As Boolean
    Private m_dtcq_lim As Boolean

    ' SLE ten. cav
    Private m_dtvr As Boolean
    ''' <summary>
    ''' maxinf and maxsup answer ipos 1 and 2 in TenCavRaraSollIndice, and lim is read by TenCavRes.
    ''' Only the Rara case exists for this group, so every other TipoCaso gets the fallback value.
    ''' </summary>
    Private m_dtvr_maxinf As Boolean
    Private m_dtvr_maxsup As Boolean
    Private m_dtvr_lim As Boolean

    ' SLE perd. eff. cav
    Private m_dpe As Boolean

    ' SLE ten. cls gette  min/lim  per ogni tipo
    Private m_dtgr As Boolean
    ''' <summary>
    ''' Each case has a single min switch, returned for idg 0 by the SollIndice methods and negated
    ''' by the SollNessuno methods, plus a lim switch read by TenClsGeRes.
    ''' </summary>
    Private m_dtgr_min As Boolean
    Private m_dtgr_lim As Boolean
    Private m_dtgf As Boolean
    Private m_dtgf_min As Boolean
    Private m_dtgf_lim As Boolean
    Private m_dtgq As Boolean
    Private m_dtgq_min As Boolean
    Private m_dtgq_lim As Boolean

    ' FESS ten cls trave  inf/sup/lim per ogni tipo
    Private m_ddcr As Boolean
    ''' <summary>
    ''' Same layout as the SLE TEN CLS group: inf and sup for ipos 1 and 2, lim for FesTenClsTrRes.
    ''' The SollIndice methods of this group accept idg 1 instead of idg 0.
    ''' </summary>
    Private m_ddcr_inf As Boolean
    Private m_ddcr_sup As Boolean
    Private m_ddcr_lim As Boolean
    Private m_ddcf As Boolean
    Private m_ddcf_inf As Boolean
    Private m_ddcf_sup As Boolean
    Private m_ddcf_lim As Boolean
    Private m_ddcq As Boolean
    Private m_ddcq_inf As Boolean
    Private m_ddcq_sup As Boolean
    Private m_ddcq_lim As Boolean

    ' FESS apert cls trave  inf/sup/lim per ogni tipo
    Private m_dacr As Boolean
    ''' <summary>
    ''' inf and sup are reached by ipos 1 and 2 with no idg test at this level; TenSollIndice
    ''' applies the idg 1 check before it calls in. lim is read by FesApeClsTrRes.
    ''' </summary>
    Private m_dacr_inf As Boolean
    Private m_dacr_sup As Boolean
    Private m_dacr_lim As Boolean
    Private m_dacf As Boolean
    Private m_dacf_inf As Boolean
    Private m_dacf_sup As Boolean
    Private m_dacf_lim As Boolean
    Private m_dacq As Boolean
    Private m_dacq_inf As Boolean
    Private m_dacq_sup As Boolean
    Private m_dacq_lim As Boolean

    ''' <summary>
    ''' Returns a fresh instance in the constructor's all-True state, so every group, curve and lim
    ''' switch is on.
    ''' </summary>
    Friend Shared Function DisegnoCompleto() As OpzDiagrammi
        Return New OpzDiagrammi()
    End Function

    ''' <summary>
    ''' Starts from the all-True constructor state and clears every group flag except m_dmz. Only
    ''' group flags are cleared: the sub-switches of the disabled groups stay True, so Nessuno,
    ''' Tutti and TenRes queries on those groups still see them set. Only the group flag, read
    ''' through Ten or Res, tells a disabled group apart.
    ''' </summary>
    Friend Shared Function DisegnoSluMz() As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Same scheme as DisegnoSluMz, but it keeps only m_dvy. m_dvy_s and the six m_dvy_r switches
    ''' keep their True defaults, so TagYResTutti is True on the result.
    ''' </summary>
    Friend Shared Function DisegnoSluVy() As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Keeps only m_ddy on, which is the flag Res returns for DefY with the Rara case. All other
    ''' group flags are cleared.
    ''' </summary>
    Friend Shared Function DisegnoSluDy() As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Keeps only the m_dtcr group on. m_dtcr is not assigned here and keeps its True default.
    ''' atlim goes only to m_dtcr_lim, while inf and sup stay True. For example,
    ''' DisegnoTensClsTrRara(False) gives Ten(TensClsTrave, Rara) = True, TenRes(TensClsTrave, Rara)
    ''' = False and TenClsTrRaraSollTutti = True. Ten(TensClsTrave, Frequente) is False because
    ''' m_dtcf was cleared.
    ''' </summary>
    Friend Shared Function DisegnoTensClsTrRara(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr_lim = atlim
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Frequente counterpart of DisegnoTensClsTrRara: m_dtcf stays True from the constructor and
    ''' atlim sets only m_dtcf_lim. Every other group flag, including m_dtcr, is cleared.
    ''' </summary>
    Friend Shared Function DisegnoTensClsTrFreq(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf_lim = atlim
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Quasi_Permanente counterpart: m_dtcq stays on, atlim sets m_dtcq_lim, and all other group
    ''' flags go False.
    ''' </summary>
    Friend Shared Function DisegnoTensClsTrQPerm(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq_lim = atlim
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Keeps only m_dtvr on, with atlim deciding m_dtvr_lim. maxinf and maxsup stay True, so
    ''' TenCavRaraSollTutti is True on the result. TenCav answers only Rara, so this instance
    ''' reports the group for that case alone.
    ''' </summary>
    Friend Shared Function DisegnoTensCavRara(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr_lim = atlim
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Keeps m_dtgr on and passes atlim to m_dtgr_lim. m_dtgr_min stays True, so
    ''' TenClsGeRaraSollNessuno returns False on the result.
    ''' </summary>
    Friend Shared Function DisegnoTensClsGeRara(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr_lim = atlim
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Same as DisegnoTensClsGeRara, applied to the Frequente switches m_dtgf and m_dtgf_lim.
    ''' </summary>
    Friend Shared Function DisegnoTensClsGeFreq(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf_lim = atlim
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Same as DisegnoTensClsGeRara, applied to the Quasi_Permanente switches m_dtgq and
    ''' m_dtgq_lim.
    ''' </summary>
    Friend Shared Function DisegnoTensClsGeQPerm(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq_lim = atlim
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function


    ''' <summary>
    ''' Keeps only m_ddcr on, puts atlim on m_ddcr_lim, and leaves the inf and sup switches True.
    ''' </summary>
    Friend Shared Function DisegnoFesTenClsTrRara(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr_lim = atlim
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Frequente variant: m_ddcf stays on, atlim goes to m_ddcf_lim, and the other group flags are
    ''' cleared.
    ''' </summary>
    Friend Shared Function DisegnoFesTenClsTrFreq(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf_lim = atlim
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Quasi_Permanente variant: m_ddcq stays on and atlim goes to m_ddcq_lim.
    ''' </summary>
    Friend Shared Function DisegnoFesTenClsTrQPerm(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq_lim = atlim
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function

    ''' <summary>
    ''' Keeps only m_dacr on and puts atlim on m_dacr_lim. On the result Ten(FessApeClsTrave, Rara)
    ''' and FesApeClsTrRaraSollTutti are True, and TenRes for that case equals atlim.
    ''' </summary>
    Friend Shared Function DisegnoFesApeClsTrRara(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr_lim = atlim
        res.m_dacf = False
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Frequente variant: m_dacf stays on and atlim goes to m_dacf_lim.
    ''' </summary>
    Friend Shared Function DisegnoFesApeClsTrFreq(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf_lim = atlim
        res.m_dacq = False
        Return res
    End Function
    ''' <summary>
    ''' Quasi_Permanente variant: m_dacq stays on and atlim goes to m_dacq_lim.
    ''' </summary>
    Friend Shared Function DisegnoFesApeClsTrQPerm(ByVal atlim As Boolean) As OpzDiagrammi
        Dim res As New OpzDiagrammi()
        res.m_dmz = False
        res.m_dvy = False
        res.m_ddy = False
        res.m_dtcr = False
        res.m_dtcf = False
        res.m_dtcq = False
        res.m_dtvr = False
        res.m_dpe = False
        res.m_dtgr = False
        res.m_dtgf = False
        res.m_dtgq = False
        res.m_ddcr = False
        res.m_ddcf = False
        res.m_ddcq = False
        res.m_dacr = False
        res.m_dacf = False
        res.m_dacq_lim = atlim
        Return res
    End Function


    ''' <summary>
    ''' Sets every field to True. DisegnoCompleto returns this state unchanged and every other
    ''' factory trims it. The factories only ever assign False or atlim, so a field not set here
    ''' starts False and no factory turns it on.
    ''' </summary>
    Friend Sub New()
        ' defaults TUTTI

        ' SLU
        m_dmz = True
        m_dmz_s = True
        m_dmz_r = True

        m_dvy = True
        m_dvy_s = True
        m_dvy_r1 = True
        m_dvy_r2 = True
        m_dvy_r3 = True
        m_dvy_r4 = True
        m_dvy_r5 = True
        m_dvy_r6 = True
        ' SLE  -------------------------------------
        m_ddy = True

        ' SLE TEN CLS  inf/sup/lim   per cada tipo
        m_dtcr = True
        m_dtcr_inf = True
        m_dtcr_sup = True
        m_dtcr_lim = True

        m_dtcf = True
        m_dtcf_inf = True
        m_dtcf_sup = True
        m_dtcf_lim = True

        m_dtcq = True
        m_dtcq_inf = True
        m_dtcq_sup = True
        m_dtcq_lim = True

        ' SLE ten. cav
        m_dtvr = True
        m_dtvr_maxinf = True
        m_dtvr_maxsup = True
        m_dtvr_lim = True

        ' SLE perd. eff. cav
        m_dpe = True

        ' SLE ten. cls gette  min/lim  per ogni tipo
        m_dtgr = True
        m_dtgr_min = True
        m_dtgr_lim = True

        m_dtgf = True
        m_dtgf_min = True
        m_dtgf_lim = True

        m_dtgq = True
        m_dtgq_min = True
        m_dtgq_lim = True

        ' FESS ten cls trave  inf/sup/lim per ogni tipo
        m_ddcr = True
        m_ddcr_inf = True
        m_ddcr_sup = True
        m_ddcr_lim = True

        m_ddcf = True
        m_ddcf_inf = True
        m_ddcf_sup = True
        m_ddcf_lim = True

        m_ddcq = True
        m_ddcq_inf = True
        m_ddcq_sup = True
        m_ddcq_lim = True

        ' FESS apert cls trave  inf/sup/lim per ogni tipo
        m_dacr = True
        m_dacr_inf = True
        m_dacr_sup = True
        m_dacr_lim = True

        m_dacf = True
        m_dacf_inf = True
        m_dacf_sup = True
        m_dacf_lim = True

        m_dacq = True
        m_dacq_inf = True
        m_dacq_sup = True
        m_dacq_lim = True

    End Sub


    ''' <summary>
    ''' Group switch returned by Res for TipoSollecitazione.MomZ in the SLU case. Setting it False
    ''' does not touch m_dmz_s or m_dmz_r.
    ''' </summary>
    Friend Property MomZ() As Boolean
        Get
            Return m_dmz
        End Get
        Set(ByVal value As Boolean)
            m_dmz = value
        End Set
    End Property


    Friend Property MomZSoll() As Boolean
        Get
            Return m_dmz_s
        End Get
        Set(ByVal value As Boolean)
            m_dmz_s = value
        End Set
    End Property

    Friend Property MomZRes() As Boolean
        Get
            Return m_dmz_r
        End Get
        Set(ByVal value As Boolean)
            m_dmz_r = value
        End Set
    End Property

    ''' <summary>
    ''' Returned by Res for TipoSollecitazione.TagY in the SLU case. It is independent of the six
    ''' m_dvy_r switches, which TagYResNessuno and TagYResTutti read without checking it.
    ''' </summary>
    Friend Property TagY() As Boolean
        Get
            Return m_dvy
        End Get
        Set(ByVal value As Boolean)
            m_dvy = value
        End Set
    End Property

    Friend Property TagYSoll() As Boolean
        Get
            Return m_dvy_s
        End Get
        Set(ByVal value As Boolean)
            m_dvy_s = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by m_dvy_r1. The TagY_ properties map to the numbered fields out of order, so go by
    ''' the field named in each getter and setter.
    ''' </summary>
    Friend Property TagY_VRdSS() As Boolean
        Get
            Return m_dvy_r1
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r1 = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_dvy_r4, not m_dvy_r2, even though it is the second TagY_ property declared.
    ''' </summary>
    Friend Property TagY_VRdCS() As Boolean
        Get
            Return m_dvy_r4
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r4 = value
        End Set
    End Property

    Friend Property TagY_VRcd() As Boolean
        Get
            Return m_dvy_r2
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r2 = value
        End Set
    End Property

    Friend Property TagY_VRsd() As Boolean
        Get
            Return m_dvy_r3
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r3 = value
        End Set
    End Property

    Friend Property TagY_VRdSP() As Boolean
        Get
            Return m_dvy_r5
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r5 = value
        End Set
    End Property

    Friend Property TagY_VRdIN() As Boolean
        Get
            Return m_dvy_r6
        End Get
        Set(ByVal value As Boolean)
            m_dvy_r6 = value
        End Set
    End Property


    ''' <summary>
    ''' Returned by Res only for TipoSollecitazione.DefY with TipoCaso.Rara.
    ''' </summary>
    Friend Property DefY() As Boolean
        Get
            Return m_ddy
        End Get
        Set(ByVal value As Boolean)
            m_ddy = value
        End Set
    End Property

    ''' <summary>
    ''' Group switch returned by TenClsTr, and so by Ten(TensClsTrave, Rara). The three properties
    ''' after it hold its inf, sup and lim switches.
    ''' </summary>
    Friend Property TenClsTrRara() As Boolean
        Get
            Return m_dtcr
        End Get
        Set(ByVal value As Boolean)
            m_dtcr = value
        End Set
    End Property
    Friend Property TenClsTrRaraInf() As Boolean
        Get
            Return m_dtcr_inf
        End Get
        Set(ByVal value As Boolean)
            m_dtcr_inf = value
        End Set
    End Property
    Friend Property TenClsTrRaraSup() As Boolean
        Get
            Return m_dtcr_sup
        End Get
        Set(ByVal value As Boolean)
            m_dtcr_sup = value
        End Set
    End Property
    ''' <summary>
    ''' Same field that TenClsTrRes returns for Rara, and the one DisegnoTensClsTrRara fills from
    ''' atlim.
    ''' </summary>
    Friend Property TenClsTrRaraLim() As Boolean
        Get
            Return m_dtcr_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtcr_lim = value
        End Set
    End Property

    Friend Property TenClsTrFreq() As Boolean
        Get
            Return m_dtcf
        End Get
        Set(ByVal value As Boolean)
            m_dtcf = value
        End Set
    End Property
    Friend Property TenClsTrFreqInf() As Boolean
        Get
            Return m_dtcf_inf
        End Get
        Set(ByVal value As Boolean)
            m_dtcf_inf = value
        End Set
    End Property
    Friend Property TenClsTrFreqSup() As Boolean
        Get
            Return m_dtcf_sup
        End Get
        Set(ByVal value As Boolean)
            m_dtcf_sup = value
        End Set
    End Property
    Friend Property TenClsTrFreqLim() As Boolean
        Get
            Return m_dtcf_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtcf_lim = value
        End Set
    End Property

    Friend Property TenClsTrQPerm() As Boolean
        Get
            Return m_dtcq
        End Get
        Set(ByVal value As Boolean)
            m_dtcq = value
        End Set
    End Property
    Friend Property TenClsTrQPermInf() As Boolean
        Get
            Return m_dtcq_inf
        End Get
        Set(ByVal value As Boolean)
            m_dtcq_inf = value
        End Set
    End Property
    Friend Property TenClsTrQPermSup() As Boolean
        Get
            Return m_dtcq_sup
        End Get
        Set(ByVal value As Boolean)
            m_dtcq_sup = value
        End Set
    End Property
    Friend Property TenClsTrQPermLim() As Boolean
        Get
            Return m_dtcq_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtcq_lim = value
        End Set
    End Property

    ''' <summary>
    ''' Group switch returned by TenCav for Rara; this group has no Frequente or Quasi_Permanente
    ''' counterpart.
    ''' </summary>
    Friend Property TenCavRara() As Boolean
        Get
            Return m_dtvr
        End Get
        Set(ByVal value As Boolean)
            m_dtvr = value
        End Set
    End Property
    Friend Property TenCavRaraMaxInf() As Boolean
        Get
            Return m_dtvr_maxinf
        End Get
        Set(ByVal value As Boolean)
            m_dtvr_maxinf = value
        End Set
    End Property
    Friend Property TenCavRaraMaxSup() As Boolean
        Get
            Return m_dtvr_maxsup
        End Get
        Set(ByVal value As Boolean)
            m_dtvr_maxsup = value
        End Set
    End Property
    Friend Property TenCavRaraLim() As Boolean
        Get
            Return m_dtvr_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtvr_lim = value
        End Set
    End Property


    ''' <summary>
    ''' m_dpe is not consulted by Res, Ten or any other dispatcher in this class, so this property
    ''' is its only reader. Every factory except DisegnoCompleto sets it False.
    ''' </summary>
    Friend Property PerCav() As Boolean
        Get
            Return m_dpe
        End Get
        Set(ByVal value As Boolean)
            m_dpe = value
        End Set
    End Property

    ''' <summary>
    ''' Returned by TenClsGe for Rara. Its sub-switches are only a min and a lim, with no inf or
    ''' sup.
    ''' </summary>
    Friend Property TenClsGeRara() As Boolean
        Get
            Return m_dtgr
        End Get
        Set(ByVal value As Boolean)
            m_dtgr = value
        End Set
    End Property
    Friend Property TenClsGeRaraMin() As Boolean
        Get
            Return m_dtgr_min
        End Get
        Set(ByVal value As Boolean)
            m_dtgr_min = value
        End Set
    End Property
    Friend Property TenClsGeRaraLim() As Boolean
        Get
            Return m_dtgr_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtgr_lim = value
        End Set
    End Property

    Friend Property TenClsGeFreq() As Boolean
        Get
            Return m_dtgf
        End Get
        Set(ByVal value As Boolean)
            m_dtgf = value
        End Set
    End Property
    Friend Property TenClsGeFreqMin() As Boolean
        Get
            Return m_dtgf_min
        End Get
        Set(ByVal value As Boolean)
            m_dtgf_min = value
        End Set
    End Property
    Friend Property TenClsGeFreqLim() As Boolean
        Get
            Return m_dtgf_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtgf_lim = value
        End Set
    End Property

    Friend Property TenClsGeQPerm() As Boolean
        Get
            Return m_dtgq
        End Get
        Set(ByVal value As Boolean)
            m_dtgq = value
        End Set
    End Property
    Friend Property TenClsGeQPermMin() As Boolean
        Get
            Return m_dtgq_min
        End Get
        Set(ByVal value As Boolean)
            m_dtgq_min = value
        End Set
    End Property
    Friend Property TenClsGeQPermLim() As Boolean
        Get
            Return m_dtgq_lim
        End Get
        Set(ByVal value As Boolean)
            m_dtgq_lim = value
        End Set
    End Property


    ''' <summary>
    ''' Returned by FesTenClsTr for Rara; the FesTenClsTr properties mirror the TenClsTr ones field
    ''' for field.
    ''' </summary>
    Friend Property FesTenClsTrRara() As Boolean
        Get
            Return m_ddcr
        End Get
        Set(ByVal value As Boolean)
            m_ddcr = value
        End Set
    End Property
    Friend Property FesTenClsTrRaraInf() As Boolean
        Get
            Return m_ddcr_inf
        End Get
        Set(ByVal value As Boolean)
            m_ddcr_inf = value
        End Set
    End Property
    Friend Property FesTenClsTrRaraSup() As Boolean
        Get
            Return m_ddcr_sup
        End Get
        Set(ByVal value As Boolean)
            m_ddcr_sup = value
        End Set
    End Property
    Friend Property FesTenClsTrRaraLim() As Boolean
        Get
            Return m_ddcr_lim
        End Get
        Set(ByVal value As Boolean)
            m_ddcr_lim = value
        End Set
    End Property

    Friend Property FesTenClsTrFreq() As Boolean
        Get
            Return m_ddcf
        End Get
        Set(ByVal value As Boolean)
            m_ddcf = value
        End Set
    End Property
    Friend Property FesTenClsTrFreqInf() As Boolean
        Get
            Return m_ddcf_inf
        End Get
        Set(ByVal value As Boolean)
            m_ddcf_inf = value
        End Set
    End Property
    Friend Property FesTenClsTrFreqSup() As Boolean
        Get
            Return m_ddcf_sup
        End Get
        Set(ByVal value As Boolean)
            m_ddcf_sup = value
        End Set
    End Property
    Friend Property FesTenClsTrFreqLim() As Boolean
        Get
            Return m_ddcf_lim
        End Get
        Set(ByVal value As Boolean)
            m_ddcf_lim = value
        End Set
    End Property

    Friend Property FesTenClsTrQPerm() As Boolean
        Get
            Return m_ddcq
        End Get
        Set(ByVal value As Boolean)
            m_ddcq = value
        End Set
    End Property
    Friend Property FesTenClsTrQPermInf() As Boolean
        Get
            Return m_ddcq_inf
        End Get
        Set(ByVal value As Boolean)
            m_ddcq_inf = value
        End Set
    End Property
    Friend Property FesTenClsTrQPermSup() As Boolean
        Get
            Return m_ddcq_sup
        End Get
        Set(ByVal value As Boolean)
            m_ddcq_sup = value
        End Set
    End Property
    Friend Property FesTenClsTrQPermLim() As Boolean
        Get
            Return m_ddcq_lim
        End Get
        Set(ByVal value As Boolean)
            m_ddcq_lim = value
        End Set
    End Property


    ''' <summary>
    ''' Returned by FesApeClsTr for Rara; its inf and sup switches are indexed by ipos alone in
    ''' FesApeClsTrRaraSollIndice.
    ''' </summary>
    Friend Property FesApeClsTrRara() As Boolean
        Get
            Return m_dacr
        End Get
        Set(ByVal value As Boolean)
            m_dacr = value
        End Set
    End Property
    Friend Property FesApeClsTrRaraInf() As Boolean
        Get
            Return m_dacr_inf
        End Get
        Set(ByVal value As Boolean)
            m_dacr_inf = value
        End Set
    End Property
    Friend Property FesApeClsTrRaraSup() As Boolean
        Get
            Return m_dacr_sup
        End Get
        Set(ByVal value As Boolean)
            m_dacr_sup = value
        End Set
    End Property
    Friend Property FesApeClsTrRaraLim() As Boolean
        Get
            Return m_dacr_lim
        End Get
        Set(ByVal value As Boolean)
            m_dacr_lim = value
        End Set
    End Property


    Friend Property FesApeClsTrFreq() As Boolean
        Get
            Return m_dacf
        End Get
        Set(ByVal value As Boolean)
            m_dacf = value
        End Set
    End Property
    Friend Property FesApeClsTrFreqInf() As Boolean
        Get
            Return m_dacf_inf
        End Get
        Set(ByVal value As Boolean)
            m_dacf_inf = value
        End Set
    End Property
    Friend Property FesApeClsTrFreqSup() As Boolean
        Get
            Return m_dacf_sup
        End Get
        Set(ByVal value As Boolean)
            m_dacf_sup = value
        End Set
    End Property
    Friend Property FesApeClsTrFreqLim() As Boolean
        Get
            Return m_dacf_lim
        End Get
        Set(ByVal value As Boolean)
            m_dacf_lim = value
        End Set
    End Property


    Friend Property FesApeClsTrQPerm() As Boolean
        Get
            Return m_dacq
        End Get
        Set(ByVal value As Boolean)
            m_dacq = value
        End Set
    End Property
    Friend Property FesApeClsTrQPermInf() As Boolean
        Get
            Return m_dacq_inf
        End Get
        Set(ByVal value As Boolean)
            m_dacq_inf = value
        End Set
    End Property
    Friend Property FesApeClsTrQPermSup() As Boolean
        Get
            Return m_dacq_sup
        End Get
        Set(ByVal value As Boolean)
            m_dacq_sup = value
        End Set
    End Property
    Friend Property FesApeClsTrQPermLim() As Boolean
        Get
            Return m_dacq_lim
        End Get
        Set(ByVal value As Boolean)
            m_dacq_lim = value
        End Set
    End Property

    ''' <summary>
    ''' Each TipoSollecitazione answers for a single TipoCaso: MomZ and TagY only for SLU, DefY only
    ''' for Rara. A matching tsol with another case leaves the inner If false and drops out of the
    ''' Select to the final Return False, as does any tsol not listed. For example, Res(MomZ, Rara)
    ''' is False even when MomZ is True.
    ''' </summary>
    Friend Function Res(ByVal tsol As TipoSollecitazione, ByVal tc As TipoCaso) As Boolean
        Select Case tsol
            Case TipoSollecitazione.MomZ
                If tc = TipoCaso.SLU Then
                    Return MomZ
                End If
            Case TipoSollecitazione.TagY
                If tc = TipoCaso.SLU Then
                    Return TagY
                End If
            Case TipoSollecitazione.DefY
                If tc = TipoCaso.Rara Then
                    Return DefY
                End If
        End Select
        ' Shared fallback for unlisted types and for a type paired with a case it does not
        ' support.
        Return False
    End Function


    ''' <summary>
    ''' True only when all six m_dvy_r switches are False; any single one set makes it False. m_dvy
    ''' and m_dvy_s are not looked at, so a disabled TagY group with default sub-switches still
    ''' gives False.
    ''' </summary>
    Friend Function TagYResNessuno() As Boolean
        If _
            m_dvy_r1 OrElse
            m_dvy_r2 OrElse
            m_dvy_r3 OrElse
            m_dvy_r4 OrElse
            m_dvy_r5 OrElse
            m_dvy_r6 _
            Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' True when neither m_dtcr_inf nor m_dtcr_sup is set. The lim switch and the group flag m_dtcr
    ''' do not count, so on a DisegnoSluMz instance this still returns False.
    ''' </summary>
    Friend Function TenClsTrRaraSollNessuno() As Boolean
        If m_dtcr_inf OrElse m_dtcr_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Frequente version of the same test, on m_dtcf_inf and m_dtcf_sup.
    ''' </summary>
    Friend Function TenClsTrFreqSollNessuno() As Boolean
        If m_dtcf_inf OrElse m_dtcf_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Quasi_Permanente version, on m_dtcq_inf and m_dtcq_sup.
    ''' </summary>
    Friend Function TenClsTrQPermSollNessuno() As Boolean
        If m_dtcq_inf OrElse m_dtcq_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Tests only maxinf and maxsup; m_dtvr_lim has no effect on the result.
    ''' </summary>
    Friend Function TenCavRaraSollNessuno() As Boolean
        If m_dtvr_maxinf OrElse m_dtvr_maxsup Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The getto groups have one sub-switch each, so "none" is just the negation of the min switch.
    ''' The lim switch is left out, as with the other groups.
    ''' </summary>
    Friend Function TenClsGeRaraSollNessuno() As Boolean
        Return Not m_dtgr_min
    End Function

    Friend Function TenClsGeFreqSollNessuno() As Boolean
        Return Not m_dtgf_min
    End Function

    Friend Function TenClsGeQPermSollNessuno() As Boolean
        Return Not m_dtgq_min
    End Function


    ''' <summary>
    ''' Same rule as TenClsTrRaraSollNessuno, applied to the m_ddcr inf and sup switches.
    ''' </summary>
    Friend Function FesTenClsTrRaraSollNessuno() As Boolean
        If m_ddcr_inf OrElse m_ddcr_sup Then
            Return False
        End If
        Return True
    End Function

    Friend Function FesTenClsTrFreqSollNessuno() As Boolean
        If m_ddcf_inf OrElse m_ddcf_sup Then
            Return False
        End If
        Return True
    End Function

    Friend Function FesTenClsTrQPermSollNessuno() As Boolean
        If m_ddcq_inf OrElse m_ddcq_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same rule, applied to the m_dacr inf and sup switches.
    ''' </summary>
    Friend Function FesApeClsTrRaraSollNessuno() As Boolean
        If m_dacr_inf OrElse m_dacr_sup Then
            Return False
        End If
        Return True
    End Function
    Friend Function FesApeClsTrFreqSollNessuno() As Boolean
        If m_dacf_inf OrElse m_dacf_sup Then
            Return False
        End If
        Return True
    End Function

    Friend Function FesApeClsTrQPermSollNessuno() As Boolean
        If m_dacq_inf OrElse m_dacq_sup Then
            Return False
        End If
        Return True
    End Function
    ' --------------------------------
    Friend Function TenSollNessuno(ByVal tten As TipoDiagrammaTensione, ByVal tc As TipoCaso) As Boolean
        ' Routes to the per-group Nessuno dispatcher for tc. An unknown tten returns True, meaning
        ' nothing selected, and each per-group dispatcher also returns True for a case it does not
        ' handle. For example, TenSollNessuno(TensFeCavi, Frequente) is True whatever the m_dtvr
        ' switches hold.
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Return TenClsTrSollNessuno(tc)
            Case TipoDiagrammaTensione.TensFeCavi
                Return TenCavSollNessuno(tc)
            Case TipoDiagrammaTensione.TensClsGetto
                Return TenClsGeSollNessuno(tc)
            Case TipoDiagrammaTensione.FessTenClsTrave
                Return FesTenClsTrSollNessuno(tc)
            Case TipoDiagrammaTensione.FessApeClsTrave
                Return FesApeClsTrSollNessuno(tc)
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Picks the Rara, Frequente or Quasi_Permanente Nessuno check. Any other case, such as SLU,
    ''' counts as nothing selected and returns True.
    ''' </summary>
    Friend Function TenClsTrSollNessuno(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsTrRaraSollNessuno()
            Case TipoCaso.Frequente
                Return TenClsTrFreqSollNessuno()
            Case TipoCaso.Quasi_Permanente
                Return TenClsTrQPermSollNessuno()
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Same three-case routing over the m_ddc switches, with True as the fallback.
    ''' </summary>
    Friend Function FesTenClsTrSollNessuno(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesTenClsTrRaraSollNessuno()
            Case TipoCaso.Frequente
                Return FesTenClsTrFreqSollNessuno()
            Case TipoCaso.Quasi_Permanente
                Return FesTenClsTrQPermSollNessuno()
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Same three-case routing over the m_dac switches, with True as the fallback.
    ''' </summary>
    Friend Function FesApeClsTrSollNessuno(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesApeClsTrRaraSollNessuno()
            Case TipoCaso.Frequente
                Return FesApeClsTrFreqSollNessuno()
            Case TipoCaso.Quasi_Permanente
                Return FesApeClsTrQPermSollNessuno()
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Only Rara has switches for this group; every other case returns True.
    ''' </summary>
    Friend Function TenCavSollNessuno(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenCavRaraSollNessuno()
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Routes to the min-based checks of the m_dtg groups, with True for an unhandled case.
    ''' </summary>
    Friend Function TenClsGeSollNessuno(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsGeRaraSollNessuno()
            Case TipoCaso.Frequente
                Return TenClsGeFreqSollNessuno()
            Case TipoCaso.Quasi_Permanente
                Return TenClsGeQPermSollNessuno()
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Reports whether the group for tten and tc is on, by reading its group flag through the
    ''' per-group method. It is the counterpart of TenSollNessuno with the opposite fallback: an
    ''' unknown tten, or a case the group does not handle, gives False here but True there.
    ''' </summary>
    Friend Function Ten(ByVal tten As TipoDiagrammaTensione, ByVal tc As TipoCaso) As Boolean
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Return TenClsTr(tc)
            Case TipoDiagrammaTensione.TensFeCavi
                Return TenCav(tc)
            Case TipoDiagrammaTensione.TensClsGetto
                Return TenClsGe(tc)
            Case TipoDiagrammaTensione.FessTenClsTrave
                Return FesTenClsTr(tc)
            Case TipoDiagrammaTensione.FessApeClsTrave
                Return FesApeClsTr(tc)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Reads the group properties, not the inf, sup or lim sub-switches. SLU and any other case
    ''' give False.
    ''' </summary>
    Friend Function TenClsTr(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsTrRara
            Case TipoCaso.Frequente
                Return TenClsTrFreq
            Case TipoCaso.Quasi_Permanente
                Return TenClsTrQPerm
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Only Rara is answered; TenCav(Frequente) is False even on an all-True instance.
    ''' </summary>
    Friend Function TenCav(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenCavRara()
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Same three-case dispatch as TenClsTr, over the m_dtg group flags.
    ''' </summary>
    Friend Function TenClsGe(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsGeRara()
            Case TipoCaso.Frequente
                Return TenClsGeFreq()
            Case TipoCaso.Quasi_Permanente
                Return TenClsGeQPerm()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same three-case dispatch, over the m_ddc group flags.
    ''' </summary>
    Friend Function FesTenClsTr(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesTenClsTrRara
            Case TipoCaso.Frequente
                Return FesTenClsTrFreq
            Case TipoCaso.Quasi_Permanente
                Return FesTenClsTrQPerm
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same three-case dispatch, over the m_dac group flags.
    ''' </summary>
    Friend Function FesApeClsTr(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesApeClsTrRara
            Case TipoCaso.Frequente
                Return FesApeClsTrFreq
            Case TipoCaso.Quasi_Permanente
                Return FesApeClsTrQPerm
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' True only when all six m_dvy_r switches are True; a single False one makes it False, and a
    ''' freshly constructed instance returns True. Together with TagYResNessuno it tells all, none
    ''' or a mix apart. For example, with r1 False and the rest True, both methods return False.
    ''' </summary>
    Friend Function TagYResTutti() As Boolean
        If _
            Not m_dvy_r1 OrElse
            Not m_dvy_r2 OrElse
            Not m_dvy_r3 OrElse
            Not m_dvy_r4 OrElse
            Not m_dvy_r5 OrElse
            Not m_dvy_r6 _
            Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' True only when both m_dtcr_inf and m_dtcr_sup are set; lim does not take part.
    ''' </summary>
    Friend Function TenClsTrRaraSollTutti() As Boolean
        If Not m_dtcr_inf OrElse Not m_dtcr_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Frequente version, requiring both m_dtcf_inf and m_dtcf_sup.
    ''' </summary>
    Friend Function TenClsTrFreqSollTutti() As Boolean
        If Not m_dtcf_inf OrElse Not m_dtcf_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Quasi_Permanente version, requiring both m_dtcq_inf and m_dtcq_sup.
    ''' </summary>
    Friend Function TenClsTrQPermSollTutti() As Boolean
        If Not m_dtcq_inf OrElse Not m_dtcq_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both maxinf and maxsup must be True; m_dtvr_lim is ignored.
    ''' </summary>
    Friend Function TenCavRaraSollTutti() As Boolean
        If Not m_dtvr_maxinf OrElse Not m_dtvr_maxsup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False whatever m_dtgr_min and m_dtgr_lim hold. TenClsGeSollTutti is therefore False
    ''' for every case, even on a fresh all-True instance, while TenClsGeRaraSollNessuno can be
    ''' False at the same time.
    ''' </summary>
    Friend Function TenClsGeRaraSollTutti() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Like TenClsGeRaraSollTutti, this ignores the fields and returns False.
    ''' </summary>
    Friend Function TenClsGeFreqSollTutti() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Also returns False without reading m_dtgq_min.
    ''' </summary>
    Friend Function TenClsGeQPermSollTutti() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Both m_ddcr_inf and m_ddcr_sup must be True.
    ''' </summary>
    Friend Function FesTenClsTrRaraSollTutti() As Boolean
        If Not m_ddcr_inf OrElse Not m_ddcr_sup Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Both m_ddcf_inf and m_ddcf_sup must be True.
    ''' </summary>
    Friend Function FesTenClsTrFreqSollTutti() As Boolean
        If Not m_ddcf_inf OrElse Not m_ddcf_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both m_ddcq_inf and m_ddcq_sup must be True.
    ''' </summary>
    Friend Function FesTenClsTrQPermSollTutti() As Boolean
        If Not m_ddcq_inf OrElse Not m_ddcq_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both m_dacr_inf and m_dacr_sup must be True.
    ''' </summary>
    Friend Function FesApeClsTrRaraSollTutti() As Boolean
        If Not m_dacr_inf OrElse Not m_dacr_sup Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both m_dacf_inf and m_dacf_sup must be True.
    ''' </summary>
    Friend Function FesApeClsTrFreqSollTutti() As Boolean
        If Not m_dacf_inf OrElse Not m_dacf_sup Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Both m_dacq_inf and m_dacq_sup must be True.
    ''' </summary>
    Friend Function FesApeClsTrQPermSollTutti() As Boolean
        If Not m_dacq_inf OrElse Not m_dacq_sup Then
            Return False
        End If
        Return True
    End Function
    ' --------------------------------
    Friend Function TenClsTrSollTutti(ByVal tc As TipoCaso) As Boolean
        ' Unlike the Nessuno dispatchers, the fallback for an unhandled case here is False, so an
        ' SLU case is never reported as all selected.
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsTrRaraSollTutti()
            Case TipoCaso.Frequente
                Return TenClsTrFreqSollTutti()
            Case TipoCaso.Quasi_Permanente
                Return TenClsTrQPermSollTutti()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Three-case routing to the m_ddc Tutti checks, with False otherwise.
    ''' </summary>
    Friend Function FesTenClsTrSollTutti(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesTenClsTrRaraSollTutti()
            Case TipoCaso.Frequente
                Return FesTenClsTrFreqSollTutti()
            Case TipoCaso.Quasi_Permanente
                Return FesTenClsTrQPermSollTutti()
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Three-case routing to the m_dac Tutti checks, with False otherwise.
    ''' </summary>
    Friend Function FesApeClsTrSollTutti(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesApeClsTrRaraSollTutti()
            Case TipoCaso.Frequente
                Return FesApeClsTrFreqSollTutti()
            Case TipoCaso.Quasi_Permanente
                Return FesApeClsTrQPermSollTutti()
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Rara only; other cases give False.
    ''' </summary>
    Friend Function TenCavSollTutti(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenCavRaraSollTutti()
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Each branch reaches a method that returns False, so this returns False for every tc.
    ''' </summary>
    Friend Function TenClsGeSollTutti(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsGeRaraSollTutti()
            Case TipoCaso.Frequente
                Return TenClsGeFreqSollTutti()
            Case TipoCaso.Quasi_Permanente
                Return TenClsGeQPermSollTutti()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' idg must be 0 and ipos must be 1 or 2: ipos 1 returns m_dtcr_inf and ipos 2 returns
    ''' m_dtcr_sup. Any other pair, such as (0, 0) or (1, 1), skips both Selects and returns False.
    ''' </summary>
    Friend Function TenClsTrRaraSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 0
                Select Case ipos
                    Case 1
                        Return m_dtcr_inf
                    Case 2
                        Return m_dtcr_sup
                End Select
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Same idg 0 and ipos 1 or 2 mapping, over the m_dtcf switches.
    ''' </summary>
    Friend Function TenClsTrFreqSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 0
                Select Case ipos
                    Case 1
                        Return m_dtcf_inf
                    Case 2
                        Return m_dtcf_sup
                End Select
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Same mapping, over the m_dtcq switches.
    ''' </summary>
    Friend Function TenClsTrQPermSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 0
                Select Case ipos
                    Case 1
                        Return m_dtcq_inf
                    Case 2
                        Return m_dtcq_sup
                End Select
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Same ipos mapping as TenClsTrRaraSollIndice, but the accepted idg is 1, so idg 0 gives False
    ''' here. For example, FesTenClsTrRaraSollIndice(1, 2) returns m_ddcr_sup.
    ''' </summary>
    Friend Function FesTenClsTrRaraSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 1
                Select Case ipos
                    Case 1
                        Return m_ddcr_inf
                    Case 2
                        Return m_ddcr_sup
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' idg 1 with ipos 1 or 2, over the m_ddcf switches.
    ''' </summary>
    Friend Function FesTenClsTrFreqSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 1
                Select Case ipos
                    Case 1
                        Return m_ddcf_inf
                    Case 2
                        Return m_ddcf_sup
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' idg 1 with ipos 1 or 2, over the m_ddcq switches.
    ''' </summary>
    Friend Function FesTenClsTrQPermSollIndice(ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case idg
            Case 1
                Select Case ipos
                    Case 1
                        Return m_ddcq_inf
                    Case 2
                        Return m_ddcq_sup
                End Select
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Takes no idg argument: ipos 1 gives m_dacr_inf, ipos 2 gives m_dacr_sup, and anything else
    ''' gives False. TenSollIndice calls in only when idg is 1.
    ''' </summary>
    Friend Function FesApeClsTrRaraSollIndice(ByVal ipos As Integer) As Boolean
        Select Case ipos
            Case 1
                Return m_dacr_inf
            Case 2
                Return m_dacr_sup
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Same ipos mapping, over the m_dacf switches.
    ''' </summary>
    Friend Function FesApeClsTrFreqSollIndice(ByVal ipos As Integer) As Boolean
        Select Case ipos
            Case 1
                Return m_dacf_inf
            Case 2
                Return m_dacf_sup
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Same ipos mapping, over the m_dacq switches.
    ''' </summary>
    Friend Function FesApeClsTrQPermSollIndice(ByVal ipos As Integer) As Boolean
        Select Case ipos
            Case 1
                Return m_dacq_inf
            Case 2
                Return m_dacq_sup
        End Select
        Return False
    End Function
    ''' <summary>
    ''' ipos 1 gives maxinf, 2 gives maxsup, and any other value False. The idg 1 check is made by
    ''' TenSollIndice.
    ''' </summary>
    Friend Function TenCavRaraSollIndice(ByVal ipos As Integer) As Boolean
        Select Case ipos
            Case 1
                Return m_dtvr_maxinf
            Case 2
                Return m_dtvr_maxsup
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Only idg 0 selects m_dtgr_min. TenSollIndice reaches this only when ipos is 0.
    ''' </summary>
    Friend Function TenClsGeRaraSollIndice(ByVal idg As Integer) As Boolean
        Select Case idg
            Case 0
                Return m_dtgr_min
        End Select
        Return False
    End Function

    ''' <summary>
    ''' idg 0 selects m_dtgf_min; anything else gives False.
    ''' </summary>
    Friend Function TenClsGeFreqSollIndice(ByVal idg As Integer) As Boolean
        Select Case idg
            Case 0
                Return m_dtgf_min
        End Select
        Return False
    End Function
    ''' <summary>
    ''' idg 0 selects m_dtgq_min; anything else gives False.
    ''' </summary>
    Friend Function TenClsGeQPermSollIndice(ByVal idg As Integer) As Boolean
        Select Case idg
            Case 0
                Return m_dtgq_min
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Looks up a single curve switch by group, case and (idg, ipos) pair, and each group expects a
    ''' different pair. TensClsTrave takes idg 0 with ipos 1 or 2. FessTenClsTrave, TensFeCavi and
    ''' FessApeClsTrave take idg 1 with ipos 1 or 2. TensClsGetto takes ipos 0 with idg 0. For
    ''' example, (TensClsTrave, Frequente, 0, 2) returns m_dtcf_sup, (TensClsGetto, Rara, 0, 0)
    ''' returns m_dtgr_min, and (FessTenClsTrave, Rara, 0, 1) returns False.
    ''' </summary>
    Friend Function TenSollIndice(ByVal tten As TipoDiagrammaTensione, ByVal tc As TipoCaso, ByVal idg As Integer,
                                  ByVal ipos As Integer) As Boolean
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Return TenClsTrSollIndice(tc, idg, ipos)
            Case TipoDiagrammaTensione.TensFeCavi
                ' When idg is not 1, the If is skipped and control falls to the final Return
                ' False.
                If idg = 1 Then
                    Return TenCavSollIndice(tc, ipos)
                End If
            Case TipoDiagrammaTensione.TensClsGetto
                ' Only ipos 0 reaches the getto lookup; the idg test happens further down.
                If ipos = 0 Then
                    Return TenClsGeSollIndice(tc, idg)
                End If
            Case TipoDiagrammaTensione.FessTenClsTrave
                Return FesTenClsTrSollIndice(tc, idg, ipos)

            Case TipoDiagrammaTensione.FessApeClsTrave
                If idg = 1 Then
                    Return FesApeClsTrSollIndice(tc, ipos)
                End If
        End Select

        ' Reached for an unknown tten and for the TensFeCavi, TensClsGetto and FessApeClsTrave
        ' branches whose index test failed.
        Return False
    End Function
    ''' <summary>
    ''' Forwards idg and ipos unchanged; the idg 0 check is inside each per-case method.
    ''' </summary>
    Friend Function TenClsTrSollIndice(ByVal tc As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsTrRaraSollIndice(idg, ipos)
            Case TipoCaso.Frequente
                Return TenClsTrFreqSollIndice(idg, ipos)

            Case TipoCaso.Quasi_Permanente
                Return TenClsTrQPermSollIndice(idg, ipos)

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rara only; other cases give False before ipos is examined.
    ''' </summary>
    Friend Function TenCavSollIndice(ByVal tc As TipoCaso, ByVal ipos As Integer) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenCavRaraSollIndice(ipos)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Forwards idg only, since TenSollIndice has already required ipos to be 0.
    ''' </summary>
    Friend Function TenClsGeSollIndice(ByVal tc As TipoCaso, ByVal idg As Integer) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return TenClsGeRaraSollIndice(idg)
            Case TipoCaso.Frequente
                Return TenClsGeFreqSollIndice(idg)

            Case TipoCaso.Quasi_Permanente
                Return TenClsGeQPermSollIndice(idg)

            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Forwards both indices; the idg 1 check is inside each per-case method.
    ''' </summary>
    Friend Function FesTenClsTrSollIndice(ByVal tc As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesTenClsTrRaraSollIndice(idg, ipos)
            Case TipoCaso.Frequente
                Return FesTenClsTrFreqSollIndice(idg, ipos)

            Case TipoCaso.Quasi_Permanente
                Return FesTenClsTrQPermSollIndice(idg, ipos)

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Forwards ipos only, since TenSollIndice has already required idg to be 1.
    ''' </summary>
    Friend Function FesApeClsTrSollIndice(ByVal tc As TipoCaso, ByVal ipos As Integer) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return FesApeClsTrRaraSollIndice(ipos)

            Case TipoCaso.Frequente
                Return FesApeClsTrFreqSollIndice(ipos)

            Case TipoCaso.Quasi_Permanente
                Return FesApeClsTrQPermSollIndice(ipos)

            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns the lim switch for the group and case, the field that each atlim factory sets. It
    ''' does not consult the group flag, so on a DisegnoSluMz instance TenRes(TensClsTrave, Rara) is
    ''' still True from the constructor defaults.
    ''' </summary>
    Friend Function TenRes(ByVal tten As TipoDiagrammaTensione, ByVal tc As TipoCaso) As Boolean
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Return TenClsTrRes(tc)
            Case TipoDiagrammaTensione.TensFeCavi
                Return TenCavRes(tc)
            Case TipoDiagrammaTensione.TensClsGetto
                Return TenClsGeRes(tc)
            Case TipoDiagrammaTensione.FessTenClsTrave
                Return FesTenClsTrRes(tc)
            Case TipoDiagrammaTensione.FessApeClsTrave
                Return FesApeClsTrRes(tc)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Reads the fields directly rather than through the Lim properties; other cases give False.
    ''' </summary>
    Friend Function TenClsTrRes(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return m_dtcr_lim
            Case TipoCaso.Frequente
                Return m_dtcf_lim
            Case TipoCaso.Quasi_Permanente
                Return m_dtcq_lim
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rara only; any other case gives False.
    ''' </summary>
    Friend Function TenCavRes(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return m_dtvr_lim
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Three-case lookup of the m_dtg lim switches.
    ''' </summary>
    Friend Function TenClsGeRes(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return m_dtgr_lim
            Case TipoCaso.Frequente
                Return m_dtgf_lim
            Case TipoCaso.Quasi_Permanente
                Return m_dtgq_lim
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Three-case lookup of the m_ddc lim switches.
    ''' </summary>
    Friend Function FesTenClsTrRes(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return m_ddcr_lim
            Case TipoCaso.Frequente
                Return m_ddcf_lim
            Case TipoCaso.Quasi_Permanente
                Return m_ddcq_lim
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Three-case lookup of the m_dac lim switches.
    ''' </summary>
    Friend Function FesApeClsTrRes(ByVal tc As TipoCaso) As Boolean
        Select Case tc
            Case TipoCaso.Rara
                Return m_dacr_lim
            Case TipoCaso.Frequente
                Return m_dacf_lim
            Case TipoCaso.Quasi_Permanente
                Return m_dacq_lim
            Case Else
                Return False
        End Select
    End Function

End Class
