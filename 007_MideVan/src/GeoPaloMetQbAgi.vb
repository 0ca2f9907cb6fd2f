' Computes the base bearing resistance of a pile, and of each annular enlargement, with the AGI
' formulas. The cohesive or non-cohesive formula comes either from the configured method or from
' the soil class of the stratum at the relevant quota. CalcolaQb and CalcolaQaac pick the formula,
' get a data index from the inherited step 1 helper, and then run the inherited steps 2 and 3 in
' that order. The overrides CalcolaPl and CalcolaPlaac first zero their result slots, then run the
' data, interference and liquefaction checks. They then delegate to one of four private routines,
' which write one resistance per index into dp.Portate and, when asked, a report. The eight
' settings fields are read by the calculation and also by Equals, the copy constructor and the XML
' round trip, so a new setting has to be carried through all of them.
Imports System.Xml
Imports MideVan.Geo

''' <summary>
''' Portata di base: metodo AGI
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbAgi
    Inherits GeoPaloMetQb


    ''' <summary>
    ''' Metodo di calcolo della portata di base
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoQb
        ''' <summary>
        ''' Dalla classificazione del terreno
        ''' </summary>
        DaClassificazione = 0
        ''' <summary>
        ''' Terreno non coesivo
        ''' </summary>
        TerrenoNonCoesivo = 1
        ''' <summary>
        ''' Terreno coesivo
        ''' </summary>
        TerrenoCoesivo = 2
    End Enum

    ''' <summary>
    ''' Metodo di calcolo di Nq (terreno non coesivo)
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoNqNon
        ''' <summary>
        ''' Definito dall'utente
        ''' </summary>
        Utente = 0
        ''' <summary>
        ''' Terzaghi
        ''' </summary>
        Terzaghi = 1
        ''' <summary>
        ''' Meyerhof
        ''' </summary>
        Meyerhof = 2
        ''' <summary>
        ''' Vesic
        ''' </summary>
        Vesic = 3
        ''' <summary>
        ''' Berezantzev
        ''' </summary>
        Berezantzev = 4
    End Enum

    ''' <summary>
    ''' Metodo di calcolo di Nc (terreno coesivo)
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoNcCoe
        ''' <summary>
        ''' Definito dall'utente
        ''' </summary>
        Utente = 0
        ''' <summary>
        ''' Usuale
        ''' </summary>
        Usuale = 1
    End Enum

    ''' <summary>
    ''' Metodo di calcolo della distanza critica
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoZcSuD
        ''' <summary>
        ''' Nessuna distanza critica
        ''' </summary>
        Nessuno = 0
        ''' <summary>
        ''' Definito dall'utente
        ''' </summary>
        Utente = 1
    End Enum

