Imports TVT = MideVan.Geotecnica.Velocita.Tensione
Imports TAC = MideVan.Geotecnica.Accelerazione.Tipo
Imports TTF = MideVan.Geotecnica.TipoFondazione
Imports TSF = MideVan.Geotecnica.SuoloFondazione
Imports ISC.GenericUT
Imports ISC.GenericUT.StringaUT
Imports ISC.MathUT
Imports ISC.MathUT.NumeroUT
Imports ISC.MathUT.VettoreUT
Imports ISC.GeomUT
Imports ISC.DlgListUT
Imports ISC.ItemUT
Imports IS1.CfgFinestraUT
Imports IS1.DiaryFileUT
Imports IS1.RegSettingsUT
Imports ISC.WinUT.AtiveXUT
Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello
    '
    '
    '
#Region "Classe interne RisVerifiche"
    ''' <summary>
    ''' Classe contenente il risultato di una verifica
    ''' </summary>
    Partial Friend Class RisVerifiche
        Implements ICloneable, IXmlConvertibile
        '
        '
        Friend Sub New()
            ' Numbers and flags would already default to 0.0 and False; these assignments make
            ' the starting state explicit. Each point field is set to G2dPunto.Zero rather
            ' than left at its type default.
            m_rq_B = 0.0
            ' The constructor, Equals and the property list all take the fields in the same order:
            ' the rq_ fields, then the d and nd blocks, then the rv_, rdv_ and rndv_ groups.
            ' Adding a field at the matching spot in each list keeps them easy to compare.
            m_rq_L = 0.0
            m_rq_D = 0.0
            ' Each of the rd_ letters M, N and H has an rnd_ field with the same letter a few
            ' lines below. The two triples are set, compared and exposed separately, so a value
            ' written to one never shows up in the other.
            m_rd_M = 0.0
            m_rd_N = 0.0
            m_rd_H = 0.0
            ' Each point field starts from the same G2dPunto.Zero, so two freshly built results
            ' hold the same starting value in every point slot and compare equal before anything
            ' is filled in.
            m_rdq_pa = G2dPunto.Zero
            ' The s0 and s1 numbers each have a point field with the same stem plus p. Number and
            ' point are stored, compared and exposed as separate fields, and nothing in this class
            ' keeps them consistent with each other.
            m_rdq_s0 = 0.0
            m_rdq_s0p = G2dPunto.Zero
            m_rdq_s1 = 0.0
            m_rdq_s1p = G2dPunto.Zero
            m_rdq_e = 0.0
            ' Brid is a Double stored beside the two points BrP0 and BrP1. As with s0 and s0p, no
            ' code in this class links the number to the points, so a caller changing one must set
            ' the others itself.
            m_rdq_Brid = 0.0
            m_rdq_BrP0 = G2dPunto.Zero
            m_rdq_BrP1 = G2dPunto.Zero
            m_rnd_M = 0.0
            m_rnd_N = 0.0
            m_rnd_H = 0.0
            ' The rndq_ block from pa to BrP1 follows the rdq_ block above field for field: four
            ' Doubles and five points in the same order and with the same stems.
            m_rndq_pa = G2dPunto.Zero
            m_rndq_s0 = 0.0
            m_rndq_s0p = G2dPunto.Zero
            m_rndq_s1 = 0.0
            m_rndq_s1p = G2dPunto.Zero
            m_rndq_e = 0.0
            m_rndq_Brid = 0.0
            m_rndq_BrP0 = G2dPunto.Zero
            m_rndq_BrP1 = G2dPunto.Zero
            ' Both ese flags start False, as do the four ok flags further down. So every flag
            ' in a result that was never filled in reads False.
            m_rd_ese = False
            m_rnd_ese = False
            ' z1H and z1P pair a Double with a point, like s0 and s0p. Both the rdq_ and the rndq_
            ' blocks carry this pair.
            m_rdq_z1H = 0.0
            m_rdq_z1P = G2dPunto.Zero
            ' The rdq_ block holds three qlim fields (g, c and q), while the rndq_ block further
            ' down holds only qlimc and qlimq. A value stored through RdqQLimg therefore has no
            ' rndq_ counterpart.
            m_rdq_qapp = 0.0
            m_rdq_qlimg = 0.0
            m_rdq_qlimc = 0.0
            m_rdq_qlimq = 0.0
            m_rdq_qamm = 0.0
            ' Ir, Irc and Irs1v0 exist only in the rdq_ block. Irc is reached from outside through
            ' RdqIrCrit, whose name does not follow the field.
            m_rdq_Ir = 0.0
            m_rdq_Irc = 0.0
            m_rdq_Irs1v0 = 0.0
            ' fi, coe, g1 and q1 exist only in the rdq_ block. The rndq_ block instead holds su,
            ' gt and qt, and Equals compares each block by its own names.
            m_rdq_fi = 0.0
            m_rdq_coe = 0.0
            m_rdq_g1 = 0.0
            m_rdq_q1 = 0.0
            ' The rdq_ factor fields come in letter-suffixed runs. The q run and the c run each
            ' have eight members (N, s, d, i, b, g, p, h), while the g run below has seven.
            m_rdq_Nq = 0.0
            m_rdq_sq = 0.0
            m_rdq_dq = 0.0
            m_rdq_iq = 0.0
            m_rdq_bq = 0.0
            m_rdq_gq = 0.0
            m_rdq_pq = 0.0
            m_rdq_hq = 0.0
            m_rdq_Nc = 0.0
            m_rdq_sc = 0.0
            m_rdq_dc = 0.0
            m_rdq_ic = 0.0
            m_rdq_bc = 0.0
            m_rdq_gc = 0.0
            m_rdq_pc = 0.0
            m_rdq_hc = 0.0
            ' The g run has no d member, unlike the q and c runs. Adding one would take a new line
            ' here, a new check in Equals and a new property.
            m_rdq_Ng = 0.0
            m_rdq_sg = 0.0
            m_rdq_ig = 0.0
            m_rdq_bg = 0.0
            m_rdq_gg = 0.0
            m_rdq_pg = 0.0
            m_rdq_hg = 0.0
            ' Each of the four ok flags closes its own block (rdq_, rndq_, rdv_, rndv_). In Equals
            ' each one is likewise the last check of its block.
            m_rdq_ok = False
            m_rndq_z1H = 0.0
            m_rndq_z1P = G2dPunto.Zero
            m_rndq_qapp = 0.0
            m_rndq_qlimc = 0.0
            m_rndq_qlimq = 0.0
            m_rndq_qamm = 0.0
            ' su, gt and qt appear only in the rndq_ block. They take the place that fi, coe, g1
            ' and q1 hold in the rdq_ block.
            m_rndq_su = 0.0
            m_rndq_gt = 0.0
            m_rndq_qt = 0.0
            ' The rndq_ c run has six members (N, s, d, i, b and g), without the p and h members
            ' of the rdq_ c run. qg follows it as a single field rather than a full run.
            m_rndq_Nc = 0.0
            m_rndq_sc = 0.0
            m_rndq_dc = 0.0
            m_rndq_ic = 0.0
            m_rndq_bc = 0.0
            m_rndq_gc = 0.0
            m_rndq_qg = 0.0
            m_rndq_ok = False
            ' The rv_ fields carry neither the d nor the nd marker and exist once each, unlike the
            ' rdv_ and rndv_ pair that follows.
            m_rv_xl = 0.0
            m_rv_zl0 = 0.0
            m_rv_zl1 = 0.0
            ' rdv_ holds six Doubles and a flag, while rndv_ holds only a, vbamm, vlamm and its
            ' flag. d, cph and kph have no rndv_ copy.
            m_rdv_a = 0.0
            m_rdv_d = 0.0
            m_rdv_cph = 0.0
            m_rdv_kph = 0.0
            m_rdv_vbamm = 0.0
            m_rdv_vlamm = 0.0
            m_rdv_ok = False
            m_rndv_a = 0.0
            m_rndv_vbamm = 0.0
            m_rndv_vlamm = 0.0
            m_rndv_ok = False
        End Sub
        '
        Public Overloads Overrides Function Equals(ByVal obj As [Object]) As Boolean
            ' A Nothing argument returns False rather than throwing.
            If obj Is Nothing Then Return False
            ' TypeOf also accepts instances of any class derived from RisVerifiche, since this
            ' class is not sealed; such an object compares equal when all the fields below
            ' match.
            If Not TypeOf (obj) Is ModSuperFond.RisVerifiche Then Return False
            ' DirectCast cannot fail here, because the TypeOf check above has already passed.
            Dim oth As ModSuperFond.RisVerifiche = DirectCast(obj, ModSuperFond.RisVerifiche)
            ' Doubles are compared exactly with <>, with no tolerance, so two results that
            ' differ only by rounding count as unequal. A field holding NaN makes an instance
            ' unequal even to its own clone, because NaN <> NaN is True; 0.0 and -0.0 count as
            ' equal. Fields are checked in declaration order, so the two lists can be read
            ' side by side to spot a field left out.
            If Me.m_rq_B <> oth.m_rq_B Then Return False
            ' Each check returns at the first mismatch. The order of the checks therefore changes
            ' only how many fields are read, not the answer. For example, two results that differ
            ' only in RdqHg, 1.0 against 1.0000001, pass every check until m_rdq_hg and return
            ' False there.
            If Me.m_rq_L <> oth.m_rq_L Then Return False
            If Me.m_rq_D <> oth.m_rq_D Then Return False
            ' The rd_ and rnd_ triples are compared field by field under their own names. A result
            ' whose rd_ and rnd_ values are swapped compares unequal to the original unless the
            ' swapped values happen to be equal.
            If Me.m_rd_M <> oth.m_rd_M Then Return False
            If Me.m_rd_N <> oth.m_rd_N Then Return False
            If Me.m_rd_H <> oth.m_rd_H Then Return False
            ' Point fields go through G2dPunto.Equals rather than <>, so their equality
            ' follows whatever rule that type defines, not the exact Double comparison used
            ' for the numbers.
            If Not Me.m_rdq_pa.Equals(oth.m_rdq_pa) Then Return False
            ' Each number and its paired point are checked separately, so a result can match on
            ' m_rdq_s0 and still differ on m_rdq_s0p.
            If Me.m_rdq_s0 <> oth.m_rdq_s0 Then Return False
            If Not Me.m_rdq_s0p.Equals(oth.m_rdq_s0p) Then Return False
            If Me.m_rdq_s1 <> oth.m_rdq_s1 Then Return False
            If Not Me.m_rdq_s1p.Equals(oth.m_rdq_s1p) Then Return False
            If Me.m_rdq_e <> oth.m_rdq_e Then Return False
            If Me.m_rdq_Brid <> oth.m_rdq_Brid Then Return False
            If Not Me.m_rdq_BrP0.Equals(oth.m_rdq_BrP0) Then Return False
            If Not Me.m_rdq_BrP1.Equals(oth.m_rdq_BrP1) Then Return False
            ' The nd block is compared with the same pattern as the d block above: <> for numbers
            ' and G2dPunto.Equals for points.
            If Me.m_rnd_M <> oth.m_rnd_M Then Return False
            If Me.m_rnd_N <> oth.m_rnd_N Then Return False
            If Me.m_rnd_H <> oth.m_rnd_H Then Return False
            ' As with m_rdq_pa, this point is compared through G2dPunto.Equals rather than <>.
            If Not Me.m_rndq_pa.Equals(oth.m_rndq_pa) Then Return False
            If Me.m_rndq_s0 <> oth.m_rndq_s0 Then Return False
            If Not Me.m_rndq_s0p.Equals(oth.m_rndq_s0p) Then Return False
            If Me.m_rndq_s1 <> oth.m_rndq_s1 Then Return False
            If Not Me.m_rndq_s1p.Equals(oth.m_rndq_s1p) Then Return False
            If Me.m_rndq_e <> oth.m_rndq_e Then Return False
            If Me.m_rndq_Brid <> oth.m_rndq_Brid Then Return False
            If Not Me.m_rndq_BrP0.Equals(oth.m_rndq_BrP0) Then Return False
            If Not Me.m_rndq_BrP1.Equals(oth.m_rndq_BrP1) Then Return False
            ' The flags are part of equality too: two results with the same numbers but a
            ' different flag are unequal.
            If Me.m_rd_ese <> oth.m_rd_ese Then Return False
            If Me.m_rnd_ese <> oth.m_rnd_ese Then Return False
            '.
            If Me.m_rdq_z1H <> oth.m_rdq_z1H Then Return False
            If Not Me.m_rdq_z1P.Equals(oth.m_rdq_z1P) Then Return False
            If Me.m_rdq_qapp <> oth.m_rdq_qapp Then Return False
            If Me.m_rdq_qlimg <> oth.m_rdq_qlimg Then Return False
            If Me.m_rdq_qlimc <> oth.m_rdq_qlimc Then Return False
            If Me.m_rdq_qlimq <> oth.m_rdq_qlimq Then Return False
            If Me.m_rdq_qamm <> oth.m_rdq_qamm Then Return False
            ' Irc is checked here by its field name, while callers reach the same value through
            ' RdqIrCrit.
            If Me.m_rdq_Ir <> oth.m_rdq_Ir Then Return False
            If Me.m_rdq_Irc <> oth.m_rdq_Irc Then Return False
            If Me.m_rdq_Irs1v0 <> oth.m_rdq_Irs1v0 Then Return False
            If Me.m_rdq_fi <> oth.m_rdq_fi Then Return False
            If Me.m_rdq_coe <> oth.m_rdq_coe Then Return False
            If Me.m_rdq_g1 <> oth.m_rdq_g1 Then Return False
            If Me.m_rdq_q1 <> oth.m_rdq_q1 Then Return False
            If Me.m_rdq_Nq <> oth.m_rdq_Nq Then Return False
            If Me.m_rdq_sq <> oth.m_rdq_sq Then Return False
            If Me.m_rdq_dq <> oth.m_rdq_dq Then Return False
            If Me.m_rdq_iq <> oth.m_rdq_iq Then Return False
            If Me.m_rdq_bq <> oth.m_rdq_bq Then Return False
            If Me.m_rdq_gq <> oth.m_rdq_gq Then Return False
            If Me.m_rdq_pq <> oth.m_rdq_pq Then Return False
            If Me.m_rdq_hq <> oth.m_rdq_hq Then Return False
            If Me.m_rdq_Nc <> oth.m_rdq_Nc Then Return False
            If Me.m_rdq_sc <> oth.m_rdq_sc Then Return False
            If Me.m_rdq_dc <> oth.m_rdq_dc Then Return False
            If Me.m_rdq_ic <> oth.m_rdq_ic Then Return False
            If Me.m_rdq_bc <> oth.m_rdq_bc Then Return False
            If Me.m_rdq_gc <> oth.m_rdq_gc Then Return False
            If Me.m_rdq_pc <> oth.m_rdq_pc Then Return False
            If Me.m_rdq_hc <> oth.m_rdq_hc Then Return False
            '
            If Me.m_rdq_Ng <> oth.m_rdq_Ng Then Return False
            If Me.m_rdq_sg <> oth.m_rdq_sg Then Return False
            If Me.m_rdq_ig <> oth.m_rdq_ig Then Return False
            If Me.m_rdq_bg <> oth.m_rdq_bg Then Return False
            If Me.m_rdq_gg <> oth.m_rdq_gg Then Return False
            If Me.m_rdq_pg <> oth.m_rdq_pg Then Return False
            If Me.m_rdq_hg <> oth.m_rdq_hg Then Return False
            ' Worked case: two fresh results are equal. Setting RdqOk = True on one of them leaves
            ' every number at 0.0, yet Equals returns False here.
            If Me.m_rdq_ok <> oth.m_rdq_ok Then Return False
            '
            If Me.m_rndq_z1H <> oth.m_rndq_z1H Then Return False
            If Not Me.m_rndq_z1P.Equals(oth.m_rndq_z1P) Then Return False
            If Me.m_rndq_qapp <> oth.m_rndq_qapp Then Return False
            If Me.m_rndq_qlimc <> oth.m_rndq_qlimc Then Return False
            If Me.m_rndq_qlimq <> oth.m_rndq_qlimq Then Return False
            If Me.m_rndq_qamm <> oth.m_rndq_qamm Then Return False
            ' su, gt and qt have no rdq_ counterparts, so they are compared only against the same
            ' fields of the other object.
            If Me.m_rndq_su <> oth.m_rndq_su Then Return False
            If Me.m_rndq_gt <> oth.m_rndq_gt Then Return False
            If Me.m_rndq_qt <> oth.m_rndq_qt Then Return False
            If Me.m_rndq_Nc <> oth.m_rndq_Nc Then Return False
            If Me.m_rndq_sc <> oth.m_rndq_sc Then Return False
            If Me.m_rndq_dc <> oth.m_rndq_dc Then Return False
            If Me.m_rndq_ic <> oth.m_rndq_ic Then Return False
            If Me.m_rndq_bc <> oth.m_rndq_bc Then Return False
            If Me.m_rndq_gc <> oth.m_rndq_gc Then Return False
            ' qg is a single field with no run around it, and it is compared just before the rndq_
            ' flag.
            If Me.m_rndq_qg <> oth.m_rndq_qg Then Return False
            If Me.m_rndq_ok <> oth.m_rndq_ok Then Return False
            '
            If Me.m_rv_xl <> oth.m_rv_xl Then Return False
            If Me.m_rv_zl0 <> oth.m_rv_zl0 Then Return False
            If Me.m_rv_zl1 <> oth.m_rv_zl1 Then Return False
            ' The rdv_ checks include d, cph and kph, which the rndv_ group below lacks.
            If Me.m_rdv_a <> oth.m_rdv_a Then Return False
            If Me.m_rdv_d <> oth.m_rdv_d Then Return False
            If Me.m_rdv_cph <> oth.m_rdv_cph Then Return False
            If Me.m_rdv_kph <> oth.m_rdv_kph Then Return False
            If Me.m_rdv_vbamm <> oth.m_rdv_vbamm Then Return False
            If Me.m_rdv_vlamm <> oth.m_rdv_vlamm Then Return False
            If Me.m_rdv_ok <> oth.m_rdv_ok Then Return False
            '
            If Me.m_rndv_a <> oth.m_rndv_a Then Return False
            If Me.m_rndv_vbamm <> oth.m_rndv_vbamm Then Return False
            If Me.m_rndv_vlamm <> oth.m_rndv_vlamm Then Return False
            ' Reaching Return True below means every listed field matched, since every earlier
            ' check returns at the first difference.
            If Me.m_rndv_ok <> oth.m_rndv_ok Then Return False
            '
            Return True
        End Function
        '
        Private Function ICloneable_Clone() As [Object] Implements ICloneable.Clone
            ' The ICloneable entry point only forwards to the typed Clone, so both ways of
            ' copying always give the same result.
            Return Clone()
        End Function
        '
        Public Shadows Function Clone() As RisVerifiche
            ' MemberwiseClone copies every field one by one, so any field added later is
            ' carried into the copy with no change here. It is a shallow copy: the G2dPunto
            ' fields are assigned as they stand and are not cloned on their own.
            Return DirectCast(Me.MemberwiseClone(), RisVerifiche)
        End Function
        '
        Friend Property RqB() As Double
            Get
                ' Like every property in this class, RqB stores and returns its field with no
                ' check. Negative, zero, infinite or NaN values pass straight through, and a
                ' stored NaN makes Equals return False even against a clone.
                Return m_rq_B
            End Get
            Set(ByVal value As Double)
                m_rq_B = value
            End Set
        End Property
        ''' <summary>
        ''' All properties are Friend, so only code in the same assembly can read or fill a result.
        ''' Each property maps to exactly one field, with the name differences noted at RdqIrCrit
        ''' and the Psi properties.
        ''' </summary>
        Friend Property RqL() As Double
            Get
                Return m_rq_L
            End Get
            Set(ByVal value As Double)
                m_rq_L = value
            End Set
        End Property
        Friend Property RqD() As Double
            Get
                Return m_rq_D
            End Get
            Set(ByVal value As Double)
                m_rq_D = value
            End Set
        End Property
        ''' <summary>
        ''' RdM stores into m_rd_M only. The nd value with the same letter is set through RndM.
        ''' </summary>
        Friend Property RdM() As Double
            Get
                Return m_rd_M
            End Get
            Set(ByVal value As Double)
                m_rd_M = value
            End Set
        End Property
        Friend Property RdN() As Double
            Get
                Return m_rd_N
            End Get
            Set(ByVal value As Double)
                m_rd_N = value
            End Set
        End Property
        Friend Property RdH() As Double
            Get
                Return m_rd_H
            End Get
            Set(ByVal value As Double)
                m_rd_H = value
            End Set
        End Property
        ''' <summary>
        ''' Point setters keep the value as given. The copy made by Clone holds the same point
        ''' values as the source.
        ''' </summary>
        Friend Property RdqPa() As G2dPunto
            Get
                Return m_rdq_pa
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_pa = value
            End Set
        End Property
        ''' <summary>
        ''' Setting RdqS0 leaves RdqS0p as it was. A caller that changes the number must set the
        ''' point itself if both should change.
        ''' </summary>
        Friend Property RdqS0() As Double
            Get
                Return m_rdq_s0
            End Get
            Set(ByVal value As Double)
                m_rdq_s0 = value
            End Set
        End Property
        Friend Property RdqS0p() As G2dPunto
            Get
                Return m_rdq_s0p
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_s0p = value
            End Set
        End Property
        Friend Property RdqS1() As Double
            Get
                Return m_rdq_s1
            End Get
            Set(ByVal value As Double)
                m_rdq_s1 = value
            End Set
        End Property
        Friend Property RdqS1p() As G2dPunto
            Get
                Return m_rdq_s1p
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_s1p = value
            End Set
        End Property
        Friend Property RdqE() As Double
            Get
                Return m_rdq_e
            End Get
            Set(ByVal value As Double)
                m_rdq_e = value
            End Set
        End Property
        ''' <summary>
        ''' RdqBrid, RdqBrP0 and RdqBrP1 are independent setters. Writing one does not touch the
        ''' other two.
        ''' </summary>
        Friend Property RdqBrid() As Double
            Get
                Return m_rdq_Brid
            End Get
            Set(ByVal value As Double)
                m_rdq_Brid = value
            End Set
        End Property
        Friend Property RdqBrP0() As G2dPunto
            Get
                Return m_rdq_BrP0
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_BrP0 = value
            End Set
        End Property
        Friend Property RdqBrP1() As G2dPunto
            Get
                Return m_rdq_BrP1
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_BrP1 = value
            End Set
        End Property
        '
        Friend Property RndM() As Double
            Get
                ' RndM returns m_rnd_M, which has its own slot and its own Equals check, separate
                ' from m_rd_M.
                Return m_rnd_M
            End Get
            Set(ByVal value As Double)
                m_rnd_M = value
            End Set
        End Property
        Friend Property RndN() As Double
            Get
                Return m_rnd_N
            End Get
            Set(ByVal value As Double)
                m_rnd_N = value
            End Set
        End Property
        Friend Property RndH() As Double
            Get
                Return m_rnd_H
            End Get
            Set(ByVal value As Double)
                m_rnd_H = value
            End Set
        End Property
        ''' <summary>
        ''' RndqPa holds a point, like RdqPa, and keeps the value as given.
        ''' </summary>
        Friend Property RndqPa() As G2dPunto
            Get
                Return m_rndq_pa
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_pa = value
            End Set
        End Property
        Friend Property RndqS0() As Double
            Get
                Return m_rndq_s0
            End Get
            Set(ByVal value As Double)
                m_rndq_s0 = value
            End Set
        End Property
        Friend Property RndqS0p() As G2dPunto
            Get
                Return m_rndq_s0p
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_s0p = value
            End Set
        End Property
        Friend Property RndqS1() As Double
            Get
                Return m_rndq_s1
            End Get
            Set(ByVal value As Double)
                m_rndq_s1 = value
            End Set
        End Property
        Friend Property RndqS1p() As G2dPunto
            Get
                Return m_rndq_s1p
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_s1p = value
            End Set
        End Property
        Friend Property RndqE() As Double
            Get
                Return m_rndq_e
            End Get
            Set(ByVal value As Double)
                m_rndq_e = value
            End Set
        End Property
        Friend Property RndqBrid() As Double
            Get
                Return m_rndq_Brid
            End Get
            Set(ByVal value As Double)
                m_rndq_Brid = value
            End Set
        End Property
        Friend Property RndqBrP0() As G2dPunto
            Get
                Return m_rndq_BrP0
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_BrP0 = value
            End Set
        End Property
        Friend Property RndqBrP1() As G2dPunto
            Get
                Return m_rndq_BrP1
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_BrP1 = value
            End Set
        End Property
        '
        Friend Property RdEse() As Boolean
            Get
                ' RdEse returns a stored flag. Nothing in this class reads it to decide which
                ' other fields are filled or compared, and Equals checks every field whatever the
                ' flag holds.
                Return m_rd_ese
            End Get
            Set(ByVal value As Boolean)
                m_rd_ese = value
            End Set
        End Property
        Friend Property RndEse() As Boolean
            Get
                Return m_rnd_ese
            End Get
            Set(ByVal value As Boolean)
                m_rnd_ese = value
            End Set
        End Property
        '.
        Friend Property RdqZ1H() As Double
            Get
                Return m_rdq_z1H
            End Get
            Set(ByVal value As Double)
                m_rdq_z1H = value
            End Set
        End Property
        Friend Property RdqZ1P() As G2dPunto
            Get
                Return m_rdq_z1P
            End Get
            Set(ByVal value As G2dPunto)
                m_rdq_z1P = value
            End Set
        End Property
        ''' <summary>
        ''' RdqQapp and RndqQapp are separate fields, so the d and nd values can differ freely.
        ''' </summary>
        Friend Property RdqQapp() As Double
            Get
                Return m_rdq_qapp
            End Get
            Set(ByVal value As Double)
                m_rdq_qapp = value
            End Set
        End Property
        ''' <summary>
        ''' Only the rdq_ block has a qlimg field. The nd side has no RndqQLimg property.
        ''' </summary>
        Friend Property RdqQLimg() As Double
            Get
                Return m_rdq_qlimg
            End Get
            Set(ByVal value As Double)
                m_rdq_qlimg = value
            End Set
        End Property
        Friend Property RdqQLimc() As Double
            Get
                Return m_rdq_qlimc
            End Get
            Set(ByVal value As Double)
                m_rdq_qlimc = value
            End Set
        End Property
        Friend Property RdqQLimq() As Double
            Get
                Return m_rdq_qlimq
            End Get
            Set(ByVal value As Double)
                m_rdq_qlimq = value
            End Set
        End Property
        Friend Property RdqQamm() As Double
            Get
                Return m_rdq_qamm
            End Get
            Set(ByVal value As Double)
                m_rdq_qamm = value
            End Set
        End Property
        Friend Property RdqIr() As Double
            Get
                Return m_rdq_Ir
            End Get
            Set(ByVal value As Double)
                m_rdq_Ir = value
            End Set
        End Property
        ''' <summary>
        ''' RdqIrCrit reads and writes m_rdq_Irc; the property name and the field name differ,
        ''' so trace this value by the field name.
        ''' </summary>
        Friend Property RdqIrCrit() As Double
            Get
                ' The getter returns m_rdq_Irc directly, so RdqIrCrit and the field always hold
                ' the same value.
                Return m_rdq_Irc
            End Get
            Set(ByVal value As Double)
                m_rdq_Irc = value
            End Set
        End Property
        ''' <summary>
        ''' RdqIrS1v0 has no rndq_ counterpart.
        ''' </summary>
        Friend Property RdqIrS1v0() As Double
            Get
                Return m_rdq_Irs1v0
            End Get
            Set(ByVal value As Double)
                m_rdq_Irs1v0 = value
            End Set
        End Property
        Friend Property RdqFi() As Double
            Get
                Return m_rdq_fi
            End Get
            Set(ByVal value As Double)
                m_rdq_fi = value
            End Set
        End Property
        Friend Property RdqCoe() As Double
            Get
                Return m_rdq_coe
            End Get
            Set(ByVal value As Double)
                m_rdq_coe = value
            End Set
        End Property
        Friend Property RdqG1() As Double
            Get
                Return m_rdq_g1
            End Get
            Set(ByVal value As Double)
                m_rdq_g1 = value
            End Set
        End Property
        Friend Property RdqQ1() As Double
            Get
                Return m_rdq_q1
            End Get
            Set(ByVal value As Double)
                m_rdq_q1 = value
            End Set
        End Property
        ''' <summary>
        ''' RdqNq opens the eight-property q run, which ends with RdqHq.
        ''' </summary>
        Friend Property RdqNq() As Double
            Get
                Return m_rdq_Nq
            End Get
            Set(ByVal value As Double)
                m_rdq_Nq = value
            End Set
        End Property
        Friend Property RdqSq() As Double
            Get
                Return m_rdq_sq
            End Get
            Set(ByVal value As Double)
                m_rdq_sq = value
            End Set
        End Property
        Friend Property RdqDq() As Double
            Get
                Return m_rdq_dq
            End Get
            Set(ByVal value As Double)
                m_rdq_dq = value
            End Set
        End Property
        Friend Property RdqIq() As Double
            Get
                Return m_rdq_iq
            End Get
            Set(ByVal value As Double)
                m_rdq_iq = value
            End Set
        End Property
        Friend Property RdqBq() As Double
            Get
                Return m_rdq_bq
            End Get
            Set(ByVal value As Double)
                m_rdq_bq = value
            End Set
        End Property
        Friend Property RdqGq() As Double
            Get
                Return m_rdq_gq
            End Get
            Set(ByVal value As Double)
                m_rdq_gq = value
            End Set
        End Property
        ''' <summary>
        ''' RdqPsiq reads and writes m_rdq_pq. In the same way, RdqPsic maps to m_rdq_pc and
        ''' RdqPsig maps to m_rdq_pg.
        ''' </summary>
        Friend Property RdqPsiq() As Double
            Get
                Return m_rdq_pq
            End Get
            Set(ByVal value As Double)
                m_rdq_pq = value
            End Set
        End Property
        Friend Property RdqHq() As Double
            Get
                Return m_rdq_hq
            End Get
            Set(ByVal value As Double)
                m_rdq_hq = value
            End Set
        End Property
        ''' <summary>
        ''' RdqNc opens the eight-property c run, which ends with RdqHc.
        ''' </summary>
        Friend Property RdqNc() As Double
            Get
                Return m_rdq_Nc
            End Get
            Set(ByVal value As Double)
                m_rdq_Nc = value
            End Set
        End Property
        Friend Property RdqSc() As Double
            Get
                Return m_rdq_sc
            End Get
            Set(ByVal value As Double)
                m_rdq_sc = value
            End Set
        End Property
        Friend Property RdqDc() As Double
            Get
                Return m_rdq_dc
            End Get
            Set(ByVal value As Double)
                m_rdq_dc = value
            End Set
        End Property
        Friend Property RdqIc() As Double
            Get
                Return m_rdq_ic
            End Get
            Set(ByVal value As Double)
                m_rdq_ic = value
            End Set
        End Property
        Friend Property RdqBc() As Double
            Get
                Return m_rdq_bc
            End Get
            Set(ByVal value As Double)
                m_rdq_bc = value
            End Set
        End Property
        Friend Property RdqGc() As Double
            Get
                Return m_rdq_gc
            End Get
            Set(ByVal value As Double)
                m_rdq_gc = value
            End Set
        End Property
        ''' <summary>
        ''' RdqPsic maps to m_rdq_pc, not to a field named Psic.
        ''' </summary>
        Friend Property RdqPsic() As Double
            Get
                Return m_rdq_pc
            End Get
            Set(ByVal value As Double)
                m_rdq_pc = value
            End Set
        End Property
        Friend Property RdqHc() As Double
            Get
                Return m_rdq_hc
            End Get
            Set(ByVal value As Double)
                m_rdq_hc = value
            End Set
        End Property
        '
        Friend Property RdqNg() As Double
            Get
                ' RdqNg opens the g run, which goes from Ng to Hg without a RdqDg property.
                Return m_rdq_Ng
            End Get
            Set(ByVal value As Double)
                m_rdq_Ng = value
            End Set
        End Property
        Friend Property RdqSg() As Double
            Get
                Return m_rdq_sg
            End Get
            Set(ByVal value As Double)
                m_rdq_sg = value
            End Set
        End Property
        Friend Property RdqIg() As Double
            Get
                Return m_rdq_ig
            End Get
            Set(ByVal value As Double)
                m_rdq_ig = value
            End Set
        End Property
        Friend Property RdqBg() As Double
            Get
                Return m_rdq_bg
            End Get
            Set(ByVal value As Double)
                m_rdq_bg = value
            End Set
        End Property
        Friend Property RdqGg() As Double
            Get
                Return m_rdq_gg
            End Get
            Set(ByVal value As Double)
                m_rdq_gg = value
            End Set
        End Property
        ''' <summary>
        ''' RdqPsig maps to m_rdq_pg, not to a field named Psig.
        ''' </summary>
        Friend Property RdqPsig() As Double
            Get
                Return m_rdq_pg
            End Get
            Set(ByVal value As Double)
                m_rdq_pg = value
            End Set
        End Property
        Friend Property RdqHg() As Double
            Get
                Return m_rdq_hg
            End Get
            Set(ByVal value As Double)
                m_rdq_hg = value
            End Set
        End Property
        ''' <summary>
        ''' RdqOk is a plain stored flag. Nothing in this class sets it from the other values,
        ''' so it stays False until a caller assigns it.
        ''' </summary>
        Friend Property RdqOk() As Boolean
            Get
                Return m_rdq_ok
            End Get
            Set(ByVal value As Boolean)
                m_rdq_ok = value
            End Set
        End Property
        '
        Friend Property RndqZ1H() As Double
            Get
                ' RndqZ1H starts the nd block of properties, which mirrors the rdq_ z1 pair but
                ' not the full rdq_ list.
                Return m_rndq_z1H
            End Get
            Set(ByVal value As Double)
                m_rndq_z1H = value
            End Set
        End Property
        Friend Property RndqZ1P() As G2dPunto
            Get
                Return m_rndq_z1P
            End Get
            Set(ByVal value As G2dPunto)
                m_rndq_z1P = value
            End Set
        End Property
        Friend Property RndqQapp() As Double
            Get
                Return m_rndq_qapp
            End Get
            Set(ByVal value As Double)
                m_rndq_qapp = value
            End Set
        End Property
        ''' <summary>
        ''' RndqQlimc writes lim in lower case, while the rdq_ property is RdqQLimc. Visual Basic
        ''' identifiers are case-insensitive, so either spelling in calling code reaches the same
        ''' property.
        ''' </summary>
        Friend Property RndqQlimc() As Double
            Get
                Return m_rndq_qlimc
            End Get
            Set(ByVal value As Double)
                m_rndq_qlimc = value
            End Set
        End Property
        Friend Property RndqQlimq() As Double
            Get
                Return m_rndq_qlimq
            End Get
            Set(ByVal value As Double)
                m_rndq_qlimq = value
            End Set
        End Property
        Friend Property RndqQamm() As Double
            Get
                Return m_rndq_qamm
            End Get
            Set(ByVal value As Double)
                m_rndq_qamm = value
            End Set
        End Property
        ''' <summary>
        ''' RndqSu, RndqGt and RndqQt expose the three fields that only the rndq_ block has.
        ''' </summary>
        Friend Property RndqSu() As Double
            Get
                Return m_rndq_su
            End Get
            Set(ByVal value As Double)
                m_rndq_su = value
            End Set
        End Property
        Friend Property RndqGt() As Double
            Get
                Return m_rndq_gt
            End Get
            Set(ByVal value As Double)
                m_rndq_gt = value
            End Set
        End Property
        Friend Property RndqQt() As Double
            Get
                Return m_rndq_qt
            End Get
            Set(ByVal value As Double)
                m_rndq_qt = value
            End Set
        End Property
        ''' <summary>
        ''' RndqNc opens the six-property rndq_ c run, which ends with RndqGc and has no Psi or H
        ''' member.
        ''' </summary>
        Friend Property RndqNc() As Double
            Get
                Return m_rndq_Nc
            End Get
            Set(ByVal value As Double)
                m_rndq_Nc = value
            End Set
        End Property
        Friend Property RndqSc() As Double
            Get
                Return m_rndq_sc
            End Get
            Set(ByVal value As Double)
                m_rndq_sc = value
            End Set
        End Property
        Friend Property RndqDc() As Double
            Get
                Return m_rndq_dc
            End Get
            Set(ByVal value As Double)
                m_rndq_dc = value
            End Set
        End Property
        Friend Property RndqIc() As Double
            Get
                Return m_rndq_ic
            End Get
            Set(ByVal value As Double)
                m_rndq_ic = value
            End Set
        End Property
        Friend Property RndqBc() As Double
            Get
                Return m_rndq_bc
            End Get
            Set(ByVal value As Double)
                m_rndq_bc = value
            End Set
        End Property
        Friend Property RndqGc() As Double
            Get
                Return m_rndq_gc
            End Get
            Set(ByVal value As Double)
                m_rndq_gc = value
            End Set
        End Property
        ''' <summary>
        ''' RndqQg is the last Double of the rndq_ block, followed only by RndqOk.
        ''' </summary>
        Friend Property RndqQg() As Double
            Get
                Return m_rndq_qg
            End Get
            Set(ByVal value As Double)
                m_rndq_qg = value
            End Set
        End Property
        ''' <summary>
        ''' RndqOk is a plain stored flag, like RdqOk, and is never derived from the stored
        ''' values here.
        ''' </summary>
        Friend Property RndqOk() As Boolean
            Get
                Return m_rndq_ok
            End Get
            Set(ByVal value As Boolean)
                m_rndq_ok = value
            End Set
        End Property
        '
        Friend Property RvXl() As Double
            Get
                ' RvXl, RvZl0 and RvZl1 have one field each, with no d or nd copy, so the same
                ' values serve both result sets.
                Return m_rv_xl
            End Get
            Set(ByVal value As Double)
                m_rv_xl = value
            End Set
        End Property
        Friend Property RvZl0() As Double
            Get
                Return m_rv_zl0
            End Get
            Set(ByVal value As Double)
                m_rv_zl0 = value
            End Set
        End Property
        Friend Property RvZl1() As Double
            Get
                Return m_rv_zl1
            End Get
            Set(ByVal value As Double)
                m_rv_zl1 = value
            End Set
        End Property
        '
        Friend Property RdvA() As Double
            Get
                ' RdvA and RndvA write to different fields, so setting one leaves the other at its
                ' constructor value of 0.0.
                Return m_rdv_a
            End Get
            Set(ByVal value As Double)
                m_rdv_a = value
            End Set
        End Property
        Friend Property RdvD() As Double
            Get
                Return m_rdv_d
            End Get
            Set(ByVal value As Double)
                m_rdv_d = value
            End Set
        End Property
        Friend Property RdvCph() As Double
            Get
                ' RdvCph and RdvKph have no rndv_ counterparts.
                Return m_rdv_cph
            End Get
            Set(ByVal value As Double)
                m_rdv_cph = value
            End Set
        End Property
        Friend Property RdvKph() As Double
            Get
                Return m_rdv_kph
            End Get
            Set(ByVal value As Double)
                m_rdv_kph = value
            End Set
        End Property
        Friend Property RdvVbamm() As Double
            Get
                Return m_rdv_vbamm
            End Get
            Set(ByVal value As Double)
                m_rdv_vbamm = value
            End Set
        End Property
        Friend Property RdvVlamm() As Double
            Get
                Return m_rdv_vlamm
            End Get
            Set(ByVal value As Double)
                m_rdv_vlamm = value
            End Set
        End Property
        ''' <summary>
        ''' RdvOk is a plain stored flag, set only by callers.
        ''' </summary>
        Friend Property RdvOk() As Boolean
            Get
                Return m_rdv_ok
            End Get
            Set(ByVal value As Boolean)
                m_rdv_ok = value
            End Set
        End Property
        '
        Friend Property RndvA() As Double
            Get
                ' RndvA opens the smallest group: three Doubles and a flag.
                Return m_rndv_a
            End Get
            Set(ByVal value As Double)
                m_rndv_a = value
            End Set
        End Property
        Friend Property RndvVbamm() As Double
            Get
                Return m_rndv_vbamm
            End Get
            Set(ByVal value As Double)
                m_rndv_vbamm = value
            End Set
        End Property
        Friend Property RndvVlamm() As Double
            Get
                Return m_rndv_vlamm
            End Get
            Set(ByVal value As Double)
                m_rndv_vlamm = value
            End Set
        End Property
        ''' <summary>
        ''' RndvOk is a plain stored flag, set only by callers.
        ''' </summary>
        Friend Property RndvOk() As Boolean
            Get
                Return m_rndv_ok
            End Get
            Set(ByVal value As Boolean)
                ' Like the other three ok flags, RndvOk starts False in the constructor and
                ' changes only when a caller assigns it.
                m_rndv_ok = value
            End Set
        End Property
        '
    End Class
#End Region
End Class
