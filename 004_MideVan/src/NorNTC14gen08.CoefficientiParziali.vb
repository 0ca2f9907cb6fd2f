' Holds editable tables of partial safety coefficients. Each class stores its values in private
' Double fields named by column and effect, and exposes them through indexed properties keyed by
' enums such as TipoEffetto, TipoSLU, ColonnaAzione, ColonnaMateriale and ColonnaResistenza. A
' table gets its values from a private Predefinita when built without a source table. Its
' read-only flag is fixed at construction, and ImpostaValoriPredefiniti and ImpostaValoriUnitari
' (every coefficient to 1.0) reset it unless that flag is set. Copy constructors duplicate the
' fields of another table and either inherit its flag or take a new one. Getters return 0.0 for
' action coefficients and 1.0 for material and resistance coefficients when the key matches no
' case.
Partial Public Module NorNTC14gen08
    Partial Public Class TabellaCap6p2pI
        ''' <summary>
        ''' EQU row: the getters show that suffix f holds the favourable value and suffix s the
        ''' unfavourable one. There is one pair each for G1, G2 and Q, and the STR and GEO rows
        ''' below use the same layout.
        ''' </summary>
        Private m_equ_gg1f As Double, m_equ_gg1s As Double, m_equ_gg2f As Double,
                m_equ_gg2s As Double, m_equ_gqif As Double, m_equ_gqis As Double
        ''' <summary>
        ''' STR fields are what the ColonnaAzione.A1 overloads read and write.
        ''' </summary>
        Private m_str_gg1f As Double, m_str_gg1s As Double, m_str_gg2f As Double,
                m_str_gg2s As Double, m_str_gqif As Double, m_str_gqis As Double
        ''' <summary>
        ''' GEO fields are reached both through TipoSLU.GEO and through ColonnaAzione.A2.
        ''' </summary>
        Private m_geo_gg1f As Double, m_geo_gg1s As Double, m_geo_gg2f As Double,
                m_geo_gg2s As Double, m_geo_gqif As Double, m_geo_gqis As Double
        ''' <summary>
        ''' Default property, so tab(te, ca) reads it. It maps column A1 to the STR row and A2 to
        ''' the GEO row of the TipoSLU overload, so the EQU row can only be reached by passing a
        ''' TipoSLU.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        Return GammaG1(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        Return GammaG1(te, TipoSLU.GEO)
                End Select
                ' A ColonnaAzione other than A1 or A2 yields 0.0 instead of an error.
                Return 0.0
            End Get
            Set(value As Double)
                ' Any column other than A1 or A2 leaves the table unchanged without raising an
                ' error.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaG1(te, TipoSLU.STR) = value
                    Case ColonnaAzione.A2
                        GammaG1(te, TipoSLU.GEO) = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Two nested Select blocks pick one of six fields by effect and limit state. For example,
        ''' after Predefinita, GammaG2(Sfavorevole, GEO) returns m_geo_gg2s = 1.3 and
        ''' GammaG2(Favorevole, STR) returns 0.0.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto, tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gg2f
                            Case TipoSLU.STR : Return m_str_gg2f
                            Case TipoSLU.GEO : Return m_geo_gg2f
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gg2s
                            Case TipoSLU.STR : Return m_str_gg2s
                            Case TipoSLU.GEO : Return m_geo_gg2s
                        End Select
                End Select
                ' Reached only when te or tslu matches no case. Since 0.0 is also the default
                ' favourable G2 value in every row, a 0.0 result does not by itself show an
                ' unmatched key.
                Return 0.0
            End Get
            Set(value As Double)
                ' Throws before any field is touched, so a read-only table keeps every value. An
                ' unmatched effect or limit state changes nothing.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gg2f = value
                            Case TipoSLU.STR : m_str_gg2f = value
                            Case TipoSLU.GEO : m_geo_gg2f = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gg2s = value
                            Case TipoSLU.STR : m_str_gg2s = value
                            Case TipoSLU.GEO : m_geo_gg2s = value
                        End Select
                End Select
            End Set
        End Property
        ''' <summary>
        ''' VB picks this overload over the TipoSLU one from the enum type of the second argument.
        ''' A1 reads STR and A2 reads GEO, so GammaG2(Sfavorevole, A2) gives 1.3 after Predefinita.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        Return GammaG2(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        Return GammaG2(te, TipoSLU.GEO)
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                ' Checked here before delegating, and the TipoSLU setter it calls checks the same
                ' flag again.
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
        ''' Same selection scheme as GammaG2, over the gqi fields. After Predefinita the favourable
        ''' value is 0.0 in every row, and the unfavourable one is 1.5 for EQU and STR and 1.3 for
        ''' GEO.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto, tslu As TipoSLU) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gqif
                            Case TipoSLU.STR : Return m_str_gqif
                            Case TipoSLU.GEO : Return m_geo_gqif
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : Return m_equ_gqis
                            Case TipoSLU.STR : Return m_str_gqis
                            Case TipoSLU.GEO : Return m_geo_gqis
                        End Select
                End Select
                ' Fallback for unmatched keys, matching GammaG2.
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gqif = value
                            Case TipoSLU.STR : m_str_gqif = value
                            Case TipoSLU.GEO : m_geo_gqif = value
                        End Select
                    Case TipoEffetto.Sfavorevole
                        Select Case tslu
                            Case TipoSLU.EQU : m_equ_gqis = value
                            Case TipoSLU.STR : m_str_gqis = value
                            Case TipoSLU.GEO : m_geo_gqis = value
                        End Select
                End Select
            End Set
        End Property
        ''' <summary>
        ''' A1 maps to STR and A2 to GEO. With default values GammaQ(Sfavorevole, A1) is 1.5 and
        ''' GammaQ(Sfavorevole, A2) is 1.3.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto, ca As ColonnaAzione) As Double
            Get
                Select Case ca
                    Case ColonnaAzione.A1
                        Return GammaQ(te, TipoSLU.STR)
                    Case ColonnaAzione.A2
                        Return GammaQ(te, TipoSLU.GEO)
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                ' An unmatched column is ignored, as in the other ColonnaAzione setters.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case ca
                    Case ColonnaAzione.A1
                        GammaQ(te, TipoSLU.STR) = value
                    Case ColonnaAzione.A2
                        GammaQ(te, TipoSLU.GEO) = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Public reset that refuses to run on a read-only table, unlike the private Predefinita it
        ''' calls.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        ''' <summary>
        ''' Sets all eighteen coefficients to 1.0, including the favourable G2 and Q values that
        ''' default to 0.0.
        ''' </summary>
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub
        ''' <summary>
        ''' Loads the default set without checking m_ron; only the public ImpostaValoriPredefiniti
        ''' guards it. Favourable G2 and Q are 0.0 in all three rows, and GEO has G1 equal to 1.0 on
        ''' both sides.
        ''' </summary>
        Private Sub Predefinita()
            m_equ_gg1f = 0.9 : m_equ_gg1s = 1.1
            m_equ_gg2f = 0.0 : m_equ_gg2s = 1.5
            m_equ_gqif = 0.0 : m_equ_gqis = 1.5
            m_str_gg1f = 1.0 : m_str_gg1s = 1.3
            m_str_gg2f = 0.0 : m_str_gg2s = 1.5
            m_str_gqif = 0.0 : m_str_gqis = 1.5
            m_geo_gg1f = 1.0 : m_geo_gg1s = 1.0
            m_geo_gg2f = 0.0 : m_geo_gg2s = 1.3
            m_geo_gqif = 0.0 : m_geo_gqis = 1.3
        End Sub
        ''' <summary>
        ''' Neutral set: every coefficient becomes 1.0, so multiplying by any of them leaves a value
        ''' unchanged.
        ''' </summary>
        Private Sub Unitari()
            m_equ_gg1f = 1.0 : m_equ_gg1s = 1.0
            m_equ_gg2f = 1.0 : m_equ_gg2s = 1.0
            m_equ_gqif = 1.0 : m_equ_gqis = 1.0
            m_str_gg1f = 1.0 : m_str_gg1s = 1.0
            m_str_gg2f = 1.0 : m_str_gg2s = 1.0
            m_str_gqif = 1.0 : m_str_gqis = 1.0
            m_geo_gg1f = 1.0 : m_geo_gg1s = 1.0
            m_geo_gg2f = 1.0 : m_geo_gg2s = 1.0
            m_geo_gqif = 1.0 : m_geo_gqis = 1.0
        End Sub
    End Class
    ''' <summary>
    ''' Material coefficients for two columns, M1 and M2, with five quantities each (coe, fi, su,
    ''' qu, gt). Each quantity has its own property keyed by ColonnaMateriale.
    ''' </summary>
    Public Class TabellaCap6p2pII
        ''' <summary>
        ''' Read-only flag; it is assigned only in the constructors and exposed through SolaLettura.
        ''' </summary>
        Private m_ron As Boolean
        Private m_m1_gcoe As Double, m_m1_gfi As Double, m_m1_gsu As Double, m_m1_gqu As Double, m_m1_ggt As Double
        Private m_m2_gcoe As Double, m_m2_gfi As Double, m_m2_gsu As Double, m_m2_gqu As Double, m_m2_ggt As Double
        Public Sub New()
            Me.New(False)
        End Sub
        ''' <summary>
        ''' Fills defaults first and sets the flag afterwards. Predefinita does not check the flag,
        ''' so a read-only table still starts with its default values.
        ''' </summary>
        Public Sub New(sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        ''' <summary>
        ''' Copy that inherits the source's read-only state. A Nothing source fails on
        ''' tab.SolaLettura with a NullReferenceException.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pII)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Copies all ten fields directly from the source, since private members are visible within
        ''' the same type. The new flag comes from sl, so a writable copy of a read-only table can
        ''' be made. Predefinita is not called, so every value comes from tab.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pII, sl As Boolean)
            m_ron = sl
            m_m1_gcoe = tab.m_m1_gcoe : m_m1_gfi = tab.m_m1_gfi : m_m1_gsu = tab.m_m1_gsu : m_m1_gqu = tab.m_m1_gqu : m_m1_ggt = tab.m_m1_ggt
            m_m2_gcoe = tab.m_m2_gcoe : m_m2_gfi = tab.m_m2_gfi : m_m2_gsu = tab.m_m2_gsu : m_m2_gqu = tab.m_m2_gqu : m_m2_ggt = tab.m_m2_ggt
        End Sub
        ''' <summary>
        ''' Reports the flag that makes every setter and both public reset methods throw
        ''' NotSupportedException.
        ''' </summary>
        Public ReadOnly Property SolaLettura As Boolean
            Get
                Return m_ron
            End Get
        End Property
        ''' <summary>
        ''' Default property, so tab(ColonnaMateriale.M2) returns m_m2_gfi, which is 1.25 after
        ''' Predefinita.
        ''' </summary>
        Default Public Overloads Property GammaFi(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1 : Return m_m1_gfi
                    Case ColonnaMateriale.M2 : Return m_m2_gfi
                End Select
                ' Unmatched columns read as 1.0, a neutral factor, unlike the 0.0 fallback of the
                ' action tables.
                Return 1.0
            End Get
            Set(value As Double)
                ' Setters throw when read-only and silently ignore columns other than M1 and M2.
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cm
                    Case ColonnaMateriale.M1 : m_m1_gfi = value
                    Case ColonnaMateriale.M2 : m_m2_gfi = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as GammaFi over the coe fields: M1 is 1.0 and M2 is 1.25 with default
        ''' values.
        ''' </summary>
        Public Property GammaCoe(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1 : Return m_m1_gcoe
                    Case ColonnaMateriale.M2 : Return m_m2_gcoe
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cm
                    Case ColonnaMateriale.M1 : m_m1_gcoe = value
                    Case ColonnaMateriale.M2 : m_m2_gcoe = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Same pattern over the su fields: 1.0 for M1 and 1.4 for M2 by default.
        ''' </summary>
        Public Property GammaSu(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1 : Return m_m1_gsu
                    Case ColonnaMateriale.M2 : Return m_m2_gsu
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cm
                    Case ColonnaMateriale.M1 : m_m1_gsu = value
                    Case ColonnaMateriale.M2 : m_m2_gsu = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Same pattern over the qu fields: 1.0 for M1 and 1.6 for M2 by default, the largest M2
        ''' default in this table.
        ''' </summary>
        Public Property GammaQu(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1 : Return m_m1_gqu
                    Case ColonnaMateriale.M2 : Return m_m2_gqu
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cm
                    Case ColonnaMateriale.M1 : m_m1_gqu = value
                    Case ColonnaMateriale.M2 : m_m2_gqu = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' The gt fields are 1.0 in both columns even with default values, so default and unitary
        ''' sets agree for this quantity.
        ''' </summary>
        Public Property GammaGt(cm As ColonnaMateriale) As Double
            Get
                Select Case cm
                    Case ColonnaMateriale.M1 : Return m_m1_ggt
                    Case ColonnaMateriale.M2 : Return m_m2_ggt
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cm
                    Case ColonnaMateriale.M1 : m_m1_ggt = value
                    Case ColonnaMateriale.M2 : m_m2_ggt = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Guarded reset; the private Predefinita used by the constructor skips this check.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub
        ''' <summary>
        ''' M1 is all 1.0, and only M2 carries values above 1.
        ''' </summary>
        Private Sub Predefinita()
            m_m1_gcoe = 1.0 : m_m1_gfi = 1.0 : m_m1_gsu = 1.0 : m_m1_gqu = 1.0 : m_m1_ggt = 1.0
            m_m2_gcoe = 1.25 : m_m2_gfi = 1.25 : m_m2_gsu = 1.4 : m_m2_gqu = 1.6 : m_m2_ggt = 1.0
        End Sub
        ''' <summary>
        ''' Every field becomes 1.0, so M1 and M2 give identical results afterwards.
        ''' </summary>
        Private Sub Unitari()
            m_m1_gcoe = 1.0 : m_m1_gfi = 1.0 : m_m1_gsu = 1.0 : m_m1_gqu = 1.0 : m_m1_ggt = 1.0
            m_m2_gcoe = 1.0 : m_m2_gfi = 1.0 : m_m2_gsu = 1.0 : m_m2_gqu = 1.0 : m_m2_ggt = 1.0
        End Sub
    End Class
    ''' <summary>
    ''' Single-row table with favourable and unfavourable coefficients for G1, G2 and Q, selected by
    ''' TipoEffetto alone.
    ''' </summary>
    Public Class TabellaCap6p2pIII
        Private m_ron As Boolean
        ''' <summary>
        ''' The upl row: suffix f holds the favourable value and s the unfavourable one, as the
        ''' getters show.
        ''' </summary>
        Private m_upl_gg1f As Double, m_upl_gg1s As Double, m_upl_gg2f As Double,
                m_upl_gg2s As Double, m_upl_gqif As Double, m_upl_gqis As Double
        Public Sub New()
            Me.New(False)
        End Sub
        ''' <summary>
        ''' Defaults are loaded before the flag is stored, so a read-only instance is still
        ''' populated.
        ''' </summary>
        Public Sub New(sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        ''' <summary>
        ''' Inherits the source flag; a Nothing source throws when SolaLettura is read.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pIII)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Sets the flag from sl and copies six fields without calling Predefinita.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pIII, sl As Boolean)
            m_ron = sl
            m_upl_gg1f = tab.m_upl_gg1f : m_upl_gg1s = tab.m_upl_gg1s
            m_upl_gg2f = tab.m_upl_gg2f : m_upl_gg2s = tab.m_upl_gg2s
            m_upl_gqif = tab.m_upl_gqif : m_upl_gqis = tab.m_upl_gqis
        End Sub
        Public ReadOnly Property SolaLettura As Boolean
            Get
                Return m_ron
            End Get
        End Property
        ''' <summary>
        ''' Default property: tab(Sfavorevole) returns m_upl_gg1s, 1.1 after Predefinita. Other
        ''' TipoEffetto values read as 0.0 and are ignored on write.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_upl_gg1f
                    Case TipoEffetto.Sfavorevole : Return m_upl_gg1s
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_upl_gg1f = value
                    Case TipoEffetto.Sfavorevole : m_upl_gg1s = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Favourable G2 defaults to 0.0 and unfavourable to 1.5.
        ''' </summary>
        Public Property GammaG2(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_upl_gg2f
                    Case TipoEffetto.Sfavorevole : Return m_upl_gg2s
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_upl_gg2f = value
                    Case TipoEffetto.Sfavorevole : m_upl_gg2s = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Same two-way choice over the gqi fields: 0.0 favourable and 1.5 unfavourable by default.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_upl_gqif
                    Case TipoEffetto.Sfavorevole : Return m_upl_gqis
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_upl_gqif = value
                    Case TipoEffetto.Sfavorevole : m_upl_gqis = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Throws on a read-only table; construction uses the unguarded Predefinita instead.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub
        ''' <summary>
        ''' Same numbers as the EQU row of TabellaCap6p2pI: 0.9/1.1 for G1 and 0.0/1.5 for G2 and Q.
        ''' </summary>
        Private Sub Predefinita()
            m_upl_gg1f = 0.9 : m_upl_gg1s = 1.1
            m_upl_gg2f = 0.0 : m_upl_gg2s = 1.5
            m_upl_gqif = 0.0 : m_upl_gqis = 1.5
        End Sub
        Private Sub Unitari()
            m_upl_gg1f = 1.0 : m_upl_gg1s = 1.0
            m_upl_gg2f = 1.0 : m_upl_gg2s = 1.0
            m_upl_gqif = 1.0 : m_upl_gqis = 1.0
        End Sub
    End Class
    ''' <summary>
    ''' Same shape as TabellaCap6p2pIII with hyd fields. Only the default unfavourable G1 differs,
    ''' 1.3 instead of 1.1.
    ''' </summary>
    Public Class TabellaCap6p2pIV
        Private m_ron As Boolean
        Private m_hyd_gg1f As Double, m_hyd_gg1s As Double, m_hyd_gg2f As Double,
                m_hyd_gg2s As Double, m_hyd_gqif As Double, m_hyd_gqis As Double
        Public Sub New()
            Me.New(False)
        End Sub
        ''' <summary>
        ''' Fills defaults before storing sl, so a read-only table is never left empty.
        ''' </summary>
        Public Sub New(sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        Public Sub New(tab As TabellaCap6p2pIV)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Copy constructor: sets the flag from sl and copies the six fields, so every value comes
        ''' from tab.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p2pIV, sl As Boolean)
            m_ron = sl
            m_hyd_gg1f = tab.m_hyd_gg1f : m_hyd_gg1s = tab.m_hyd_gg1s
            m_hyd_gg2f = tab.m_hyd_gg2f : m_hyd_gg2s = tab.m_hyd_gg2s
            m_hyd_gqif = tab.m_hyd_gqif : m_hyd_gqis = tab.m_hyd_gqis
        End Sub
        Public ReadOnly Property SolaLettura As Boolean
            Get
                Return m_ron
            End Get
        End Property
        ''' <summary>
        ''' Default property over m_hyd_gg1f and m_hyd_gg1s. For example, tab(Favorevole) is 0.9 and
        ''' tab(Sfavorevole) is 1.3 with default values.
        ''' </summary>
        Default Public Property GammaG1(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_hyd_gg1f
                    Case TipoEffetto.Sfavorevole : Return m_hyd_gg1s
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_hyd_gg1f = value
                    Case TipoEffetto.Sfavorevole : m_hyd_gg1s = value
                End Select
            End Set
        End Property
        Public Property GammaG2(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_hyd_gg2f
                    Case TipoEffetto.Sfavorevole : Return m_hyd_gg2s
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_hyd_gg2f = value
                    Case TipoEffetto.Sfavorevole : m_hyd_gg2s = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Favourable Q reads 0.0 and unfavourable 1.5 after Predefinita; unmatched effects read
        ''' 0.0.
        ''' </summary>
        Public Property GammaQ(te As TipoEffetto) As Double
            Get
                Select Case te
                    Case TipoEffetto.Favorevole : Return m_hyd_gqif
                    Case TipoEffetto.Sfavorevole : Return m_hyd_gqis
                End Select
                Return 0.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case te
                    Case TipoEffetto.Favorevole : m_hyd_gqif = value
                    Case TipoEffetto.Sfavorevole : m_hyd_gqis = value
                End Select
            End Set
        End Property
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub
        ''' <summary>
        ''' The favourable G2 and Q values are 0.0 here as in the other action tables;
        ''' ImpostaValoriUnitari raises them to 1.0.
        ''' </summary>
        Private Sub Predefinita()
            m_hyd_gg1f = 0.9 : m_hyd_gg1s = 1.3
            m_hyd_gg2f = 0.0 : m_hyd_gg2s = 1.5
            m_hyd_gqif = 0.0 : m_hyd_gqis = 1.5
        End Sub
        Private Sub Unitari()
            m_hyd_gg1f = 1.0 : m_hyd_gg1s = 1.0
            m_hyd_gg2f = 1.0 : m_hyd_gg2s = 1.0
            m_hyd_gqif = 1.0 : m_hyd_gqis = 1.0
        End Sub
    End Class
    ''' <summary>
    ''' Resistance coefficients for three columns R1, R2 and R3, with two quantities each (cp and
    ''' sc) exposed as GammaCapPor and GammaSco.
    ''' </summary>
    Public Class TabellaCap6p4pI
        Private m_ron As Boolean
        Private m_r1_grcp As Double, m_r1_grsc As Double,
                m_r2_grcp As Double, m_r2_grsc As Double,
                m_r3_grcp As Double, m_r3_grsc As Double
        Public Sub New()
            Me.New(False)
        End Sub
        ''' <summary>
        ''' Predefinita runs before the flag is stored, as in the other tables.
        ''' </summary>
        Public Sub New(sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        Public Sub New(tab As TabellaCap6p4pI)
            Me.New(tab, tab.SolaLettura)
        End Sub
        ''' <summary>
        ''' Copies the six fields from tab and takes the flag from sl.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p4pI, sl As Boolean)
            m_ron = sl
            m_r1_grcp = tab.m_r1_grcp : m_r1_grsc = tab.m_r1_grsc
            m_r2_grcp = tab.m_r2_grcp : m_r2_grsc = tab.m_r2_grsc
            m_r3_grcp = tab.m_r3_grcp : m_r3_grsc = tab.m_r3_grsc
        End Sub
        Public ReadOnly Property SolaLettura As Boolean
            Get
                Return m_ron
            End Get
        End Property
        ''' <summary>
        ''' Default property keyed by ColonnaResistenza: R3 gives 2.3 after Predefinita. An
        ''' unmatched column reads 1.0 and is ignored on write.
        ''' </summary>
        Default Public Overloads Property GammaCapPor(cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return m_r1_grcp
                    Case ColonnaResistenza.R2 : Return m_r2_grcp
                    Case ColonnaResistenza.R3 : Return m_r3_grcp
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R1 : m_r1_grcp = value
                    Case ColonnaResistenza.R2 : m_r2_grcp = value
                    Case ColonnaResistenza.R3 : m_r3_grcp = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Default values are 1.0, 1.1 and 1.1 for R1 to R3; unmatched columns read 1.0.
        ''' </summary>
        Public Property GammaSco(cr As ColonnaResistenza) As Double
            Get
                Select Case cr
                    Case ColonnaResistenza.R1 : Return m_r1_grsc
                    Case ColonnaResistenza.R2 : Return m_r2_grsc
                    Case ColonnaResistenza.R3 : Return m_r3_grsc
                End Select
                Return 1.0
            End Get
            Set(value As Double)
                If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
                Select Case cr
                    Case ColonnaResistenza.R1 : m_r1_grsc = value
                    Case ColonnaResistenza.R2 : m_r2_grsc = value
                    Case ColonnaResistenza.R3 : m_r3_grsc = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Guarded reset; the constructors call Predefinita directly so a read-only table is still
        ''' filled.
        ''' </summary>
        Public Sub ImpostaValoriPredefiniti()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Predefinita()
        End Sub
        Public Sub ImpostaValoriUnitari()
            If m_ron Then Throw New NotSupportedException("La tabella è in sola lettura.")
            Unitari()
        End Sub
        ''' <summary>
        ''' R1 stays at 1.0 for both quantities, while R2 and R3 carry the larger factors (cp 1.8
        ''' and 2.3, sc 1.1).
        ''' </summary>
        Private Sub Predefinita()
            m_r1_grcp = 1.0 : m_r1_grsc = 1.0
            m_r2_grcp = 1.8 : m_r2_grsc = 1.1
            m_r3_grcp = 2.3 : m_r3_grsc = 1.1
        End Sub
        ''' <summary>
        ''' Resets all six values to 1.0, making the three columns interchangeable.
        ''' </summary>
        Private Sub Unitari()
            m_r1_grcp = 1.0 : m_r1_grsc = 1.0
            m_r2_grcp = 1.0 : m_r2_grsc = 1.0
            m_r3_grcp = 1.0 : m_r3_grsc = 1.0
        End Sub
    End Class
    Partial Public Class TabellaCap6p4pII
        ''' <summary>
        ''' Read-only flag for this table, set by the constructors below.
        ''' </summary>
        Private m_ron As Boolean
        ''' <summary>
        ''' Twelve coefficients for each column R1, R2 and R3. Each name is a quantity prefix (bc,
        ''' sc, st, tc) followed by a final letter i, t or e, and the R2 and R3 blocks repeat the R1
        ''' layout.
        ''' </summary>
        Private m_r1_gbci As Double, m_r1_gsci As Double, m_r1_gsti As Double, m_r1_gtci As Double,
                m_r1_gbct As Double, m_r1_gsct As Double, m_r1_gstt As Double, m_r1_gtct As Double,
                m_r1_gbce As Double, m_r1_gsce As Double, m_r1_gste As Double, m_r1_gtce As Double
        Private m_r2_gbci As Double, m_r2_gsci As Double, m_r2_gsti As Double, m_r2_gtci As Double,
                m_r2_gbct As Double, m_r2_gsct As Double, m_r2_gstt As Double, m_r2_gtct As Double,
                m_r2_gbce As Double, m_r2_gsce As Double, m_r2_gste As Double, m_r2_gtce As Double
        Private m_r3_gbci As Double, m_r3_gsci As Double, m_r3_gsti As Double, m_r3_gtci As Double,
                m_r3_gbct As Double, m_r3_gsct As Double, m_r3_gstt As Double, m_r3_gtct As Double,
                m_r3_gbce As Double, m_r3_gsce As Double, m_r3_gste As Double, m_r3_gtce As Double
        Public Sub New()
            Me.New(False)
        End Sub
        ''' <summary>
        ''' Same order as the other tables: Predefinita first and the flag second, so defaults are
        ''' loaded even when sl is True.
        ''' </summary>
        Public Sub New(sl As Boolean)
            Predefinita()
            m_ron = sl
        End Sub
        ''' <summary>
        ''' Copy that inherits the source flag by forwarding to the two-argument overload with
        ''' tab.SolaLettura. A Nothing source throws when that property is read.
        ''' </summary>
        Public Sub New(tab As TabellaCap6p4pII)
            Me.New(tab, tab.SolaLettura)
        End Sub
    End Class
End Module