#Region " Dati privati e relative proprietà "

    ''' <summary>
    ''' Metodo di calcolo della portata di base
    ''' </summary>
    Private m_mqb As MetodoQb
    ''' <summary>
    ''' Metodo di calcolo di Nq (terreno non coesivo)
    ''' </summary>
    Private m_nqn As MetodoNqNon
    ''' <summary>
    ''' Considera la correzione di Fi
    ''' </summary>
    Private m_nqcor As Boolean
    ''' <summary>
    ''' Nq (terreno non coesivo)
    ''' </summary>
    Private m_nq0 As Double
    ''' <summary>
    ''' Metodo di calcolo di Nc (terreno coesivo)
    ''' </summary>
    Private m_ncc As MetodoNcCoe
    ''' <summary>
    ''' Nc (terreno coesivo)
    ''' </summary>
    Private m_nc0 As Double
    ''' <summary>
    ''' Metodo di calcolo della distanza critica
    ''' </summary>
    Private m_mzc As MetodoZcSuD
    ''' <summary>
    ''' Distanza critica calcolata secondo rapporto
    ''' </summary>
    Private m_zc0 As Double

    ''' <summary>
    ''' Holds the method exactly as set. DaClassificazione is not resolved here: it is resolved on
    ''' every calculation against the stratum at the base or enlargement quota, in a local variable,
    ''' so the stored value never changes.
    ''' </summary>
    Public Property MetQb() As MetodoQb
        Get
            Return m_mqb
        End Get
        Set(ByVal value As MetodoQb)
            m_mqb = value
        End Set
    End Property
    ''' <summary>
    ''' Read only by the non-cohesive formula. The Utente value, and any value that CalcolaNqNcNon
    ''' does not list, makes the calculation keep MetNqNonCoesivo0Nq as Nq.
    ''' </summary>
    Public Property MetNqNonCoesivo() As MetodoNqNon
        Get
            Return m_nqn
        End Get
        Set(ByVal value As MetodoNqNon)
            m_nqn = value
        End Set
    End Property
    ''' <summary>
    ''' When True, the friction angle is shifted according to the pile execution mode before Nq and
    ''' Nc are computed. This happens even when Nq is user defined, because the corrected angle
    ''' still feeds Nc.
    ''' </summary>
    Public Property MetNqCorreggiFi() As Boolean
        Get
            Return m_nqcor
        End Get
        Set(ByVal value As Boolean)
            m_nqcor = value
        End Set
    End Property
    ''' <summary>
    ''' Used as Nq only when MetNqNonCoesivo is Utente, and also left in place when the chosen
    ''' method is not listed in CalcolaNqNcNon. The setter does no range check; Controlla reports
    ''' negative values.
    ''' </summary>
    Public Property MetNqNonCoesivo0Nq() As Double
        Get
            Return m_nq0
        End Get
        Set(ByVal value As Double)
            m_nq0 = value
        End Set
    End Property
    ''' <summary>
    ''' With Usuale, the cohesive formula uses 9 whatever MetNcCoesivo0Nc holds. Any other value
    ''' makes it use MetNcCoesivo0Nc.
    ''' </summary>
    Public Property MetNcCoesivo() As MetodoNcCoe
        Get
            Return m_ncc
        End Get
        Set(ByVal value As MetodoNcCoe)
            m_ncc = value
        End Set
    End Property
    ''' <summary>
    ''' Consulted only when MetNcCoesivo is not Usuale. Negative values are accepted here and
    ''' reported later by Controlla.
    ''' </summary>
    Public Property MetNcCoesivo0Nc() As Double
        Get
            Return m_nc0
        End Get
        Set(ByVal value As Double)
            m_nc0 = value
        End Set
    End Property
    ''' <summary>
    ''' Nessuno makes the critical quota coincide with the base or enlargement quota, so the
    ''' stresses are always read at that quota and the report says no critical depth is used.
    ''' </summary>
    Public Property MetZcSuD() As MetodoZcSuD
        Get
            Return m_mzc
        End Get
        Set(ByVal value As MetodoZcSuD)
            m_mzc = value
        End Set
    End Property
    ''' <summary>
    ''' Ratio between the critical depth and the pile diameter. CalcolaZc multiplies it by the
    ''' diameter and subtracts the product from the head quota: 12 with a 0.6 diameter puts the
    ''' critical quota 7.2 below the head.
    ''' </summary>
    Public Property MetZcSuD0Rapporto() As Double
        Get
            Return m_zc0
        End Get
        Set(ByVal value As Double)
            m_zc0 = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Calcola la profondita critica 
    ''' </summary>
    ''' <param name="mzc">Criterio per il calcolo</param>
    ''' <param name="zc0">Rapporto tra profondita critica e diametro</param>
    ''' <param name="dp">Diametro del palo</param>
    ''' <param name="ptz">Quota della testa del palo</param>
    ''' <param name="qbp">Quota della base utilizzata per il calcolo della portata</param>
    ''' <returns>Quota critica calcolata</returns>
    Private Shared Function CalcolaZc(ByVal mzc As MetodoZcSuD, ByVal zc0 As Double, ByVal dp As Double, ByVal ptz As Double, ByVal qbp As Double) As Double
        ' With Utente, the critical quota lies zc0 diameters below the head: ptz = 0, zc0 = 12 and
        ' dp = 0.5 give -6. Any other method returns the base quota itself, so the callers' test
        ' zb < zc is false and the stresses are read at the base.
        If mzc = MetodoZcSuD.Utente Then
            Return ptz - zc0 * dp
        Else
            Return qbp
        End If
    End Function

    ''' <summary>
    ''' Calcola il coefficientre Nq e Nc (terreno non coesivo)
    ''' </summary>
    ''' <param name="nqn">Criterio di calcolo</param>
    ''' <param name="nqcor">Tiene conto della correzione di Fi</param>
    ''' <param name="tp">Tipo di palo in fase di esecuzione</param>
    ''' <param name="fi">Angolo di attrito</param>
    ''' <param name="nq0">Valore da utilizzare in caso siano definiti dall'utente</param>
    ''' <param name="nq">Coefficiente Nq restituito</param>
    ''' <param name="nc">Coefficiente Nc restituito</param>
    Private Shared Sub CalcolaNqNcNon(ByVal nqn As MetodoNqNon, ByVal nqcor As Boolean, ByVal tp As ModEsecPalo, ByVal fi As Double, ByVal nq0 As Double, ByRef nq As Double, ByRef nc As Double)
        ' The correction changes only the local ByVal copy of fi, so the caller's angle array
        ' keeps the uncorrected value, and that is the value the report prints. Bored,
        ' continuous-flight and micropiles lose 3: 30 becomes 27. Screwed and driven piles take
        ' the mean with 40: 30 becomes 35 and 44 becomes 42. That second branch is skipped when fi
        ' is not positive, so a zero angle stays zero. Execution modes not listed are left
        ' unchanged.
        If nqcor Then
            Select Case tp
                Case ModEsecPalo.ElicaContinua, ModEsecPalo.Trivellato, ModEsecPalo.Micropalo
                    fi = fi - 3
                Case ModEsecPalo.Avvitato, ModEsecPalo.Infisso
                    If fi > 0 Then fi = 0.5 * (fi + 40)
            End Select
        End If
        ' A negative angle, such as 2 - 3 = -1 for a bored pile in weak soil, is raised to 0, so
        ' every branch below treats it as a frictionless soil.
        fi = Math.Max(fi, 0)

        ' nq starts as the user value, so Utente, and any method not listed in the Select, keeps
        ' nq0 unchanged, even when the corrected angle is 0.
        nq = nq0
        ' Each listed method computes Nq only for a positive angle. At fi = 0, Nq is forced to 0,
        ' and together with nc = 0 below this removes the whole base term from the formula.
        Select Case nqn
            Case MetodoNqNon.Terzaghi
                If fi > 0 Then
                    nq = NqTerzaghi(fi)
                Else
                    nq = 0
                End If
            Case MetodoNqNon.Meyerhof
                If fi > 0 Then
                    nq = NqMeyerhof(fi)
                Else
                    nq = 0
                End If
            Case MetodoNqNon.Vesic
                If fi > 0 Then
                    nq = NqVesic(fi)
                Else
                    nq = 0
                End If
            Case MetodoNqNon.Berezantzev
                If fi > 0 Then
                    nq = NqBerezantzev(fi)
                Else
                    nq = 0
                End If
        End Select
        ' Nc is derived from the Nq just chosen and from the corrected angle, so it follows the Nq
        ' method, including a user-defined Nq. Both coefficients are floored at 0 only on this
        ' branch. At fi = 0 a user nq0 passes through untouched while nc becomes 0.
        If fi > 0 Then
            nc = NcReissner(nq, fi)
            nq = Math.Max(nq, 0)
            nc = Math.Max(nc, 0)
        Else
            nc = 0
        End If
    End Sub

    ''' <summary>
    ''' Calcola il coefficientre Nc (terreno coesivo)
    ''' </summary>
    ''' <param name="ncc">Criterio di calcolo</param>
    ''' <param name="nc0">Valore da utilizzare in caso sia definito dall'utente</param>
    ''' <returns>Il coefficiente Nc calcolato</returns>
    Private Shared Function CalcolaNcCoe(ByVal ncc As MetodoNcCoe, ByVal nc0 As Double) As Double
        ' Usuale always gives 9. Utente, and any other enum value, returns nc0 as given, with no
        ' floor.
        Select Case ncc
            Case MetodoNcCoe.Usuale
                Return 9
            Case Else
                Return nc0
        End Select
    End Function

    ''' <summary>
    ''' Calcola la tensione verticale totale alla quota critica o alla quota di base
    ''' </summary>
    ''' <param name="zc">Quota critica</param>
    ''' <param name="zb">Quota di base</param>
    ''' <param name="dp">Dati palo</param>
    ''' <returns>Tensione verticale totale</returns>
    Private Shared Function CalcolaSv(ByVal zc As Double, ByVal zb As Double, ByVal dp As GeoDatiPalo) As Double
        ' Reads the total stress at the greater of the two quotas, so swapping the arguments gives
        ' the same result. With zc = -6 and zb = -10 the stress is read at -6; with zb = -4 it is
        ' read at -4; equal quotas are read at zb.
        If zb < zc Then
            Return dp.DatiTensSigmav(zc)
        Else
            Return dp.DatiTensSigmav(zb)
        End If
    End Function

    ''' <summary>
    ''' Calcola la tensione verticale efficace alla quota critica o alla quota di base
    ''' </summary>
    ''' <param name="zc">Quota critica</param>
    ''' <param name="zb">Quota di base</param>
    ''' <param name="dp">Dati palo</param>
    ''' <returns>Tensione verticale efficace</returns>
    Private Shared Function CalcolaS1v(ByVal zc As Double, ByVal zb As Double, ByVal dp As GeoDatiPalo) As Double
        ' Same choice as CalcolaSv, for the effective stress: the greater quota wins. With the
        ' critical depth off, both arguments are the same quota.
        If zb < zc Then
            Return dp.DatiTensSigma1v(zc)
        Else
            Return dp.DatiTensSigma1v(zb)
        End If
    End Function

#Region " Costruttori "

    ''' <summary>
    ''' Default settings: the method follows the soil classification, Meyerhof Nq with the angle
    ''' correction, a user Nq of 35 that is read only if the Nq method becomes Utente, the usual Nc
    ''' of 9, and a critical depth of 12 diameters.
    ''' </summary>
    Public Sub New()
        Me.New(MetodoQb.DaClassificazione, MetodoNqNon.Meyerhof, True, 35, MetodoNcCoe.Usuale, 9.0, MetodoZcSuD.Utente, 12.0)
    End Sub

    ''' <summary>
    ''' Crea la classe in base ai parametri
    ''' </summary>
    ''' <param name="mqb">Metodo di calcolo della portata di base</param>
    ''' <param name="nqn">Metodo di calcolo di Nq (terreno non coesivo)</param>
    ''' <param name="nqcor">Considera la correzione di Fi</param>
    ''' <param name="nq0">Nq (terreno non coesivo)</param>
    ''' <param name="ncc">Metodo di calcolo di Nc (terreno coesivo)</param>
    ''' <param name="nc0">Nc (terreno coesivo)</param>
    ''' <param name="mzc">Metodo di calcolo della distanza critica</param>
    ''' <param name="zc0">Distanza critica calcolata secondo rapporto</param>
    Public Sub New( _
        ByVal mqb As MetodoQb, _
        ByVal nqn As MetodoNqNon, _
        ByVal nqcor As Boolean, _
        ByVal nq0 As Double, _
        ByVal ncc As MetodoNcCoe, _
        ByVal nc0 As Double, _
        ByVal mzc As MetodoZcSuD, _
        ByVal zc0 As Double)
        ' No explicit base call is made, so the base part is built by its parameterless
        ' constructor before these eight assignments.
        m_mqb = mqb
        m_nqn = nqn
        m_nqcor = nqcor
        m_nq0 = nq0
        m_ncc = ncc
        m_nc0 = nc0
        m_mzc = mzc
        m_zc0 = zc0
    End Sub

    Public Sub New(ByVal m As GeoPaloMetQbAgi)
        ' The base copy constructor copies the inherited state first. The eight fields below are
        ' all enums, Booleans or Doubles, so the new instance shares none of them with m.
        MyBase.New(m)
        m_mqb = m.m_mqb
        m_nqn = m.m_nqn
        m_nqcor = m.m_nqcor
        m_nq0 = m.m_nq0
        m_ncc = m.m_ncc
        m_nc0 = m.m_nc0
        m_mzc = m.m_mzc
        m_zc0 = m.m_zc0
    End Sub

#End Region

    ''' <summary>
    ''' Calcola la portata alla base del palo (terreno non coesivo)
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Private Function CalcolaPlNon(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                 ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim coemed() As Double
        Dim fimed() As Double
        Dim nq() As Double
        Dim nc() As Double
        Dim s1v As Double

        ' The base quota comes from PaZ1, and the critical quota is measured from PaTerZ0 using
        ' the pile diameter QcDiamPalo. Both are computed once for all indices.
        Dim zb As Double = dp.PaZ1
        Dim zc As Double = CalcolaZc(m_mzc, m_zc0, dp.QcDiamPalo, dp.PaTerZ0, zb)
        ' The effective stress depends only on the quotas, so it is computed once and reused in
        ' every row. CalcolaS1v reads at the greater quota, so passing zb first gives the same
        ' value as passing zc first.
        s1v = CalcolaS1v(zb, zc, dp)

        ' One slot per index of QbDati(ida). With CuNumero = 0 the ReDim to -1 produces empty
        ' arrays, the loop does nothing, and the report takes the table branch with only a header
        ' row.
        ReDim fimed(dp.Portate.QbDati(ida).CuNumero - 1)
        ReDim nq(dp.Portate.QbDati(ida).CuNumero - 1)
        ReDim coemed(dp.Portate.QbDati(ida).CuNumero - 1)
        ReDim nc(dp.Portate.QbDati(ida).CuNumero - 1)
        For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' Cohesion and angle for index ics are read over the interval from PaQcZInfQb0 to
            ' PaQcZInfQb1. Each is replaced by its factored value when terrain factors are in use,
            ' before it enters the formula.
            coemed(ics) = dp.QcMedTerCoe(dp.PaQcZInfQb0, dp.PaQcZInfQb1, ics)
            If fsic.UsaFsTerreno Then coemed(ics) = fsic.FsTerreno.CoeCorretto(coemed(ics))
            fimed(ics) = dp.QcMedTerFi(dp.PaQcZInfQb0, dp.PaQcZInfQb1, ics)
            If fsic.UsaFsTerreno Then fimed(ics) = fsic.FsTerreno.FiCorretto(fimed(ics))
            ' nq(ics) and nc(ics) are filled through ByRef. fimed(ics) is passed by value, so the
            ' angle correction does not alter the array.
            CalcolaNqNcNon(m_nqn, m_nqcor, dp.Palo.Tipo, fimed(ics), m_nq0, nq(ics), nc(ics))
            ' Base resistance q = Nc·c' + Nq·σ'v. For example, nc 30, c' 10, nq 20 and σ'v 100
            ' give 300 + 2000 = 2300, in the stress unit of c' and σ'v. The value is written
            ' straight into the shared result held by dp.
            Dim qb As Double = nc(ics) * coemed(ics) + nq(ics) * s1v
            dp.Portate.QbDati(ida)(ics) = qb
        Next

        ' The report is optional. With orel Nothing, only the numbers in dp.Portate change.
        If Not orel Is Nothing Then
            Dim oTes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eps As RelEParagrafo

            eps = New RelEParagrafo(orel.Relazione)
            eps.Inserisci("La base del palo si trova alla quota z")
            eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" = ")
            eps.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
            ' The wording mirrors the choice made in CalcolaS1v: when the base lies below the
            ' critical quota (zb < zc), the text says the stress is taken at the critical quota.
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eps.Inserisci(", e la profondità critica è z")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
                eps.Inserisci(". In questo caso la tensione verticale efficace ")
                If zb < zc Then
                    eps.Inserisci(" viene calcolata alla quota critica")
                Else
                    eps.Inserisci(" viene calcolata alla quota di base")
                End If
            Else
                eps.Inserisci(", e non si considera una profondità critica")
                eps.Inserisci(". La tensione verticale efficace viene calcolata alla quota di base")
            End If
            eps.Inserisci(". Il valori dell'angolo di resistenza al taglio ")
            eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            eps.Inserisci("'")
            ' Subscript d marks values that went through the terrain factors, and k marks the
            ' unfactored ones. The same test on fsic.UsaFsTerreno decides the subscript everywhere
            ' in the text and the table headers.
            If fsic.UsaFsTerreno Then
                eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" e della coesione efficace c' ")
            If fsic.UsaFsTerreno Then
                eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" vengono ricavati dallo strato in cui si immorsa la base del palo. ")
            ' The correction sentence is written only when m_nqcor is set and Nq is not user
            ' defined. The execution-mode groups listed match those in CalcolaNqNcNon; other modes
            ' print the lead-in with no expression.
            If m_nqcor AndAlso m_nqn <> MetodoNqNon.Utente Then
                eps.Inserisci(" L'angolo di resistenza al taglio viene corretto secondo l'espressione ")
                Select Case dp.Palo.Tipo
                    Case ModEsecPalo.ElicaContinua, ModEsecPalo.Trivellato, ModEsecPalo.Micropalo
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("=")
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("-3")
                    Case ModEsecPalo.Avvitato, ModEsecPalo.Infisso
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("=(")
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("+40)/2")
                End Select
                eps.Inserisci(". ")
            End If
            eps.Inserisci(" Il coefficiente N")
            eps.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
            ' The label follows m_nqn. Utente, and any unlisted value, falls to the user-defined
            ' sentence.
            Select Case m_nqn
                Case MetodoNqNon.Terzaghi
                    eps.Inserisci(" è calcolato secondo Terzaghi (1943). ")
                Case MetodoNqNon.Meyerhof
                    eps.Inserisci(" è calcolato secondo Meyerhof (1951, 1963). ")
                Case MetodoNqNon.Vesic
                    eps.Inserisci(" è calcolato secondo Vesic (1972, 1975, 1977). ")
                Case MetodoNqNon.Berezantzev
                    eps.Inserisci(" è calcolato secondo Berezantzev (1961). ")
                Case Else
                    eps.Inserisci(" è definito dall'utente. ")
            End Select
            eps.Inserisci(" Il coefficiente N")
            eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" è calcolato secondo  Reissner (1924). ")
            ' A single index is reported inline with all of its values. Several indices produce a
            ' table with one row per index, followed by a paragraph listing the results.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("'")
                If fsic.UsaFsTerreno Then
                    eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                ' fimed(0) is the factored angle before the execution-mode correction, because
                ' that correction happens only inside CalcolaNqNcNon.
                eps.Inserisci(fimed(0), UMisGrandezza.AngoloPiano, orel.UMSistema, oTes)
                eps.Inserisci(". c'")
                If fsic.UsaFsTerreno Then
                    eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                eps.Inserisci(coemed(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". N")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' Coefficients use the N3 format of String.Format, so they get three decimals and
                ' the current culture's separators.
                eps.Inserisci(String.Format(" = {0:N3}. ", nc(0)))
                eps.Inserisci("N")
                eps.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(String.Format(" = {0:N3}. ", nq(0)))
                eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("'")
                eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". ")
                eps.Inserisci("Il valore della capacità portante calcolato è pari a ")
                eps.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(".")
            Else
                Dim ets As RelETabella
                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella

                ' The header row has five gray cells, in the same order as the five value cells
                ' written for each index below. A new column has to be added in both places.
                ets = New RelETabella(orel.Relazione)
                rtb = New RelTabRiga(ets)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("'")
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                ' Appends the angle unit symbol to the header, so the rows carry only numbers.
                ctb.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("c'")
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("'")
                ctb.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)

                ' σ'v is the same in every row, because it was computed once before the
                ' calculation loop.
                For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    rtb = New RelTabRiga(ets)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(fimed(ics), UMisGrandezza.AngoloPiano, orel.UMSistema, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(coemed(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nc(ics)))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nq(ics)))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next

                eps = New RelEParagrafo(orel.Relazione)
                eps.Inserisci("I valori di capacità portante calcolati sono: ")
                ' Results are joined with commas, and the stress unit symbol is written once at
                ' the end instead of after each number.
                For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If ics > 0 Then eps.Inserisci(", ")
                    eps.Inserisci(dp.Portate.QbDati(ida)(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next
                eps.Inserisci(" ")
                eps.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                eps.Inserisci(".")
            End If
        End If

        ' Returns True on every path; eer is not used by this routine.
        Return True

    End Function

    ''' <summary>
    ''' Calcola la portata alla base del palo (terreno coesivo)
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Private Function CalcolaPlCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                 ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim nc As Double
        Dim sumed() As Double
        Dim s1v As Double

        ' Same quotas as the non-cohesive case: base from PaZ1, critical quota from the head and
        ' the diameter.
        Dim zb As Double = dp.PaZ1
        Dim zc As Double = CalcolaZc(m_mzc, m_zc0, dp.QcDiamPalo, dp.PaTerZ0, zb)
        ' The cohesive formula uses the total stress, not the effective one, although the variable
        ' is still named s1v. The quota choice is the same greater-quota rule.
        s1v = CalcolaSv(zb, zc, dp)
        ' Nc does not depend on the index, so it is fixed once before the loop: 9 for Usuale,
        ' otherwise m_nc0.
        nc = CalcolaNcCoe(m_ncc, m_nc0)

        ' One undrained strength per index. With CuNumero = 0 nothing is computed, and the report
        ' shows only the table header.
        ReDim sumed(dp.Portate.QbDati(ida).CuNumero - 1)
        For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' Undrained strength for index ics over the base interval, replaced by its factored
            ' value when terrain factors are in use.
            sumed(ics) = dp.QcMedTerSu(dp.PaQcZInfQb0, dp.PaQcZInfQb1, ics)
            If fsic.UsaFsTerreno Then sumed(ics) = fsic.FsTerreno.SuCorretto(sumed(ics))
            ' q = Nc·su + σv. For example, Nc 9, su 50 and σv 150 give 450 + 150 = 600.
            Dim qb As Double = nc * sumed(ics) + s1v
            dp.Portate.QbDati(ida)(ics) = qb
        Next

        If Not orel Is Nothing Then
            Dim oTes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eps As RelEParagrafo

            eps = New RelEParagrafo(orel.Relazione)
            eps.Inserisci("La base del palo si trova alla quota z")
            eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" = ")
            eps.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
            ' As in the non-cohesive text, the sentence about which quota is used follows the zb <
            ' zc test of CalcolaSv.
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eps.Inserisci(", e la profondità critica è z")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
                eps.Inserisci(". In questo caso la tensione verticale totale ")
                If zb < zc Then
                    eps.Inserisci(" viene calcolata alla quota critica")
                Else
                    eps.Inserisci(" viene calcolata alla quota di base")
                End If
            Else
                eps.Inserisci(", e non si considera una profondità critica")
                eps.Inserisci(". La tensione verticale totale viene calcolata alla quota di base")
            End If
            eps.Inserisci(". Il valore della resistenza al taglio non drenata ")
            eps.Inserisci("s")
            eps.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
            If fsic.UsaFsTerreno Then
                eps.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" viene ricavato dallo strato in cui si immorsa la base del palo. ")
            ' One index gives inline values; more than one gives a three-column table and then a
            ' list of results.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                eps.Inserisci("s")
                eps.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    eps.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                eps.Inserisci(sumed(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". N")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(String.Format(" = {0:N3}. ", nc))
                eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". ")
                eps.Inserisci("Il valore della capacità portante calcolato è pari a ")
                eps.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(".")
            Else
                Dim ets As RelETabella
                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella

                ' Three header cells (su, Nc, σv) match the three value cells of each row below.
                ets = New RelETabella(orel.Relazione)
                rtb = New RelTabRiga(ets)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s")
                ctb.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)

                For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    rtb = New RelTabRiga(ets)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(sumed(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nc))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next

                eps = New RelEParagrafo(orel.Relazione)
                eps.Inserisci("I valori di capacità portante calcolati sono: ")
                For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If ics > 0 Then eps.Inserisci(", ")
                    eps.Inserisci(dp.Portate.QbDati(ida)(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next
                eps.Inserisci(" ")
                eps.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                eps.Inserisci(".")
            End If
        End If

        ' Returns True on every path; eer is not used.
        Return True

    End Function

    ''' <summary>
    ''' Calcola la portata dell'allargamento anulare (terreno non coesivo)
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="iaac">Indice dell'allargamento anulare</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Private Function CalcolaPlaacNon(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                     ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim coemed() As Double
        Dim fimed() As Double
        Dim nq() As Double
        Dim nc() As Double
        Dim s1v As Double

        ' The enlargement quota takes the place of the base quota. The critical quota is still
        ' measured from the pile head with the same pile diameter.
        Dim za As Double = dp.QaacZ(iaac)
        Dim zc As Double = CalcolaZc(m_mzc, m_zc0, dp.QcDiamPalo, dp.PaTerZ0, za)
        ' Effective stress at the greater of the enlargement and critical quotas, computed once
        ' for all indices.
        s1v = CalcolaS1v(za, zc, dp)

        ' Arrays are sized from the results of enlargement iaac for data index ida. Zero entries
        ' give empty arrays and a header-only table.
        ReDim fimed(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        ReDim nq(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        ReDim coemed(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        ReDim nc(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Cohesion and angle are read over the enlargement's own interval, QaacQcQb0 to
            ' QaacQcQb1, instead of the base interval.
            coemed(ics) = dp.QcMedTerCoe(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), ics)
            If fsic.UsaFsTerreno Then coemed(ics) = fsic.FsTerreno.CoeCorretto(coemed(ics))
            fimed(ics) = dp.QcMedTerFi(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), ics)
            If fsic.UsaFsTerreno Then fimed(ics) = fsic.FsTerreno.FiCorretto(fimed(ics))
            CalcolaNqNcNon(m_nqn, m_nqcor, dp.Palo.Tipo, fimed(ics), m_nq0, nq(ics), nc(ics))
            ' Same formula as the base: Nc·c' + Nq·σ'v. The result goes into the slot for this
            ' enlargement and this index.
            Dim qaac As Double = nc(ics) * coemed(ics) + nq(ics) * s1v
            dp.Portate.QaacDati(iaac, ida)(ics) = qaac
        Next

        If Not orel Is Nothing Then
            Dim oTes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eps As RelEParagrafo

            eps = New RelEParagrafo(orel.Relazione)
            ' The enlargement quota is labelled with subscript b, as the base quota is in the base
            ' report.
            eps.Inserisci("L'allargamento anulare si trova alla quota z")
            eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" = ")
            eps.Inserisci(za, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eps.Inserisci(", e la profondità critica è z")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
                eps.Inserisci(". In questo caso la tensione verticale efficace ")
                If za < zc Then
                    eps.Inserisci(" viene calcolata alla quota critica")
                Else
                    eps.Inserisci(" viene calcolata alla quota di base")
                End If
            Else
                eps.Inserisci(", e non si considera una profondità critica")
                eps.Inserisci(". La tensione verticale efficace viene calcolata alla quota dell'allargamento anulare")
            End If
            eps.Inserisci(". Il valori dell'angolo di resistenza al taglio ")
            eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            eps.Inserisci("'")
            If fsic.UsaFsTerreno Then
                eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" e della coesione efficace c' ")
            If fsic.UsaFsTerreno Then
                eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" vengono ricavati dallo strato in cui si immorsa l'allargamento anulare. ")
            ' Correction text follows the same rule as the base report: only when the correction
            ' is on and Nq is not user defined.
            If m_nqcor AndAlso m_nqn <> MetodoNqNon.Utente Then
                eps.Inserisci(" L'angolo di resistenza al taglio viene corretto secondo l'espressione ")
                Select Case dp.Palo.Tipo
                    Case ModEsecPalo.ElicaContinua, ModEsecPalo.Trivellato, ModEsecPalo.Micropalo
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("=")
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("-3")
                    Case ModEsecPalo.Avvitato, ModEsecPalo.Infisso
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("=(")
                        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                        eps.Inserisci("+40)/2")
                End Select
                eps.Inserisci(". ")
            End If
            eps.Inserisci(" Il coefficiente N")
            eps.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
            Select Case m_nqn
                Case MetodoNqNon.Terzaghi
                    eps.Inserisci(" è calcolato secondo Terzaghi (1943). ")
                Case MetodoNqNon.Meyerhof
                    eps.Inserisci(" è calcolato secondo Meyerhof (1951, 1963). ")
                Case MetodoNqNon.Vesic
                    eps.Inserisci(" è calcolato secondo Vesic (1972, 1975, 1977). ")
                Case MetodoNqNon.Berezantzev
                    eps.Inserisci(" è calcolato secondo Berezantzev (1961). ")
                Case Else
                    eps.Inserisci(" è definito dall'utente. ")
            End Select
            eps.Inserisci(" Il coefficiente N")
            eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" è calcolato secondo  Reissner (1924). ")
            ' One index gives inline values; several give the five-column table followed by the
            ' result list.
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("'")
                If fsic.UsaFsTerreno Then
                    eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                eps.Inserisci(fimed(0), UMisGrandezza.AngoloPiano, orel.UMSistema, oTes)
                eps.Inserisci(". c'")
                If fsic.UsaFsTerreno Then
                    eps.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                eps.Inserisci(coemed(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". N")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(String.Format(" = {0:N3}. ", nc(0)))
                eps.Inserisci("N")
                eps.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(String.Format(" = {0:N3}. ", nq(0)))
                eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("'")
                eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". ")
                eps.Inserisci("Il valore della capacità portante calcolato è pari a ")
                eps.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(".")
            Else
                Dim ets As RelETabella
                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella

                ' Header cells mirror the five value cells written for each row in the loop below.
                ets = New RelETabella(orel.Relazione)
                rtb = New RelTabRiga(ets)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("'")
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                ctb.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("c'")
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("'")
                ctb.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)

                For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    rtb = New RelTabRiga(ets)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(fimed(ics), UMisGrandezza.AngoloPiano, orel.UMSistema, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(coemed(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nc(ics)))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nq(ics)))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next

                eps = New RelEParagrafo(orel.Relazione)
                eps.Inserisci("I valori di capacità portante calcolati sono: ")
                For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If ics > 0 Then eps.Inserisci(", ")
                    eps.Inserisci(dp.Portate.QaacDati(iaac, ida)(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next
                eps.Inserisci(" ")
                eps.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                eps.Inserisci(".")
            End If
        End If

        ' Returns True on every path; eer is not used.
        Return True

    End Function

    ''' <summary>
    ''' Calcola la portata dell'allargamento anulare (terreno coesivo)
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="iaac">Indice dell'allargamento anulare</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Private Function CalcolaPlaacCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                     ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim nc As Double
        Dim sumed() As Double
        Dim s1v As Double

        ' Enlargement quota and critical quota are derived exactly as in the non-cohesive
        ' enlargement routine.
        Dim za As Double = dp.QaacZ(iaac)
        Dim zc As Double = CalcolaZc(m_mzc, m_zc0, dp.QcDiamPalo, dp.PaTerZ0, za)
        ' Total stress at the greater quota, shared by all indices.
        s1v = CalcolaSv(za, zc, dp)
        ' Nc is fixed before the loop, as in the cohesive base routine.
        nc = CalcolaNcCoe(m_ncc, m_nc0)

        ReDim sumed(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Undrained strength over the enlargement interval, factored when terrain factors are
            ' active.
            sumed(ics) = dp.QcMedTerSu(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), ics)
            If fsic.UsaFsTerreno Then sumed(ics) = fsic.FsTerreno.SuCorretto(sumed(ics))
            ' Nc·su + σv, written into the enlargement slot for this index.
            Dim qaac As Double = nc * sumed(ics) + s1v
            dp.Portate.QaacDati(iaac, ida)(ics) = qaac
        Next

        If Not orel Is Nothing Then
            Dim oTes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eps As RelEParagrafo

            eps = New RelEParagrafo(orel.Relazione)
            eps.Inserisci("L'allargamento anulare si trova alla quota z")
            eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            eps.Inserisci(" = ")
            eps.Inserisci(za, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eps.Inserisci(", e la profondità critica è z")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oTes)
                eps.Inserisci(". In questo caso la tensione verticale totale ")
                If za < zc Then
                    eps.Inserisci(" viene calcolata alla quota critica")
                Else
                    eps.Inserisci(" viene calcolata alla quota dell'allargamento anulare")
                End If
            Else
                eps.Inserisci(", e non si considera una profondità critica")
                eps.Inserisci(". La tensione verticale totale viene calcolata alla quota dell'allargamento anulare")
            End If
            eps.Inserisci(". Il valore della resistenza al taglio non drenata ")
            eps.Inserisci("s")
            eps.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
            If fsic.UsaFsTerreno Then
                eps.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
            Else
                eps.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
            End If
            eps.Inserisci(" viene ricavato dallo strato in cui si immorsa la base del palo. ")
            ' One index gives inline values; several give the three-column table followed by the
            ' result list.
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                eps.Inserisci("s")
                eps.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    eps.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eps.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                eps.Inserisci(" = ")
                eps.Inserisci(sumed(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". N")
                eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(String.Format(" = {0:N3}. ", nc))
                eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eps.Inserisci(" = ")
                eps.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(". ")
                eps.Inserisci("Il valore della capacità portante calcolato è pari a ")
                eps.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes)
                eps.Inserisci(".")
            Else
                Dim ets As RelETabella
                Dim rtb As RelTabRiga
                Dim ctb As RelTabCella

                ets = New RelETabella(orel.Relazione)
                rtb = New RelTabRiga(ets)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s")
                ctb.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    ctb.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    ctb.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("N")
                ctb.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ctb = New RelTabCella(rtb)
                ctb.StileCrea()
                ctb.Stile.SfoColore = System.Drawing.Color.LightGray
                ctb.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ctb.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                ctb.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)

                For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    rtb = New RelTabRiga(ets)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(sumed(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(String.Format("{0:N3}", nc))
                    ctb = New RelTabCella(rtb)
                    ctb.Inserisci(s1v, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next

                eps = New RelEParagrafo(orel.Relazione)
                eps.Inserisci("I valori di capacità portante calcolati sono: ")
                For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If ics > 0 Then eps.Inserisci(", ")
                    eps.Inserisci(dp.Portate.QaacDati(iaac, ida)(ics), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniNumero)
                Next
                eps.Inserisci(" ")
                eps.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oTes.OpzioniSimbolo)
                eps.Inserisci(".")
            End If
        End If

        ' Returns True on every path; eer is not used.
        Return True

    End Function

    ''' <summary>
    ''' Calcola la portata alla base del palo
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                 ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Results are zeroed first, so an early return, such as the liquefaction case, leaves zero
        ' resistance instead of values from an earlier call.
        For ics As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            dp.Portate.QbDati(ida)(ics) = 0.0
        Next

        ' The method is resolved into a local copy, so m_mqb keeps DaClassificazione for later
        ' calls and for serialization.
        Dim mqb As MetodoQb = m_mqb
        If mqb = MetodoQb.DaClassificazione Then
            ' A missing stratum at the base quota is reported through the shared error helper,
            ' which receives the short method name and the optional report.
            If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base", orel, eer)
            End If
            ' Fine-grained and highly organic soils take the cohesive formula. Everything else,
            ' including strata that are not of soil type, takes the non-cohesive one.
            If dp.QcStrato(dp.PaQc1).Tipo = TipoTerreno.Terreno AndAlso ((dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) OrElse (dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica)) Then
                mqb = MetodoQb.TerrenoCoesivo
            Else
                mqb = MetodoQb.TerrenoNonCoesivo
            End If
        End If

        ' ControllaDatiPerQb receives 2 for the cohesive formula and 1 for the non-cohesive one,
        ' the same codes CalcolaQb passes to CalcolaQbConAreaBase1. A False result stops the
        ' calculation with False.
        If mqb = MetodoQb.TerrenoCoesivo Then
            If Not ControllaDatiPerQb(dp, ida, 2, orel, eer) Then Return False
        Else
            If Not ControllaDatiPerQb(dp, ida, 1, orel, eer) Then Return False
        End If

        ' Liquefaction over the base interval yields zero resistance, but the method still returns
        ' True, so callers treat it as a completed calculation with the zeroed results.
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            If Not orel Is Nothing Then
                With New RelEParagrafo(orel.Relazione)
                    .Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
                End With
            End If
            Return True
        End If

        ' The resolved method decides between the two formulas. Both private routines fill every
        ' index and return True.
        If mqb = MetodoQb.TerrenoCoesivo Then
            Return CalcolaPlCoe(dp, ida, fsic, orel, eer)
        Else
            Return CalcolaPlNon(dp, ida, fsic, orel, eer)
        End If

    End Function

    ''' <summary>
    ''' Calcola la portata alla base del palo
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' -1 marks that no data index was obtained. It stays -1 when the base stratum is missing,
        ' so the method returns False after reporting.
        Dim ida As Integer = -1

        ' The stratum check is done before classification, so a missing stratum never reaches the
        ' class lookups below.
        If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base", orel, eer)
        Else
            ' Same classification rule as in CalcolaPl, on a local copy of the setting.
            Dim mqb As MetodoQb = m_mqb
            If mqb = MetodoQb.DaClassificazione Then
                If dp.QcStrato(dp.PaQc1).Tipo = TipoTerreno.Terreno AndAlso ((dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) OrElse (dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica)) Then
                    mqb = MetodoQb.TerrenoCoesivo
                Else
                    mqb = MetodoQb.TerrenoNonCoesivo
                End If
            End If
            If mqb = MetodoQb.TerrenoCoesivo Then
                ' The type code 2 or 1 and the MCalPaloQb.AGI tag are passed to the inherited step
                ' 1, which returns the data index or a negative value.
                ida = Me.CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.AGI, 2, fsic, orel, eer)
            Else
                ida = Me.CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.AGI, 1, fsic, orel, eer)
            End If
        End If

        ' The three inherited steps run in order, and the first failure returns False. The result
        ' of the third step is the method's result.
        If ida < 0 Then Return False
        If Not Me.CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then Return False
        Return Me.CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Calcola la portata dell'allargamento anulare
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="ida">Indice del dato per cui calcolare la portata</param>
    ''' <param name="iaac">Indice dell'allargamento anulare</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                 ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Zeroes this enlargement's results, so the interference and liquefaction exits below
        ' leave zero resistance.
        For ics As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            dp.Portate.QaacDati(iaac, ida)(ics) = 0.0
        Next

        ' Classification uses the stratum at the enlargement quota, QaacQc(iaac), not the stratum
        ' at the base.
        Dim mqb As MetodoQb = m_mqb
        If mqb = MetodoQb.DaClassificazione Then
            ' A missing stratum at the enlargement quota is reported through the shared error
            ' helper.
            If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
            End If
            If dp.QcStrato(dp.QaacQc(iaac)).Tipo = TipoTerreno.Terreno AndAlso ((dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) OrElse (dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica)) Then
                mqb = MetodoQb.TerrenoCoesivo
            Else
                mqb = MetodoQb.TerrenoNonCoesivo
            End If
        End If

        If mqb = MetodoQb.TerrenoCoesivo Then
            ' Same type codes as for the base: 2 for cohesive, 1 for non-cohesive.
            If Not ControllaDatiPerQaac(dp, ida, iaac, 2, orel, eer) Then Return False
        Else
            If Not ControllaDatiPerQaac(dp, ida, iaac, 1, orel, eer) Then Return False
        End If

        ' An enlargement whose bulb interferes with a lower one (QaacEf False) gets zero
        ' resistance. This check comes before the liquefaction check, and the method returns True.
        If Not dp.QaacEf(iaac) Then
            If Not orel Is Nothing Then
                With New RelEParagrafo(orel.Relazione)
                    .Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
                End With
            End If
            Return True
        End If
        ' Liquefaction over the enlargement interval also gives zero resistance and returns True.
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            If Not orel Is Nothing Then
                With New RelEParagrafo(orel.Relazione)
                    .Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
                End With
            End If
            Return True
        End If

        ' Delegates to the enlargement routine for the resolved soil type.
        If mqb = MetodoQb.TerrenoCoesivo Then
            Return CalcolaPlaacCoe(dp, ida, iaac, fsic, orel, eer)
        Else
            Return CalcolaPlaacNon(dp, ida, iaac, fsic, orel, eer)
        End If

    End Function

    ''' <summary>
    ''' Calcola la portata dell'allargamento anulare
    ''' </summary>
    ''' <param name="dp">Dati sul palo</param>
    ''' <param name="iaac">Indice dell'allargamento anulare</param>
    ''' <param name="fsic">Coefficienti di sicurezza applicati</param>
    ''' <param name="orel">Opzioni per l'output su relazione</param>
    ''' <param name="eer">Gestore degli errori di calcolo</param>
    ''' <returns>Vero se il calcolo è stato eseguito, falso altrimenti</returns>
    Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' -1 marks that no data index was obtained; it stays so when the stratum at the
        ' enlargement quota is missing.
        Dim ida As Integer = -1

        ' Stratum check first, so the classification below never runs on a missing stratum.
        If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
        Else
            Dim mqb As MetodoQb = m_mqb
            If mqb = MetodoQb.DaClassificazione Then
                If dp.QcStrato(dp.QaacQc(iaac)).Tipo = TipoTerreno.Terreno AndAlso ((dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) OrElse (dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica)) Then
                    mqb = MetodoQb.TerrenoCoesivo
                Else
                    mqb = MetodoQb.TerrenoNonCoesivo
                End If
            End If
            If mqb = MetodoQb.TerrenoCoesivo Then
                ' The inherited step 1 receives the enlargement index, the AGI tag and the type
                ' code, and returns the data index.
                ida = Me.CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.AGI, 2, fsic, orel, eer)
            Else
                ida = Me.CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.AGI, 1, fsic, orel, eer)
            End If
        End If

        ' Steps 2 and 3 follow only for a valid index, and the first False ends the chain.
        If ida < 0 Then Return False
        If Not Me.CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then Return False
        Return Me.CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)

    End Function

#Region " Utilizzo statico "

    ''' <summary>
    ''' Short name, used by Nome(True) in error messages and report headings.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "AGI"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "La portata di base viene calcolata secondo le indicazioni riportate nelle ""Raccomandazioni sui pali di fondazione"" pubblicate dall'AGI nel 1984, considerando il valore della profondita' critica e le proprietà meccaniche dei terreni. Questo metodo e' applicabile a terreni coesivi e non coesivi, sia per pali infissi che per pali trivellati (avendo cura di definire cedimenti appropriati)."
    End Function

    ''' <summary>
    ''' Writes the descriptive paragraph to rl, then appends the two formula paragraphs built by
    ''' RelFormula.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim eps As New RelEParagrafo(rl)
        eps.Inserisci("Le ""Raccomandazioni sui pali di fondazione"" pubblicate dall'AGI nel 1984 contengono le indicazioni per il calcolo della capacità portante di pali di fondazione in terreni sciolti e coesivi, per pali infissi e trivellati. ")
        eps.Inserisci("Per terreni sciolti, il metodo si basa sui fattori adimensionali di capacità portante N")
        eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(" e N")
        eps.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(", funzione dell'angolo di resistenza al taglio ")
        eps.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        eps.Inserisci("', e sulla tensione verticale efficace ")
        eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        eps.Inserisci("'")
        eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(" agente alla profondità della base z")
        eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(". Per terreni coesivi, il metodo si basa sulla resistenza al taglio non drenata s")
        eps.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(", e sulla tensione verticale totale ")
        eps.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        eps.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(" agente alla profondità della base z")
        eps.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(". Considerazioni di carattere empirico hanno reso evidente la necessità di considerare l'esistenza di una profondità critica z")
        eps.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        eps.Inserisci(". Questo metodo e' applicabile a terreni non coesivi e coesivi, sia per pali infissi (s/D~8÷10%) che per pali trivellati (s/D~25÷30%).")
        RelFormula(rl)
    End Sub

    Private Shared Sub RelFormula(ByVal rel As IRelInsElementi)
        ' Each formula is assembled from separate RelTesto runs, and a style is created only for
        ' runs that need a subscript or the Greek type. The paragraph is built detached and
        ' attached with rel.Aggiungi once complete.
        Dim eps As New RelEParagrafo()
        Dim tes As New RelTesto()
        tes.Stringa = "q"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " = N"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " c' + N"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "q"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " "
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "'"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "v"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " (terreno non coesivo)"
        eps.Inserisci(tes)
        rel.Aggiungi(eps)

        ' The cohesive formula prints Nc as the fixed text 9.0. This method is shared, so it
        ' cannot reflect any instance's m_ncc or m_nc0.
        eps = New RelEParagrafo()
        tes = New RelTesto()
        tes.Stringa = "q"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " = 9.0 s"
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "u"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " + "
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "v"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        eps.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " (terreno coesivo)"
        eps.Inserisci(tes)
        rel.Aggiungi(eps)
    End Sub

    ''' <summary>
    ''' Idoneità del metodo
    ''' </summary>
    ''' <param name="ms">Modalità di esecuzione del palo</param>
    ''' <param name="ct">Classe di terreno</param>
    ''' <returns>Indicazione per l'oggetto</returns>
    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseTerreno) As MCalIndicazione
        ' Only coarse-grained and fine-grained classes are rated: driven, bored and
        ' continuous-flight piles as Indicato, micropiles and screwed piles with Cautela. Other
        ' execution modes and other categories, highly organic soil included, fall through to
        ' NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
            Select Case ms
                Case ModEsecPalo.Infisso : Return MCalIndicazione.Indicato
                Case ModEsecPalo.Trivellato, ModEsecPalo.ElicaContinua : Return MCalIndicazione.Indicato
                Case ModEsecPalo.Micropalo, ModEsecPalo.Avvitato : Return MCalIndicazione.Cautela
            End Select
        End If
        Return MCalIndicazione.NonIndicato
    End Function

    ''' <summary>
    ''' Idoneità del metodo
    ''' </summary>
    ''' <param name="ms">Modalità di esecuzione del palo</param>
    ''' <param name="ct">Classe di terreno</param>
    ''' <returns>Indicazione per l'oggetto</returns>
    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseRoccia) As MCalIndicazione
        ' Rock classes always get NonIndicato from this method.
        Return MCalIndicazione.NonIndicato
    End Function

