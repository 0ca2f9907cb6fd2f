Option Strict On

''' <summary>
''' Public module: members are used without qualification. The banner warns that these are normative
''' limits whose direction of use and tolerance are up to the caller.
''' </summary>
Public Module NorDM11mar88
#Region "NorDM11mar88: strutture esistenti"
    '
    '=======================================================================================
    '
    '   ATTENZIONE A DIREZIONE UTILIZZO
    '   e/o TOLLERANZA superamento VALORI NORMATIVA
    '
    '=======================================================================================
    '
#Region "Cap. 4: carichi"
#Region "Par. 4.2: Carichi di esercizio"
    ''' <summary>
    ''' fattore sicurezza carichi q caso generico
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property C_4_2_FSQamm() As Double
        Get
            Return 3
        End Get
    End Property
#End Region
#Region "Par. 5.2: Superfici"
    ''' <summary>
    ''' Fattore di sicurezza carichi q (circ. MPLIP 14/02/1974 n 11951)
    ''' equivalenti c_4_2_FSQammm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property C_5_3_FSQamm() As Double
        Get
            ' Lower than the general factor of 3 in C_4_2_FSQamm.
            Return 2.5
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Fattore di sicurezza carichi q  prove di carico (Circ. MPLIP 14/02/1974 n. 11951)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property C_5_3_FSProve() As Double
        Get
            ' Load-test factor 2, below the 2.5 of C_5_3_FSQamm.
            Return 2
        End Get
    End Property
#End Region
#End Region
#Region "Cap. 5: verifiche"
#Region "Par. 5.1: Strutture in conglomerato"
    '----------------------------------------------------------------------------------
#Region "Par. 5.1.1: Cemento armato e conglomerato cementizio armato"
#Region "Par. 5.1.1.1: Metodo delle tensioni ammissibili"
#Region "Par. 5.1.1.1.4: Cemento armato normale (acciai Aq40 e Aq50"
    '(vedi anche NorDM14set05)
    ''' <summary>
    ''' Massimo coeff rid acc kp (coeff riferito EUR.)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 0.5
    ''' </remarks>
    Public ReadOnly Property D_4_1_PercMaxKp() As Double
        Get
            ' Same value as the remark. Callers treat it as an upper bound.
            Return 0.5
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Rapporto trasl centri gravità B; Jt riferito a sez cls non fessurata
    ''' Jt-B/Jc-B a sez cls non fessurata
    ''' (coeff riferito EUR.)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 1.3
    ''' </remarks>
    Public ReadOnly Property D_4_2_RappTrasl() As Double
        Get
            Return 1.3
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Rapporto fra moduli resiliutti Jt/Jc  e Jt-B/Jc-B
    ''' (coeff riferito EUR.)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' 1.5
    ''' </remarks>
    Public ReadOnly Property D_4_3_RappMom() As Double
        Get
            Return 1.5
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' fattore sicurezza carichi q caso generico
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property D_4_4_FSQamm() As Double
        Get
            ' Returns 2, not the 3 of C_4_2_FSQamm, although the summaries match. Pick the
            ' property for the intended chapter.
            Return 2
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Fattore di sicurezza carichi q prove di carico
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property D_4_5_FSStaGlob() As Double
        Get
            ' Same value as D_4_2_RappTrasl. These are separate properties, so either can change
            ' alone.
            Return 1.3
        End Get
    End Property
#End Region
#End Region
#End Region
#End Region
#End Region
#End Region
End Module