#End Region

    ''' <summary>
    ''' Writes the method heading to rl first. A missing stratum, or a stratum that is not of soil
    ''' type, then adds an error text and returns NonIndicato.
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)
        Dim ris As MCalIndicazione
        Dim st As GeoTerreno = dp.StTerreno(ist)
        If st Is Nothing Then
            ' ist is zero based, so the message shows ist + 1.
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return MCalIndicazione.NonIndicato
        ElseIf st.Tipo <> TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return MCalIndicazione.NonIndicato
        End If
        ' The rating comes from the shared overload for the pile mode and soil class, and is
        ' written to rl before the optional data check.
        ris = Indicato(dp.Palo.Tipo, st.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(ris, rl)
        ' With cdd, cohesive classes (fine-grained or highly organic) need at least one su value
        ' and the others need at least one friction angle. A missing set turns even a suitable
        ' class into NonIndicato.
        If cdd Then
            With st.ClasseTerreno
                If .Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse st.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica Then
                    If st.SuNumero <= 0 Then
                        GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                        Return MCalIndicazione.NonIndicato
                    End If
                Else
                    If st.FiNumero <= 0 Then
                        GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
                        Return MCalIndicazione.NonIndicato
                    End If
                End If
            End With
        End If
        Return ris
    End Function

    ''' <summary>
    ''' Resets every setting from a five-step level; dp and ist are not read. The method follows the
    ''' classification, the correction is on, Nc is the usual one and the critical depth is set by
    ''' ratio.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        m_mqb = MetodoQb.DaClassificazione
        ' Minimum gives Meyerhof, low gives Terzaghi, medium gives Vesic, and high and maximum
        ' give Berezantzev. Any other level leaves Nq user defined, with the nq0 of 0 set below.
        Select Case liv
            Case Util.Scala5Valori.LivelloMinimo
                m_nqn = MetodoNqNon.Meyerhof
            Case Util.Scala5Valori.LivelloBasso
                m_nqn = MetodoNqNon.Terzaghi
            Case Util.Scala5Valori.LivelloMedio
                m_nqn = MetodoNqNon.Vesic
            Case Util.Scala5Valori.LivelloAlto, Util.Scala5Valori.LivelloMassimo
                m_nqn = MetodoNqNon.Berezantzev
            Case Else
                m_nqn = MetodoNqNon.Utente
        End Select
        m_nqcor = True
        m_ncc = MetodoNcCoe.Usuale
        m_nq0 = 0
        m_nc0 = 9
        m_mzc = MetodoZcSuD.Utente
        ' The ratio comes from Util.CalcolaLivello with the bounds 8 and 16 for the given level.
        m_zc0 = Util.CalcolaLivello(8, 16, liv)
    End Sub

    ''' <summary>
    ''' ns True returns the bare name. Otherwise the name is quoted inside a short sentence used in
    ''' longer texts.
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return GeoPaloMetQbAgi.Nome()
        Else
            Return "Metodo """ & GeoPaloMetQbAgi.Nome() & """."
        End If
    End Function
    ''' <summary>
    ''' ino prefixes the method name to the fixed description.
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            Return "Metodo " & Nome() & ". " & GeoPaloMetQbAgi.Descrizione()
        Else
            Return GeoPaloMetQbAgi.Descrizione()
        End If
    End Function

    ''' <summary>
    ''' Counts only the errors added by this check, by taking the listener's total before and after.
    ''' Errors already in aee are therefore not counted. Only the three numeric settings are
    ''' checked.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Dim nerr As Integer = aee.NumeroErrori
        If m_nq0 < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente di capacità portante Nq negativo", Nothing, aee)
        End If
        If m_nc0 < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente di capacità portante Nc negativo", Nothing, aee)
        End If
        If m_zc0 < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Rapporto profondità critica/diametro negativo", Nothing, aee)
        End If
        Return aee.NumeroErrori - nerr
    End Function

    ''' <summary>
    ''' Delegates to the copy constructor, so the clone has the same settings and inherited state.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetQb
        Return New GeoPaloMetQbAgi(Me)
    End Function
    ''' <summary>
    ''' Base equality is checked first, then the type and all eight settings. Doubles are compared
    ''' exactly, so 9 and 9.0000001 count as different.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is GeoPaloMetQbAgi Then Return False
        ' The implicit narrowing from Object is reached only after the TypeOf test above.
        Dim a As GeoPaloMetQbAgi = obj

        If m_mqb <> a.m_mqb Then Return False
        If m_nqn <> a.m_nqn Then Return False
        If m_nqcor <> a.m_nqcor Then Return False
        If m_nq0 <> a.m_nq0 Then Return False
        If m_ncc <> a.m_ncc Then Return False
        If m_nc0 <> a.m_nc0 Then Return False
        If m_mzc <> a.m_mzc Then Return False
        If m_zc0 <> a.m_zc0 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' The null test goes through Object so it does not call this operator again. A Nothing left
    ''' operand equals only a Nothing right operand.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQbAgi, ByVal b As GeoPaloMetQbAgi) As Boolean
        If TryCast(a, Object) Is Nothing Then Return TryCast(b, Object) Is Nothing
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQbAgi, ByVal b As GeoPaloMetQbAgi) As Boolean
        ' Defined through =, so both operators agree, including when either operand is Nothing.
        Return Not (a = b)
    End Operator

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        ' The element takes the unprefixed type name, in namespace ns_uri, and is closed only
        ' after the base content is written.
        wrt.WriteStartElement(NomeElementoXml(String.Empty), ns_uri)

        ' Attributi
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Enums are stored as their integer values. Renumbering MetodoQb, MetodoNqNon, MetodoNcCoe
        ' or MetodoZcSuD would change the meaning of saved files.
        wrt.WriteAttributeString("mqb", ns_uri, XmlConvert.ToString(CInt(m_mqb)))
        wrt.WriteAttributeString("nqn", ns_uri, XmlConvert.ToString(CInt(m_nqn)))
        wrt.WriteAttributeString("nqcor", ns_uri, XmlConvert.ToString(m_nqcor))
        ' XmlConvert writes doubles and Booleans independently of culture, so files read back the
        ' same on any locale.
        wrt.WriteAttributeString("nq0", ns_uri, XmlConvert.ToString(m_nq0))
        wrt.WriteAttributeString("ncc", ns_uri, XmlConvert.ToString(CInt(m_ncc)))
        wrt.WriteAttributeString("nc0", ns_uri, XmlConvert.ToString(m_nc0))
        wrt.WriteAttributeString("mzc", ns_uri, XmlConvert.ToString(CInt(m_mzc)))
        wrt.WriteAttributeString("zc0", ns_uri, XmlConvert.ToString(m_zc0))

        ' The base data is written as content inside this element, after all attributes.
        ' ConvertiDaXml hands the first child element to the base reader.
        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

        ' The reader must sit on this type's element; any other node throws the naming exception.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> NomeElementoXml(String.Empty) Then Throw New ErrXmlConvNomeElementoException(NomeElementoXml(String.Empty), rdr.LocalName)
        ' The version attribute must be the first attribute, and its value must be exactly 1.0.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(NomeElementoXml(String.Empty), "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(NomeElementoXml(String.Empty), rdr.Value)
        ' nqcor defaults to False when the attribute is absent. The other fields keep whatever
        ' values the instance already had.
        m_nqcor = False
        ' Attributes are matched by local name, in any order, and unknown names are skipped.
        ' Integer values are assigned to the enum fields as read.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "mqb" : m_mqb = XmlConvert.ToInt32(rdr.Value)
                Case "nqn" : m_nqn = XmlConvert.ToInt32(rdr.Value)
                Case "nqcor" : m_nqcor = XmlConvert.ToBoolean(rdr.Value)
                Case "nq0" : m_nq0 = XmlConvert.ToDouble(rdr.Value)
                Case "ncc" : m_ncc = XmlConvert.ToInt32(rdr.Value)
                Case "nc0" : m_nc0 = XmlConvert.ToDouble(rdr.Value)
                Case "mzc" : m_mzc = XmlConvert.ToInt32(rdr.Value)
                Case "zc0" : m_zc0 = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        ' Goes back from the attributes to the element, so Depth refers to the element itself.
        rdr.MoveToElement()
        Dim dep As Integer = rdr.Depth
        ' After one read, a depth not greater than the element's means it had no child nodes, and
        ' the method ends.
        rdr.Read()
        If rdr.Depth <= dep Then Exit Sub
        Do
            ' The first child element goes to the base reader. XmlConv.XmlEsciDaElemento then
            ' receives the element depth, and the method ends after that first child.
            If rdr.NodeType = XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dep)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > dep

    End Sub

    ''' <summary>
    ''' With a prefix the name becomes prefix:GeoPaloMetQbAgi. This class itself always passes
    ''' String.Empty.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQbAgi"
        Else
            Return ns_prefix & ":GeoPaloMetQbAgi"
        End If
    End Function

End Class
