' Holds the input for the foundation checks. The foundation's geometry and weights live in a
' ModIperFond.ModFondazione, the soil layers and water tables in a GeoStrPiana2d, the load cases
' with their partial factors in a list of ModCaso, and the bearing-capacity and sliding options in
' plain fields plus a McFondSupCapPorDren. Callers edit everything through the public properties
' and methods; most of these, when something actually changes, call SegnalaModifica and then
' ControllaDatoInserito. The private Imposta* methods fill a case's name, flags and factors from
' fixed numbers or from the NorNTC14gen08 and NorNTC17gen18 tables. EseguiControllo reports
' out-of-range values, and Clone, Equals and the XML writer and reader all walk the same fields in
' the same grouping. The reader expects the attributes and child elements in the order the writer
' emits them.
Imports MideVan.Geo
Imports MideVan.Norme
Imports MideVan.Err


''' <summary>
''' Marked Serializable, so each object it holds by reference (foundation, stratigraphy, cases,
''' bearing-capacity options) must itself be serializable for runtime serialization of the whole
''' instance to succeed. Being NotInheritable, the Overrides members below are the final ones for
''' this type.
''' </summary>
<Serializable()>
Public NotInheritable Class ModIperFondDati
    Inherits ModDati


    ' DATI
    ' - indirizzo
    ' - dati generali
    ' - fondazione
    ' - stratigrafia
    ' - falde
    ' - casi
    ' - opzioni capacità portante
    ' - opzioni scorrimento

    ' ==================================================================================================
    ' Campi
    ' ==================================================================================================

    ' - indirizzo
    ' - dati generali

    ' --------------------------------------------------------------------------------------------------
    ' - fondazione

    Private m_fon As New ModIperFond.ModFondazione

    ' - stratigrafia

    Private m_str As GeoStrPiana2d

    ' - falde

    ' - casi

    Private m_cas As List(Of ModIperFond.ModCaso)

    ' --------------------------------------------------------------------------------------------------
    ' - opzioni capacità portante

    Private m_ipc_angx As Double          ' inclinazione piano campagna lungo X / con L
    ''' <summary>
    ''' Both ground-inclination angles are checked by EseguiControllo against the open range -90 to
    ''' 90 and travel through XML as ipc_angx and ipc_angy; an old single ipc_ang attribute fills
    ''' both.
    ''' </summary>
    Private m_ipc_angy As Double          ' inclinazione piano campagna lungo Y / con H

    ''' <summary>
    ''' Plain flag that is read and written by McCapPorTrascuraCaricoLaterale, written as the trsl
    ''' attribute and compared in Equals; nothing in this class interprets it.
    ''' </summary>
    Private m_trsl As Boolean             ' trascura caricoa laterale per obliquità piano campagna / con S

    ''' <summary>
    ''' Method choices for the bearing-capacity factors, exposed member by member by the
    ''' McCapPorDren* properties. It is the only options object held by reference, so Clone gives
    ''' the copy its own instance, and reading a version 1.0 file resets it to the
    ''' ImpostaBrinchHansenVesic preset because such files carry no element for it.
    ''' </summary>
    Private m_mccpd As Geo.McFondSupCapPorDren

    ' --------------------------------------------------------------------------------------------------
    ' - opzioni scorrimento

    Private m_scbadf As Double            ' rapporto tra angolo attrito fondazione terreno e angolo attrito terreno
    ''' <summary>
    ''' m_scbaac and m_scbaas default to 0 and 0.4. Like m_scbadf, they only need to be
    ''' non-negative: EseguiControllo sets no upper limit on these three base ratios.
    ''' </summary>
    Private m_scbaac As Double            ' rapporto tra aderenza fondazione terreno e coesione efficace terreno
    Private m_scbaas As Double            ' rapporto tra aderenza fondazione terreno e resistenza al taglio non drenata terreno

    ''' <summary>
    ''' Unlike the base ratios, the four wall values m_sckap, m_sckadf, m_sckpp and m_sckpdf must
    ''' each lie in 0..1 inclusive. EseguiControllo reports m_sckap and m_sckpp as percentages, so
    ''' 0.5 reads as 50%.
    ''' </summary>
    Private m_sckap As Double             ' coefficiente condizioni limite ka / con H
    Private m_sckadf As Double            ' rapporto tra angolo attrito fondazione terreno e angolo resistenza taglio del terreno
    Private m_sckpp As Double             ' coefficiente condizioni limite kp / con H
    Private m_sckpdf As Double            ' rapporto tra angolo attrito fondazione terreno e angolo resistenza taglio del terreno

    ' ==================================================================================================
    ' Costruttori
    ' ==================================================================================================


    Friend Sub New()

        ' FONDAZIONE

        ' > dati generali

        m_fon.Forma = G2d.Forma.Rettangolare
        ' The constructor builds a complete model that can be checked at once: a rectangular
        ' footing centred at the origin, two soil layers, one active water table, one load case
        ' with one load, and the default options. Only some ModFondazione members are set here.
        ' The rest, including the two unit weights that EseguiControllo requires to be positive,
        ' keep whatever the ModFondazione constructor gave them.
        m_fon.Centro = New G3dPunto(0, 0, 0)
        m_fon.Altezza = 80
        m_fon.RetLatoX = 250
        m_fon.RetLatoY = 250
        m_fon.RetAsseRotazione = G2d.AsseCartesiano.AsseX
        m_fon.RetAngoloRotazione = 0
        m_fon.SottofondoAltezza = 10
        m_fon.SottofondoFuoriuscita = 10

        ' STRATIGRAFIA

        m_str = New GeoStrPiana2d

        ' StrImposta(2) sizes the layer list before the indexed writes that follow. StrZ0 of layer
        ' 0 is 0 here, and StrZ0 of layer 1 is set to -150 once the sand layer is filled.
        m_str.StrImposta(2)
        m_str.StrZ0(0) = 0

        ' sabbia
        With m_str.Strato(0).Terra

            .Tipo = TipoTerreno.Terreno
            .ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
            .Nome = "Sabbia"
            ' Gd is kept below Gt (0.0019 against 0.002) because EseguiControllo rejects a layer
            ' whose Gd is not positive or exceeds its Gt. The gravel layer keeps the same order
            ' with 0.0021 against 0.0022.
            .Gd = 0.0019
            .Gt = 0.002
            .OCR = 1
            ' Each strength array gets a count of 1 before its element 0 is written. The Str*
            ' properties and the layer checks only ever read element 0 of Coe, Fi and Su.
            .CoeNumero = 1
            .Coe(0) = 0
            .FiNumero = 1
            .Fi(0) = 32
            .SuNumero = 1
            .Su(0) = 0
            .ModG1 = 0
            .RQD = 0

        End With

        m_str.StrZ0(1) = -150

        ' ghiaia
        With m_str.Strato(1).Terra

            .Tipo = TipoTerreno.Terreno
            .ClasseTerreno = GeoClasseTerreno.ClasseGhiaiaMedia
            .Nome = "Ghiaia"
            .Gd = 0.0021
            .Gt = 0.0022
            .OCR = 1
            .CoeNumero = 1
            .Coe(0) = 0
            .FiNumero = 1
            .Fi(0) = 38
            .SuNumero = 1
            .Su(0) = 0
            .ModG1 = 0
            .RQD = 0

        End With

        m_str.HUltimo = 850

        ' FALDE

        m_str.FalImposta(1)
        ' One water table is allocated with FalImposta(1) and switched on. Only active tables have
        ' their fluid unit weight checked in EseguiControllo.
        With m_str.Falda(0)
            .Attiva = True
            .z0 = -700
            .z1 = -1000
        End With

        ' CASI

        m_cas = New List(Of ModIperFond.ModCaso)
        ' The default list holds exactly one case, built with the same three steps that CasSvuota
        ' uses: append, SolSvuota, then SolNumero = 1. CasElimina never removes the last case, so
        ' these methods keep at least one.
        m_cas.Add(New ModIperFond.ModCaso)
        m_cas(0).SolSvuota()
        m_cas(0).SolNumero = 1

        ' The single default load is an SdcSestettoSol with only its third component nonzero
        ' (-60000). It is written after SolSvuota and SolNumero = 1, so it fills the one load slot
        ' the case is left with.
        m_cas(0).SolValori(0) = New SdcSestettoSol(0, 0, -60000, 0, 0, 0)

        ' OPZIONI CAPACITA PORTANTE

        m_ipc_angx = 0
        m_ipc_angy = 0

        m_trsl = False

        ' A fresh McFondSupCapPorDren is stored with whatever choices its own constructor makes. A
        ' named preset is applied only by the McCapPorDrenImposta* methods or when a version 1.0
        ' file is read.
        m_mccpd = New Geo.McFondSupCapPorDren

        ' OPZIONI SCORRIMENTO

        m_scbadf = 0.75
        ' These seven sliding values are the same numbers ConvertiDerivataDaXml assigns before it
        ' reads attributes, so a file lacking an attribute ends up with the constructor's value.
        ' Keep both places in step when changing a default.
        m_scbaac = 0
        m_scbaas = 0.4

        m_sckap = 0
        m_sckadf = 0.667
        m_sckpp = 0.5
        m_sckpdf = 0

    End Sub

    ' ==================================================================================================
    ' Proprietà
    ' ==================================================================================================

    ' - indirizzo
    ' - dati generali

    ' --------------------------------------------------------------------------------------------------
    ' - fondazione

    Friend Property Fondazione() As ModIperFond.ModFondazione
        Get
            ' The Friend accessors hand out and replace the stored objects directly. They skip the
            ' compare, SegnalaModifica and ControllaDatoInserito steps that the Public wrappers
            ' perform.
            Return m_fon
        End Get
        Set(ByVal value As ModIperFond.ModFondazione)
            m_fon = value
        End Set
    End Property

    ' - stratigrafia

    Friend Property Stratigrafia() As GeoStrPiana2d
        Get
            Return m_str
        End Get
        Set(ByVal value As GeoStrPiana2d)
            m_str = value
        End Set
    End Property

    ' - falde

    ' - casi

    Default Friend Property Caso(ByVal i As Integer) As ModIperFond.ModCaso
        Get
            ' Default property, so a caller can write dati(i) for case i. The index goes straight
            ' to List(Of T), which throws ArgumentOutOfRangeException outside 0..count-1. ModCaso
            ' members are assigned through the list indexer elsewhere in this class, so ModCaso is
            ' a reference type and the case returned is the stored one, not a copy.
            Return m_cas(i)
        End Get
        Set(ByVal value As ModIperFond.ModCaso)
            ' Replaces case i in place without changing the count. Like the other Friend setters,
            ' it sends no notification.
            m_cas(i) = value
        End Set
    End Property

    ' --------------------------------------------------------------------------------------------------
    ' - opzioni capacità portante

    Friend Property McCapPorDren() As Geo.McFondSupCapPorDren
        Get
            ' Returns the stored option object. The McCapPorDren* properties further down read and
            ' write its members one at a time, with change detection.
            Return m_mccpd
        End Get
        Set(ByVal value As Geo.McFondSupCapPorDren)
            m_mccpd = value
        End Set
    End Property


    ' --------------------------------------------------------------------------------------------------
    ' ============ FONDAZIONE ============

    ' - indirizzo
    ' - dati generali

    Public Property FonCentro() As G3dPunto
        Get
            Return m_fon.Centro
        End Get
        Set(ByVal value As G3dPunto)
            ' The Fon* setters share one pattern. Each compares the new value with the stored one
            ' and, only when they differ, writes it and then calls SegnalaModifica followed by
            ' ControllaDatoInserito. Writing an equal value is a silent no-op. The setters accept
            ' any value; range rules are enforced only by EseguiControllo.
            If value <> m_fon.Centro Then
                m_fon.Centro = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The shape decides which size members EseguiControllo checks: CerDiametro for G2d.Forma.Cer,
    ''' and RetLatoX, RetLatoY and RetAngoloRotazione for G2d.Forma.Ret. Any other shape is reported
    ''' as a critical error.
    ''' </summary>
    Public Property FonForma() As G2d.Forma
        Get
            Return m_fon.Forma
        End Get
        Set(ByVal value As G2d.Forma)
            If value <> m_fon.Forma Then
                m_fon.Forma = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' For a rectangular footing, both RetLatoX and RetLatoY must end up greater than 0. A value of
    ''' 0 is reported as a null side.
    ''' </summary>
    Public Property FonRetLatoX() As Double
        Get
            Return m_fon.RetLatoX
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.RetLatoX Then
                m_fon.RetLatoX = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FonRetLatoY() As Double
        Get
            Return m_fon.RetLatoY
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.RetLatoY Then
                m_fon.RetLatoY = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FonRetAsseRotazione() As G2d.AsseCartesiano
        Get
            Return m_fon.RetAsseRotazione
        End Get
        Set(ByVal value As G2d.AsseCartesiano)
            If value <> m_fon.RetAsseRotazione Then
                m_fon.RetAsseRotazione = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' EseguiControllo limits this angle to the open range -80..80. For example, 80 is refused
    ''' while 79.9 passes.
    ''' </summary>
    Public Property FonRetAngoloRotazione() As Double
        Get
            Return m_fon.RetAngoloRotazione
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.RetAngoloRotazione Then
                m_fon.RetAngoloRotazione = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Radian counterpart of FonRetAngoloRotazione. It reads and writes
    ''' ModFondazione.RetAngoloRotazioneRad, and its change detection compares against that member's
    ''' current value.
    ''' </summary>
    Public Property FonRetAngoloRotazioneRad() As Double
        Get
            Return m_fon.RetAngoloRotazioneRad
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.RetAngoloRotazioneRad Then
                m_fon.RetAngoloRotazioneRad = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checked only when the shape is G2d.Forma.Cer, where it must be greater than 0. For a
    ''' rectangle, any value is ignored by the checks.
    ''' </summary>
    Public Property FonCerDiametro() As Double
        Get
            Return m_fon.CerDiametro
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.CerDiametro Then
                m_fon.CerDiametro = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Height is checked for every shape and must be greater than 0.
    ''' </summary>
    Public Property FonAltezza() As Double
        Get
            Return m_fon.Altezza
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.Altezza Then
                m_fon.Altezza = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' EseguiControllo sets no limit on SottofondoAltezza or SottofondoFuoriuscita. Of the
    ''' sottofondo data, only its unit weight is required to be positive.
    ''' </summary>
    Public Property FonSottofondoAltezza() As Double
        Get
            Return m_fon.SottofondoAltezza
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.SottofondoAltezza Then
                m_fon.SottofondoAltezza = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FonSottofondoFuoriuscita() As Double
        Get
            Return m_fon.SottofondoFuoriuscita
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.SottofondoFuoriuscita Then
                m_fon.SottofondoFuoriuscita = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both FonPesoDiVolumeFondazione and FonPesoDiVolumeSottofondo must be greater than 0; each
    ''' failure is reported with its own message.
    ''' </summary>
    Public Property FonPesoDiVolumeFondazione() As Double
        Get
            Return m_fon.PesoDiVolumeFondazione
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.PesoDiVolumeFondazione Then
                m_fon.PesoDiVolumeFondazione = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FonPesoDiVolumeSottofondo() As Double
        Get
            Return m_fon.PesoDiVolumeSottofondo
        End Get
        Set(ByVal value As Double)
            If value <> m_fon.PesoDiVolumeSottofondo Then
                m_fon.PesoDiVolumeSottofondo = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change detection relies on the &lt;&gt; operator of G3dVettore, just as FonCentro relies on
    ''' that of G3dPunto.
    ''' </summary>
    Public Property FonScostamentoPuntoSollecitazioni() As G3dVettore
        Get
            Return m_fon.ScostamentoPuntoSollecitazioni
        End Get
        Set(ByVal value As G3dVettore)
            If value <> m_fon.ScostamentoPuntoSollecitazioni Then
                m_fon.ScostamentoPuntoSollecitazioni = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' --------------------------------------------------------------------------------------------------
    ' ============ STRATIGRAFIA ============



    Public Property StrNumero() As Integer
        Get
            ' Writes the layer count straight to GeoStrPiana2d.StrNumero. Unlike StrAggiungi, it
            ' does not zero ModG1 and RQD when the result is a single layer.
            Return m_str.StrNumero
        End Get
        Set(ByVal value As Integer)
            If m_str.StrNumero <> value Then
                m_str.StrNumero = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property


    ''' <summary>
    ''' The indexed Str* properties take a layer index i that must be below StrNumero. They are thin
    ''' wrappers over m_str with the same compare, write and notify pattern as the Fon* properties.
    ''' </summary>
    Public Property StrZ0(ByVal i As Integer) As Double
        Get
            Return m_str.StrZ0(i)
        End Get
        Set(ByVal Value As Double)
            If m_str.StrZ0(i) <> Value Then
                m_str.StrZ0(i) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property StrZ1(ByVal i As Integer) As Double
        Get
            Return m_str.StrZ1(i)
        End Get
        Set(ByVal Value As Double)
            If m_str.StrZ1(i) <> Value Then
                m_str.StrZ1(i) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property


    ''' <summary>
    ''' EseguiControllo reports a layer whose name has length 0. Because that check calls Length,
    ''' Nome must not be Nothing when the check runs.
    ''' </summary>
    Public Property StrNome(ByVal i As Integer) As String
        Get
            Return m_str.Strato(i).Terra.Nome
        End Get
        Set(ByVal Value As String)
            If m_str.Strato(i).Terra.Nome <> Value Then
                m_str.Strato(i).Terra.Nome = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property StrTipo(ByVal i As Integer) As Geo.TipoTerreno
        Get
            Return m_str.Strato(i).Terra.Tipo
        End Get
        Set(ByVal Value As Geo.TipoTerreno)
            If m_str.Strato(i).Terra.Tipo <> Value Then
                m_str.Strato(i).Terra.Tipo = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property StrClasseTerreno(ByVal i As Integer) As GeoClasseTerreno
        Get
            Return m_str.Strato(i).Terra.ClasseTerreno
        End Get
        Set(ByVal Value As GeoClasseTerreno)
            If m_str.Strato(i).Terra.ClasseTerreno <> Value Then
                m_str.Strato(i).Terra.ClasseTerreno = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property StrClasseRoccia(ByVal i As Integer) As GeoClasseRoccia
        Get
            Return m_str.Strato(i).Terra.ClasseRoccia
        End Get
        Set(ByVal Value As GeoClasseRoccia)
            If m_str.Strato(i).Terra.ClasseRoccia <> Value Then
                m_str.Strato(i).Terra.ClasseRoccia = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only element 0 of the layer's Coe array is exposed. The check accepts 0..1000000 inclusive.
    ''' StrFi, StrSu and StrQu likewise expose only element 0 of their arrays.
    ''' </summary>
    Public Property StrCoe(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Coe(0)
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Coe(0) <> Value Then
                m_str.Strato(i).Terra.Coe(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The check accepts 0 up to but excluding 90. For example, 89.9 passes and 90 fails.
    ''' </summary>
    Public Property StrFi(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Fi(0)
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Fi(0) <> Value Then
                m_str.Strato(i).Terra.Fi(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property StrSu(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Su(0)
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Su(0) <> Value Then
                m_str.Strato(i).Terra.Su(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Qu(0) has no range check in EseguiControllo, unlike Coe(0), Fi(0) and Su(0).
    ''' </summary>
    Public Property StrQu(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Qu(0)
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Qu(0) <> Value Then
                m_str.Strato(i).Terra.Qu(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gd must be greater than 0 and no larger than the same layer's Gt. The limit reported on
    ''' failure is that Gt, so changing Gt can make a previously valid Gd invalid.
    ''' </summary>
    Public Property StrGd(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Gd
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Gd <> Value Then
                m_str.Strato(i).Terra.Gd = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The check accepts Gt in (0, 100], with 0 excluded and 100 included.
    ''' </summary>
    Public Property StrGt(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.Gt
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Gt <> Value Then
                m_str.Strato(i).Terra.Gt = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The check accepts 0..10000000 inclusive. StrCopiaDatiCtl sets this value to 0 for layers
    ''' whose ModG1Def flag is False.
    ''' </summary>
    Public Property StrModG1(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.ModG1
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.ModG1 <> Value Then
                m_str.Strato(i).Terra.ModG1 = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The check accepts 0..1 inclusive. StrAggiungi and StrCopiaDatiCtl set this value to 0 in the
    ''' cases they handle.
    ''' </summary>
    Public Property StrRQD(ByVal i As Integer) As Double
        Get
            Return m_str.Strato(i).Terra.RQD
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.RQD <> Value Then
                m_str.Strato(i).Terra.RQD = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property


    ' --------------------------------------------------------------------------------------------------
    ' ============ FALDE ============

    Public Property FalNumero() As Integer
        Get
            ' Count of water tables in m_str. EseguiControllo walks indices 0..FalNumero-1 and
            ' checks only the active ones.
            Return m_str.FalNumero
        End Get
        Set(ByVal value As Integer)
            If m_str.FalNumero <> value Then
                m_str.FalNumero = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FalAttiva(ByVal i As Integer) As Boolean
        Get
            Return m_str.Falda(i).Attiva
        End Get
        Set(ByVal value As Boolean)
            If m_str.Falda(i).Attiva <> value Then
                m_str.Falda(i).Attiva = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FalZ0(ByVal i As Integer) As Double
        Get
            Return m_str.FalZ0(i)
        End Get
        Set(ByVal value As Double)
            If m_str.FalZ0(i) <> value Then
                m_str.FalZ0(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FalZ1(ByVal i As Integer) As Double
        Get
            Return m_str.FalZ1(i)
        End Get
        Set(ByVal value As Double)
            If m_str.FalZ1(i) <> value Then
                m_str.FalZ1(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checked within 0..100 inclusive, and only while FalAttiva(i) is True.
    ''' </summary>
    Public Property FalGw(ByVal i As Integer) As Double
        Get
            Return m_str.Falda(i).Fluido.Gw
        End Get
        Set(ByVal Value As Double)
            If m_str.Falda(i).Fluido.Gw <> Value Then
                m_str.Falda(i).Fluido.Gw = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' FalUsaZp and FalZp write Falda(i) members directly. No check in this class looks at zp.
    ''' </summary>
    Public Property FalUsaZp(ByVal i As Integer) As Boolean
        Get
            Return m_str.Falda(i).UsaZp
        End Get
        Set(ByVal Value As Boolean)
            If m_str.Falda(i).UsaZp <> Value Then
                m_str.Falda(i).UsaZp = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property FalZp(ByVal i As Integer) As Double
        Get
            Return m_str.Falda(i).zp
        End Get
        Set(ByVal Value As Double)
            If m_str.Falda(i).zp <> Value Then
                m_str.Falda(i).zp = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' --------------------------------------------------------------------------------------------------
    ' ============ CASI ============

    Public Property CasNumero() As Integer
        Get
            Return m_cas.Count
        End Get
        Set(ByVal Value As Integer)
            ' Resizing keeps the existing cases at the front of the list.
            If m_cas.Count <> Value Then
                If m_cas.Count > Value Then
                    ' Shrinking drops the tail. For example, going from 3 to 1 calls
                    ' RemoveRange(1, 2), removing indices 1 and 2. A value of 0 empties the list,
                    ' and a negative value makes RemoveRange throw ArgumentOutOfRangeException.
                    m_cas.RemoveRange(Value, m_cas.Count - Value)
                Else
                    ' Growing appends new cases one at a time. For example, going from 1 to 3 adds
                    ' two. These cases keep the load list the ModCaso constructor gives them,
                    ' whereas CasAggiungi also calls SolSvuota and sets SolNumero = 1.
                    While m_cas.Count <> Value
                        m_cas.Add(New ModIperFond.ModCaso)
                    End While
                End If
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasNome(ByVal i As Integer) As String
        Get
            Return m_cas(i).Nome
        End Get
        Set(ByVal Value As String)
            If Value <> m_cas(i).Nome Then
                m_cas(i).Nome = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each CasUsaFs* flag is separate from its Gamma properties. Turning a flag off leaves the
    ''' stored factors untouched, while the preset methods always set both the flag and the factors.
    ''' </summary>
    Public Property CasUsaFsAzi(ByVal i As Integer) As Boolean
        Get
            Return m_cas(i).UsaFsAzioni
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(i).UsaFsAzioni Then
                m_cas(i).UsaFsAzioni = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The six action factors come in favourable/unfavourable pairs for G1, G2 and Qi. The presets
    ''' set all six together, and under seismic loading they set each one to 1.
    ''' </summary>
    Public Property CasFsAziGammaG1Fav(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaG1Fav
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaG1Fav Then
                m_cas(i).FsAzioni.GammaG1Fav = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsAziGammaG1Sfa(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaG1Sfa
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaG1Sfa Then
                m_cas(i).FsAzioni.GammaG1Sfa = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsAziGammaG2Fav(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaG2Fav
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaG2Fav Then
                m_cas(i).FsAzioni.GammaG2Fav = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsAziGammaG2Sfa(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaG2Sfa
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaG2Sfa Then
                m_cas(i).FsAzioni.GammaG2Sfa = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsAziGammaQiFav(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaQiFav
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaQiFav Then
                m_cas(i).FsAzioni.GammaQiFav = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsAziGammaQiSfa(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsAzioni.GammaQiSfa
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsAzioni.GammaQiSfa Then
                m_cas(i).FsAzioni.GammaQiSfa = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasUsaFsTer(ByVal i As Integer) As Boolean
        Get
            Return m_cas(i).UsaFsTerreno
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(i).UsaFsTerreno Then
                m_cas(i).UsaFsTerreno = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' EseguiControllo validates this soil factor set through FsTerreno.Controlla. The presets fill
    ''' it from column M1 or M2 of a TabCap6p2pII table, or with 1.
    ''' </summary>
    Public Property CasFsTerGammaFi(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsTerreno.GammaFi
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsTerreno.GammaFi Then
                m_cas(i).FsTerreno.GammaFi = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsTerGammaCoe(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsTerreno.GammaCoe
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsTerreno.GammaCoe Then
                m_cas(i).FsTerreno.GammaCoe = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsTerGammaSu(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsTerreno.GammaSu
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsTerreno.GammaSu Then
                m_cas(i).FsTerreno.GammaSu = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsTerGammaQu(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsTerreno.GammaQu
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsTerreno.GammaQu Then
                m_cas(i).FsTerreno.GammaQu = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsTerGammaGt(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsTerreno.GammaGt
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsTerreno.GammaGt Then
                m_cas(i).FsTerreno.GammaGt = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasUsaFsFondSup(ByVal i As Integer) As Boolean
        Get
            Return m_cas(i).UsaFsFondSup
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(i).UsaFsFondSup Then
                m_cas(i).UsaFsFondSup = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' EseguiControllo validates the GammaRv, GammaRh and GammaRe set through FsFondSup.Controlla
    ''' for each case.
    ''' </summary>
    Public Property CasFsFondGammaRv(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsFondSup.GammaRv
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsFondSup.GammaRv Then
                m_cas(i).FsFondSup.GammaRv = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsFondGammaRh(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsFondSup.GammaRh
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsFondSup.GammaRh Then
                m_cas(i).FsFondSup.GammaRh = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsFondGammaRe(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsFondSup.GammaRe
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsFondSup.GammaRe Then
                m_cas(i).FsFondSup.GammaRe = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasUsaFsEquIdr(ByVal i As Integer) As Boolean
        Get
            Return m_cas(i).UsaFsEquIdr
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(i).UsaFsEquIdr Then
                m_cas(i).UsaFsEquIdr = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' EseguiControllo hands the FsEquIdr factors to no check. Only their stored values and the
    ''' UsaFsEquIdr flag are kept.
    ''' </summary>
    Public Property CasFsEquIdrGammaRequ(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsEquIdr.GammaRequ
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsEquIdr.GammaRequ Then
                m_cas(i).FsEquIdr.GammaRequ = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsEquIdrGammaRupl(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsEquIdr.GammaRupl
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsEquIdr.GammaRupl Then
                m_cas(i).FsEquIdr.GammaRupl = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasFsEquIdrGammaRhyd(ByVal i As Integer) As Double
        Get
            Return m_cas(i).FsEquIdr.GammaRhyd
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).FsEquIdr.GammaRhyd Then
                m_cas(i).FsEquIdr.GammaRhyd = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The presets choose Favorevole for the equilibrium and uplift cases and Sfavorevole for all
    ''' others.
    ''' </summary>
    Public Property CasEffettoPesoProprio(ByVal i As Integer) As ModIperFond.ModTipoEffetto
        Get
            Return m_cas(i).EffettoPesoProprio
        End Get
        Set(ByVal Value As ModIperFond.ModTipoEffetto)
            If Value <> m_cas(i).EffettoPesoProprio Then
                m_cas(i).EffettoPesoProprio = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' CasNumeroSismici counts a case only if this flag is True and at least one of SismaKhX or
    ''' SismaKhY is above 0.
    ''' </summary>
    Public Property CasSismaAttivo(ByVal i As Integer) As Boolean
        Get
            Return m_cas(i).SismaAttivo
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(i).SismaAttivo Then
                m_cas(i).SismaAttivo = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must not be negative; EseguiControllo reports any value below 0. The *SismaKh methods write
    ''' it as a computed coefficient times a per-axis factor.
    ''' </summary>
    Public Property CasSismaKhX(ByVal i As Integer) As Double
        Get
            Return m_cas(i).SismaKhX
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).SismaKhX Then
                m_cas(i).SismaKhX = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasSismaKhY(ByVal i As Integer) As Double
        Get
            Return m_cas(i).SismaKhY
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(i).SismaKhY Then
                m_cas(i).SismaKhY = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' ============ LISTA DI SOLLECITAZIONI ============

    Public Property CasSolNumero(ByVal ic As Integer) As Integer
        Get
            ' Writes the load count of case ic straight to ModCaso.SolNumero. In the CasSol*
            ' properties, ic indexes m_cas and i indexes the loads within that case.
            Return m_cas(ic).SolNumero
        End Get
        Set(ByVal Value As Integer)
            If Value <> m_cas(ic).SolNumero Then
                m_cas(ic).SolNumero = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses ModCaso's default indexer, which takes a load index and carries that load's name as a
    ''' String.
    ''' </summary>
    Public Property CasSolNome(ByVal ic As Integer, ByVal i As Integer) As String
        Get
            Return m_cas(ic)(i)
        End Get
        Set(ByVal Value As String)
            If Value <> m_cas(ic)(i) Then
                m_cas(ic)(i) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' CasSolNorZ, NorX, NorY, MomX and MomY each read and write one component of the
    ''' SdcSestettoSol stored at SolValori(i) of case ic.
    ''' </summary>
    Public Property CasSolNorZ(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return m_cas(ic).SolValori(i).NorZ
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(ic).SolValori(i).NorZ Then
                m_cas(ic).SolValori(i).NorZ = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasSolNorX(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return m_cas(ic).SolValori(i).NorX
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(ic).SolValori(i).NorX Then
                m_cas(ic).SolValori(i).NorX = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasSolNorY(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return m_cas(ic).SolValori(i).NorY
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(ic).SolValori(i).NorY Then
                m_cas(ic).SolValori(i).NorY = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasSolMomX(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return m_cas(ic).SolValori(i).MomX
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(ic).SolValori(i).MomX Then
                m_cas(ic).SolValori(i).MomX = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    Public Property CasSolMomY(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return m_cas(ic).SolValori(i).MomY
        End Get
        Set(ByVal Value As Double)
            If Value <> m_cas(ic).SolValori(i).MomY Then
                m_cas(ic).SolValori(i).MomY = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every preset sets both AggiungiPesoProprio flags to True; they are changed individually
    ''' through these two setters.
    ''' </summary>
    Public Property CasAggiungiPesoProprioFondazione(ByVal ic As Integer) As Boolean
        Get
            Return m_cas(ic).AggiungiPesoProprioFondazione
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(ic).AggiungiPesoProprioFondazione Then
                m_cas(ic).AggiungiPesoProprioFondazione = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property CasAggiungiPesoProprioSottofondo(ByVal ic As Integer) As Boolean
        Get
            Return m_cas(ic).AggiungiPesoProprioSottofondo
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_cas(ic).AggiungiPesoProprioSottofondo Then
                m_cas(ic).AggiungiPesoProprioSottofondo = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' - tipo verifica

    Public Property CasTipoVerificaGeo(ByVal ic As Integer) As Geo.Comportamento
        Get
            ' A case can hold several behaviours combined with Or, as the presets do with Drenato
            ' Or NonDrenato. CasNumeroTipoVerificaGeo counts cases by this mask.
            Return m_cas(ic).TipoVerificaGeo
        End Get
        Set(ByVal Value As Geo.Comportamento)
            If Value <> m_cas(ic).TipoVerificaGeo Then
                m_cas(ic).TipoVerificaGeo = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Also a combinable mask. The preset for the older fixed factors sets Ribaltamento Or
    ''' Sollevamento, and CasNumeroTipoVerificaEqu counts by it.
    ''' </summary>
    Public Property CasTipoVerificaEqu(ByVal ic As Integer) As ModIperFond.ModTipoVerificaEqu
        Get
            Return m_cas(ic).TipoVerificaEqu
        End Get
        Set(ByVal Value As ModIperFond.ModTipoVerificaEqu)
            If Value <> m_cas(ic).TipoVerificaEqu Then
                m_cas(ic).TipoVerificaEqu = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' --------------------------------------------------------------------------------------------------
    ' ============ OPZIONI CAPACITA PORTANTE ============

    Public Property McCapPorInclinazionePianoCampagnaX() As Double
        Get
            ' Both inclinations are validated against the open range -90..90 and are written to
            ' XML as separate attributes.
            Return m_ipc_angx
        End Get
        Set(ByVal value As Double)
            If m_ipc_angx <> value Then
                m_ipc_angx = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorInclinazionePianoCampagnaY() As Double
        Get
            Return m_ipc_angy
        End Get
        Set(ByVal value As Double)
            If m_ipc_angy <> value Then
                m_ipc_angy = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorTrascuraCaricoLaterale() As Boolean
        Get
            Return m_trsl
        End Get
        Set(ByVal value As Boolean)
            If m_trsl <> value Then
                m_trsl = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each McCapPorDren* property changes one member of m_mccpd with change detection. The three
    ''' McCapPorDrenImposta* methods instead replace the whole set at once.
    ''' </summary>
    Public Property McCapPorDrenMcNq() As MCalFondSupFattoreNq
        Get
            Return m_mccpd.McNq
        End Get
        Set(ByVal value As MCalFondSupFattoreNq)
            If m_mccpd.McNq <> value Then
                m_mccpd.McNq = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcNc() As MCalFondSupFattoreNc
        Get
            Return m_mccpd.McNc
        End Get
        Set(ByVal value As MCalFondSupFattoreNc)
            If m_mccpd.McNc <> value Then
                m_mccpd.McNc = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcNg() As MCalFondSupFattoreNg
        Get
            Return m_mccpd.McNg
        End Get
        Set(ByVal value As MCalFondSupFattoreNg)
            If m_mccpd.McNg <> value Then
                m_mccpd.McNg = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcForma() As MCalFondSupFattoriForma
        Get
            Return m_mccpd.McForma
        End Get
        Set(ByVal value As MCalFondSupFattoriForma)
            If m_mccpd.McForma <> value Then
                m_mccpd.McForma = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcApprofondimento() As MCalFondSupFattoriProfondita
        Get
            Return m_mccpd.McApprofondimento
        End Get
        Set(ByVal value As MCalFondSupFattoriProfondita)
            If m_mccpd.McApprofondimento <> value Then
                m_mccpd.McApprofondimento = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcInclinazioneCarico() As MCalFondSupFattoriIncliCar
        Get
            Return m_mccpd.McInclinazioneCarico
        End Get
        Set(ByVal value As MCalFondSupFattoriIncliCar)
            If m_mccpd.McInclinazioneCarico <> value Then
                m_mccpd.McInclinazioneCarico = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcInclinazioneFondazione() As MCalFondSupFattoriIncliFon
        Get
            Return m_mccpd.McInclinazioneFondazione
        End Get
        Set(ByVal value As MCalFondSupFattoriIncliFon)
            If m_mccpd.McInclinazioneFondazione <> value Then
                m_mccpd.McInclinazioneFondazione = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcInclinazioneTerreno() As MCalFondSupFattoriIncliTer
        Get
            Return m_mccpd.McInclinazioneTerreno
        End Get
        Set(ByVal value As MCalFondSupFattoriIncliTer)
            If m_mccpd.McInclinazioneTerreno <> value Then
                m_mccpd.McInclinazioneTerreno = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McCapPorDrenMcSisma() As MCalFondSupFattoriSisma
        Get
            Return m_mccpd.McSisma
        End Get
        Set(ByVal value As MCalFondSupFattoriSisma)
            If m_mccpd.McSisma <> value Then
                m_mccpd.McSisma = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' --------------------------------------------------------------------------------------------------
    ' ============ OPZIONI SCORRIMENTO ============

    Public Property McResScoBaseDeltaSuFi() As Double
        Get
            ' Base friction ratio with default 0.75. EseguiControllo refuses only negative values.
            Return m_scbadf
        End Get
        Set(ByVal value As Double)
            If m_scbadf <> value Then
                m_scbadf = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McResScoBaseAderenzaSuCoe() As Double
        Get
            Return m_scbaac
        End Get
        Set(ByVal value As Double)
            If m_scbaac <> value Then
                m_scbaac = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McResScoBaseAderenzaSuSu() As Double
        Get
            Return m_scbaas
        End Get
        Set(ByVal value As Double)
            If m_scbaas <> value Then
                m_scbaas = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checked to lie in 0..1. The error text speaks of a percentage, so 1 stands for 100%.
    ''' </summary>
    Public Property McResScoParetiCoefKaScorrimento() As Double
        Get
            Return m_sckap
        End Get
        Set(ByVal value As Double)
            If m_sckap <> value Then
                m_sckap = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McResScoParetiDeltaSuFiKaScorrimento() As Double
        Get
            Return m_sckadf
        End Get
        Set(ByVal value As Double)
            If m_sckadf <> value Then
                m_sckadf = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McResScoParetiCoefKpScorrimento() As Double
        Get
            Return m_sckpp
        End Get
        Set(ByVal value As Double)
            If m_sckpp <> value Then
                m_sckpp = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    Public Property McResScoParetiDeltaSuFiKpScorrimento() As Double
        Get
            Return m_sckpdf
        End Get
        Set(ByVal value As Double)
            If m_sckpdf <> value Then
                m_sckpdf = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    ' ==================================================================================================
    ' Metodi
    ' ==================================================================================================

    ' ============ STRATIGRAFIA ============

    Public Sub StrAggiungi()
        ' Appends one layer through GeoStrPiana2d.StrAggiungi with the argument 300.
        m_str.StrAggiungi(300)
        ' When the append leaves exactly one layer, that layer sits at index StrNumero - 1 = 0,
        ' and its ModG1 and RQD are set to 0. With two or more layers, the new layer keeps what
        ' StrAggiungi gave it.
        If m_str.StrNumero = 1 Then
            m_str.Strato(m_str.StrNumero - 1).Terra.ModG1() = 0
            m_str.Strato(m_str.StrNumero - 1).Terra.RQD() = 0
        End If
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' With no layers, the index i is ignored and the call becomes StrAggiungi, which also applies
    ''' the single-layer ModG1/RQD reset. Otherwise the insertion at i is left to
    ''' GeoStrPiana2d.StrInserisci.
    ''' </summary>
    Public Sub StrInserisci(ByVal i As Integer)
        If m_str.StrNumero <= 0 Then
            ' sotto-caso speciale
            StrAggiungi()
        Else
            ' caso generale
            m_str.StrInserisci(i)
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    ''' <summary>
    ''' With one layer or none, the index is ignored and the whole stratigraphy is emptied, with the
    ''' same notification as StrSvuota. With more layers, only layer i is removed and the check is
    ''' triggered as well.
    ''' </summary>
    Public Sub StrElimina(ByVal i As Integer)
        If m_str.StrNumero <= 1 Then
            ' sotto-caso speciale
            m_str.StrSvuota()
            SegnalaModifica()
        Else
            ' caso generale
            m_str.StrElimina(i)
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    Public Sub StrSvuota()
        ' As StrElimina's emptying branch, no entry check: an empty stratigraphy is what this
        ' command makes, and the check refuses it ("Non è definita una stratigrafia.").
        m_str.StrSvuota()
        SegnalaModifica()
    End Sub

    ' ============ FALDE ============

    Public Sub FalAggiungi()
        ' Water tables get no special case for an empty list. FalAggiungi, FalInserisci,
        ' FalElimina and FalSvuota each delegate to m_str and then notify and trigger the check.
        m_str.FalAggiungi(300)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub FalInserisci(ByVal i As Integer)
        m_str.FalInserisci(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub FalElimina(ByVal i As Integer)
        m_str.FalElimina(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub FalSvuota()
        m_str.FalSvuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' ============ COPIA DA CST ============

    Public Sub StrCopiaDatiCtl(ByVal cst As CtlStratigrafia)

        ' Imports the layers from a CtlStratigrafia. The loop then zeroes each layer's ModG1 and
        ' RQD whose ModG1Def or RQDDef flag is False.
        m_str.CopiaDatiDaCtl(cst)
        ' For example, with three copied layers where only layer 1 has RQDDef False, RQD(1)
        ' becomes 0 and the other layers' values stay as copied. Both zeros fall inside the ranges
        ' EseguiControllo accepts.
        For k = 0 To m_str.StrNumero - 1
            If (Not m_str.Strato(k).Terra.ModG1Def) Then m_str.Strato(k).Terra.ModG1() = 0
            If (Not m_str.Strato(k).Terra.RQDDef) Then m_str.Strato(k).Terra.RQD() = 0
        Next

        SegnalaModifica()
        ControllaDatoInserito()

    End Sub

    ''' <summary>
    ''' Exports the stratigraphy into a new CtlStratigrafia and returns it. This overload sends no
    ''' notification.
    ''' </summary>
    Public Function StrCopiaDatiCtl() As CtlStratigrafia
        Dim cst As New CtlStratigrafia
        m_str.CopiaDatiInCtl(cst)
        Return cst
    End Function

    ' ============ CASI PREDEFINITI ============

    Public Sub CasAggiungi()
        ' Appends a case and resets its load list to a single entry, so the new case always has
        ' SolNumero = 1.
        m_cas.Add(New ModIperFond.ModCaso)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Appends ModCaso.Clone of case i at the end of the list, not next to i. For example, with
    ''' three cases, CasDuplica(0) creates a fourth case at index 3.
    ''' </summary>
    Public Sub CasDuplica(ByVal i As Integer)
        m_cas.Add(m_cas(i).Clone)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Keeps at least one case. With a single case the call does nothing and sends no notification.
    ''' Otherwise the index goes to RemoveAt and the later cases shift down by one.
    ''' </summary>
    Public Sub CasElimina(ByVal i As Integer)
        If m_cas.Count > 1 Then
            m_cas.RemoveAt(i)
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    ''' <summary>
    ''' Replaces the list object rather than clearing it, then rebuilds the one-case, one-load state
    ''' that the constructor creates.
    ''' </summary>
    Public Sub CasSvuota()
        m_cas = New List(Of ModIperFond.ModCaso)
        m_cas.Add(New ModIperFond.ModCaso)
        m_cas(0).SolSvuota()
        m_cas(0).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Adds a load to case ic through ModCaso's parameterless SolAggiungi.
    ''' </summary>
    Public Sub CasSolAggiungi(ByVal ic As Integer)
        m_cas(ic).SolAggiungi()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Named variant: adds a load called ns, paired with a new default SdcSestettoSol.
    ''' </summary>
    Public Sub CasSolAggiungi(ByVal ic As Integer, ByVal ns As String)
        m_cas(ic).SolAggiungi(ns, New SdcSestettoSol)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    Public Sub CasSolElimina(ByVal ic As Integer, ByVal i As Integer)
        m_cas(ic).SolElimina(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Empties the loads of case ic and then sets the count back to 1, so the case is left with one
    ''' load, not zero.
    ''' </summary>
    Public Sub CasSolSvuota(ByVal ic As Integer)
        m_cas(ic).SolSvuota()
        m_cas(ic).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' The CasAggiungi* presets share one recipe. When eli is True the list is cleared first; then
    ''' a case is appended, the matching Imposta* method fills its name, flags and factors, and only
    ''' afterwards is its load list reset to one entry. With eli True the preset case ends up alone
    ''' at index 0; with eli False it lands after the existing cases.
    ''' </summary>
    Public Sub CasAggiungiDM88(ByVal eli As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaDM88(m_cas.Count - 1, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' The only preset that appends two cases: combination 1, then combination 2, each reset to one
    ''' load. With eli False and one existing case, they land at indices 1 and 2.
    ''' </summary>
    Public Sub CasAggiungiNTC08Approccio1(ByVal eli As Boolean, ByVal sism As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()

        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC08Approccio1Comb1(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1

        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC08Approccio1Comb2(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1

        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasAggiungiNTC08Approccio2(ByVal eli As Boolean, ByVal sism As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC08Approccio2(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Takes no opsos flag, because ImpostaNTC08Equilibrio depends only on the seismic flag.
    ''' </summary>
    Public Sub CasAggiungiNTC08Equilibrio(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC08Equilibrio(m_cas.Count - 1, sism)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Also has no opsos flag. The appended case differs from the equilibrium preset only in its
    ''' name and in the selected EQU check.
    ''' </summary>
    Public Sub CasAggiungiNTC08Sollevamento(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC08Sollevamento(m_cas.Count - 1, sism)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasAggiungiNTC18Approccio2(ByVal eli As Boolean, ByVal sism As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC18Approccio2(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasAggiungiNTC18Equilibrio(ByVal eli As Boolean, ByVal sism As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC18Equilibrio(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasAggiungiNTC18Sollevamento(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC18Sollevamento(m_cas.Count - 1, sism)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub


    ''' <summary>
    ''' Appends one case that ImpostaNTC18Sle names and configures as a service case, or as the
    ''' seismic variant when sism is True.
    ''' </summary>
    Public Sub CasAggiungiNTC18Sle(ByVal eli As Boolean, ByVal sism As Boolean, ByVal opsos As Boolean)
        If eli Then m_cas.Clear()
        m_cas.Add(New ModIperFond.ModCaso)
        ImpostaNTC18Sle(m_cas.Count - 1, sism, opsos)
        m_cas(m_cas.Count - 1).SolSvuota()
        m_cas(m_cas.Count - 1).SolNumero = 1
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' The CasImposta* methods overwrite the name, flags and factors of the existing case icas
    ''' without touching its loads, then notify. This differs from the CasAggiungi* methods, which
    ''' create a fresh case.
    ''' </summary>
    Public Sub CasImpostaDM88(ByVal icas As Integer, ByVal opsos As Boolean)
        ImpostaDM88(icas, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub


    Public Sub CasImpostaNTC08Approccio1Comb1(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC08Approccio1Comb1(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC08Approccio1Comb2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC08Approccio1Comb2(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC08Approccio2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC08Approccio2(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC08Equilibrio(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC08Equilibrio(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC08Sollevamento(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC08Sollevamento(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Reaches ImpostaNTC08Sle, which takes neither a seismic nor an opsos flag.
    ''' </summary>
    Public Sub CasImpostaNTC08Sle(ByVal icas As Integer)
        ImpostaNTC08Sle(icas)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Writes only SismaKhX and SismaKhY of case icas. It leaves SismaAttivo as it is, so a case
    ''' with SismaAttivo False stays uncounted by CasNumeroSismici.
    ''' </summary>
    Public Sub CasImpostaNTC08SismaKh(ByVal icas As Integer, ByVal ct As NorNTC14gen08.CategoriaTopografica, ByVal cs As NorNTC14gen08.CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double, ByVal cx As Double, ByVal cy As Double)
        ImpostaNTC08SismaKh(icas, ct, cs, fo, ag, cx, cy)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC18Approccio2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC18Approccio2(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC18Equilibrio(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC18Equilibrio(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC18Sollevamento(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC18Sollevamento(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasImpostaNTC18Sle(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)
        ImpostaNTC18Sle(icas, sism, opsos)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Same as the NorNTC14gen08 version, but with the NorNTC17gen18 categories and coefficient
    ''' function.
    ''' </summary>
    Public Sub CasImpostaNTC18SismaKh(ByVal icas As Integer, ByVal ct As NorNTC17gen18.CategoriaTopografica, ByVal cs As NorNTC17gen18.CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double, ByVal cx As Double, ByVal cy As Double)
        ImpostaNTC18SismaKh(icas, ct, cs, fo, ag, cx, cy)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub


    ''' <summary>
    ''' Sets the same mask on every case and notifies once, not once per case. With an empty list
    ''' the loop is skipped, but the notification still runs.
    ''' </summary>
    Public Sub CasTipoVerificaGeoTutti(ByVal tv As Geo.Comportamento)
        For i = 0 To m_cas.Count - 1
            m_cas(i).TipoVerificaGeo = tv
        Next
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub CasTipoVerificaEquTutti(ByVal tv As ModIperFond.ModTipoVerificaEqu)
        For i = 0 To m_cas.Count - 1
            m_cas(i).TipoVerificaEqu = tv
        Next
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Nessuno is matched by exact equality, so only cases with no behaviour selected are counted.
    ''' Any other tv is a mask test, so a case counts when it contains every bit of tv.
    ''' </summary>
    Public Function CasNumeroTipoVerificaGeo(ByVal tv As Geo.Comportamento) As Integer
        Dim cnt As Integer = 0
        If tv = Geo.Comportamento.Nessuno Then
            For i = 0 To m_cas.Count - 1
                If m_cas(i).TipoVerificaGeo = tv Then cnt += 1
            Next
        Else
            For i = 0 To m_cas.Count - 1
                ' Mask example: with tv = Drenato, a case set to Drenato Or NonDrenato counts,
                ' because And keeps the Drenato bit. With tv = Drenato Or NonDrenato, a case set
                ' only to Drenato does not count.
                If (m_cas(i).TipoVerificaGeo And tv) = tv Then cnt += 1
            Next
        End If
        Return cnt
    End Function

    ''' <summary>
    ''' Same counting rule for the EQU mask, with Nessuna matched exactly. For example, tv =
    ''' Ribaltamento counts a case built by ImpostaDM88, which carries Ribaltamento Or Sollevamento.
    ''' </summary>
    Public Function CasNumeroTipoVerificaEqu(ByVal tv As ModIperFond.ModTipoVerificaEqu) As Integer
        Dim cnt As Integer = 0
        If tv = ModIperFond.ModTipoVerificaEqu.Nessuna Then
            For i = 0 To m_cas.Count - 1
                If m_cas(i).TipoVerificaEqu = tv Then cnt += 1
            Next
        Else
            For i = 0 To m_cas.Count - 1
                If (m_cas(i).TipoVerificaEqu And tv) = tv Then cnt += 1
            Next
        End If
        Return cnt
    End Function

    ''' <summary>
    ''' A case from a seismic preset starts with both coefficients at 0, so it is not counted until
    ''' a *SismaKh method gives it a positive value. A case with a positive coefficient but
    ''' SismaAttivo False is not counted either.
    ''' </summary>
    Public Function CasNumeroSismici() As Integer
        Dim cnt As Integer = 0
        For i = 0 To m_cas.Count - 1
            If m_cas(i).SismaAttivo Then
                If m_cas(i).SismaKhX > 0 OrElse m_cas(i).SismaKhY > 0 Then cnt += 1
            End If
        Next
        Return cnt
    End Function

    ''' <summary>
    ''' Sum of SolNumero over all cases. For example, cases with 1, 3 and 2 loads give 6, and an
    ''' empty list gives 0.
    ''' </summary>
    Public Function CasSolNumeroTotale() As Integer
        Dim cnt As Integer = 0
        For i = 0 To m_cas.Count - 1
            cnt += m_cas(i).SolNumero
        Next
        Return cnt
    End Function


    ''' <summary>
    ''' Each of these three methods calls the preset of the same name on m_mccpd, replacing its
    ''' factor choices together, and then notifies.
    ''' </summary>
    Public Sub McCapPorDrenImpostaBrinchHansenVesic()
        m_mccpd.ImpostaBrinchHansenVesic()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub McCapPorDrenImpostaMeyerhof()
        m_mccpd.ImpostaMeyerhof()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    Public Sub McCapPorDrenImpostaStaggZienkiewicz()
        m_mccpd.ImpostaStaggZienkiewicz()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' ==================================================================================================
    ' XML
    ' ==================================================================================================

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' With the prefix "geo" this returns "geo:ModIperFondDati". Nothing or an empty prefix
        ' gives the bare name, which is also the local name the reader requires.
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModIperFondDati"
        Return ns_prefix & ":ModIperFondDati"
    End Function

    ' ==================================================================================================
    ' Impostazione casi
    ' ==================================================================================================

    Private Sub ImpostaDM88(ByVal icas As Integer, ByVal opsos As Boolean)

        ' Uses fixed numbers instead of table lookups. All action and soil factors are 1, with
        ' those groups switched off, while the foundation-resistance and equilibrium groups stay
        ' on. Both behaviours and both EQU checks are selected, and seismic loading is off with
        ' zero coefficients.
        m_cas(icas).Nome = "D.M.LL.PP. 11/03/88"
        m_cas(icas).SismaAttivo = False
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Ribaltamento Or ModIperFond.ModTipoVerificaEqu.Sollevamento
        m_cas(icas).UsaFsAzioni = False
        m_cas(icas).FsAzioni.GammaG1Fav = 1
        m_cas(icas).FsAzioni.GammaG1Sfa = 1
        m_cas(icas).FsAzioni.GammaG2Fav = 1
        m_cas(icas).FsAzioni.GammaG2Sfa = 1
        m_cas(icas).FsAzioni.GammaQiFav = 1
        m_cas(icas).FsAzioni.GammaQiSfa = 1
        m_cas(icas).UsaFsTerreno = False
        m_cas(icas).FsTerreno.GammaCoe = 1
        m_cas(icas).FsTerreno.GammaFi = 1
        m_cas(icas).FsTerreno.GammaSu = 1
        m_cas(icas).FsTerreno.GammaQu = 1
        m_cas(icas).FsTerreno.GammaGt = 1
        m_cas(icas).UsaFsFondSup = True
        ' opsos picks GammaRv 2 instead of 3. GammaRh (1.3) and GammaRe (2) are the same in both
        ' branches.
        If opsos Then
            m_cas(icas).FsFondSup.GammaRv = 2
            m_cas(icas).FsFondSup.GammaRh = 1.3
            m_cas(icas).FsFondSup.GammaRe = 2
        Else
            m_cas(icas).FsFondSup.GammaRv = 3
            m_cas(icas).FsFondSup.GammaRh = 1.3
            m_cas(icas).FsFondSup.GammaRe = 2
        End If
        m_cas(icas).UsaFsEquIdr = True
        ' opsos also raises GammaRequ to 1.5. Otherwise all three equilibrium factors are 1.
        If opsos Then
            m_cas(icas).FsEquIdr.GammaRequ = 1.5
            m_cas(icas).FsEquIdr.GammaRupl = 1
            m_cas(icas).FsEquIdr.GammaRhyd = 1
        Else
            m_cas(icas).FsEquIdr.GammaRequ = 1
            m_cas(icas).FsEquIdr.GammaRupl = 1
            m_cas(icas).FsEquIdr.GammaRhyd = 1
        End If


    End Sub

    ''' <summary>
    ''' Seismic cases check only Drenato, while non-seismic cases check both behaviours; no EQU
    ''' check is selected. Action factors are all 1 under sism. Otherwise the favourable factors are
    ''' 1, 0 and 0 and the unfavourable ones 1.3, 1.5 and 1.5, for G1, G2 and Qi.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio1Comb1(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        m_cas(icas).Nome = "NTC 08, SLU Appr. 1, Comb. 1"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        If sism Then
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato
        Else
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
        End If
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Nessuna
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            m_cas(icas).FsAzioni.GammaG2Fav = 0
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        m_cas(icas).UsaFsTerreno = True
        ' Soil factors come from column M1 of NorNTC14gen08.TabCap6p2pII, whether or not sism is
        ' set.
        m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).UsaFsFondSup = True
        ' Resistance factors use column R1: TabCap6p5pI when opsos is True, otherwise TabCap6p4pI.
        If opsos Then
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p5pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p5pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
            m_cas(icas).FsFondSup.GammaRe = NorNTC14gen08.TabCap6p5pI.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R1)
        Else
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R1)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R1)
            ' The TabCap6p4pI branch reads only GammaCapPor and GammaSco and fixes GammaRe at 1.
            m_cas(icas).FsFondSup.GammaRe = 1
        End If
        m_cas(icas).UsaFsEquIdr = False
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Differs from combination 1 in the unfavourable non-seismic action factors (1, 1.3 and 1.3),
    ''' in using soil column M2 and in using resistance column R2. Everything else is set the same
    ''' way.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio1Comb2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        m_cas(icas).Nome = "NTC 08, SLU Appr. 1, Comb. 2"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        If sism Then
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato
        Else
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
        End If
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Nessuna
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 0
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.3
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.3
        End If
        m_cas(icas).UsaFsTerreno = True
        m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).UsaFsFondSup = True
        If opsos Then
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p5pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p5pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
            m_cas(icas).FsFondSup.GammaRe = NorNTC14gen08.TabCap6p5pI.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R2)
        Else
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R2)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R2)
            m_cas(icas).FsFondSup.GammaRe = 1
        End If
        m_cas(icas).UsaFsEquIdr = False
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Same action factors and soil column M1 as combination 1, but the resistance factors come
    ''' from column R3.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        m_cas(icas).Nome = "NTC 08, SLU Appr. 2"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        If sism Then
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato
        Else
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
        End If
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Nessuna
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            m_cas(icas).FsAzioni.GammaG2Fav = 0
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        m_cas(icas).UsaFsTerreno = True
        m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
        m_cas(icas).UsaFsFondSup = True
        If opsos Then
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p5pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p5pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
            m_cas(icas).FsFondSup.GammaRe = NorNTC14gen08.TabCap6p5pI.GammaTerVal(NorNTC14gen08.ColonnaResistenza.R3)
        Else
            m_cas(icas).FsFondSup.GammaRv = NorNTC14gen08.TabCap6p4pI.GammaCapPor(NorNTC14gen08.ColonnaResistenza.R3)
            m_cas(icas).FsFondSup.GammaRh = NorNTC14gen08.TabCap6p4pI.GammaSco(NorNTC14gen08.ColonnaResistenza.R3)
            m_cas(icas).FsFondSup.GammaRe = 1
        End If
        m_cas(icas).UsaFsEquIdr = False
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Equilibrium preset: self-weight is favourable, no behaviour check is selected, and
    ''' Ribaltamento is the only EQU check. Non-seismic action factors are 0.9/1.1 for G1 and 0/1.5
    ''' for G2 and Qi, and soil factors come from column M2. Foundation-resistance factors are 1 and
    ''' disabled, while the equilibrium group is enabled with all factors at 1.
    ''' </summary>
    Private Sub ImpostaNTC08Equilibrio(ByVal icas As Integer, ByVal sism As Boolean)

        m_cas(icas).Nome = "NTC 08, EQU"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Favorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Ribaltamento
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 0.9
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.1
            m_cas(icas).FsAzioni.GammaG2Fav = 0
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        m_cas(icas).UsaFsTerreno = True
        m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).UsaFsFondSup = False
        m_cas(icas).FsFondSup.GammaRv = 1
        m_cas(icas).FsFondSup.GammaRh = 1
        m_cas(icas).FsFondSup.GammaRe = 1
        m_cas(icas).UsaFsEquIdr = True
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Identical to ImpostaNTC08Equilibrio except for the name and the EQU check, which is
    ''' Sollevamento instead of Ribaltamento.
    ''' </summary>
    Private Sub ImpostaNTC08Sollevamento(ByVal icas As Integer, ByVal sism As Boolean)

        m_cas(icas).Nome = "NTC 08, UPL"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Favorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Sollevamento
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 0.9
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.1
            m_cas(icas).FsAzioni.GammaG2Fav = 0
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        m_cas(icas).UsaFsTerreno = True
        m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M2)
        m_cas(icas).UsaFsFondSup = False
        m_cas(icas).FsFondSup.GammaRv = 1
        m_cas(icas).FsFondSup.GammaRh = 1
        m_cas(icas).FsFondSup.GammaRe = 1
        m_cas(icas).UsaFsEquIdr = True
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub

    ''' <summary>
    ''' Neutral preset: every factor is 1, every Usa* flag is False, no check is selected and
    ''' seismic loading is off. Only the name and the self-weight settings distinguish it.
    ''' </summary>
    Private Sub ImpostaNTC08Sle(ByVal icas As Integer)

        m_cas(icas).Nome = "NTC 08, SLE"
        m_cas(icas).SismaAttivo = False
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Nessuna
        m_cas(icas).UsaFsAzioni = False
        m_cas(icas).FsAzioni.GammaG1Fav = 1
        m_cas(icas).FsAzioni.GammaG1Sfa = 1
        m_cas(icas).FsAzioni.GammaG2Fav = 1
        m_cas(icas).FsAzioni.GammaG2Sfa = 1
        m_cas(icas).FsAzioni.GammaQiFav = 1
        m_cas(icas).FsAzioni.GammaQiSfa = 1
        m_cas(icas).UsaFsTerreno = False
        m_cas(icas).FsTerreno.GammaCoe = 1
        m_cas(icas).FsTerreno.GammaFi = 1
        m_cas(icas).FsTerreno.GammaSu = 1
        m_cas(icas).FsTerreno.GammaQu = 1
        m_cas(icas).FsTerreno.GammaGt = 1
        m_cas(icas).UsaFsFondSup = False
        m_cas(icas).FsFondSup.GammaRv = 1
        m_cas(icas).FsFondSup.GammaRh = 1
        m_cas(icas).FsFondSup.GammaRe = 1
        m_cas(icas).UsaFsEquIdr = False
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub

    Private Sub ImpostaNTC08SismaKh(ByVal icas As Integer, ByVal ct As NorNTC14gen08.CategoriaTopografica, ByVal cs As NorNTC14gen08.CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double, ByVal cx As Double, ByVal cy As Double)

        ' kh1cap is computed once from the topographic and subsoil categories, fo and ag, then
        ' scaled per axis. For example, kh1cap 0.12 with cx 1 and cy 0.5 gives SismaKhX 0.12 and
        ' SismaKhY 0.06. A negative cx or cy yields a negative coefficient, which EseguiControllo
        ' reports.
        Dim kh1cap = NorNTC14gen08.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)
        m_cas(icas).SismaKhX = kh1cap * cx
        m_cas(icas).SismaKhY = kh1cap * cy

    End Sub

    Private Sub ImpostaNTC18Approccio2(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        ' Unlike the NorNTC14gen08 presets, the name depends on sism (SLV or SLU), Ribaltamento is
        ' always selected and the equilibrium group is enabled. The non-seismic G2 favourable
        ' factor is 0.8 rather than 0.
        If sism Then
            m_cas(icas).Nome = "NTC 18, SLV Appr. 2"
        Else
            m_cas(icas).Nome = "NTC 18, SLU Appr. 2"
        End If
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        If sism Then
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato
        Else
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato
        End If
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Ribaltamento


        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            m_cas(icas).FsAzioni.GammaG2Fav = 0.8
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If

        ' Under seismic loading, the soil factors are all 1 and the group is disabled. Otherwise
        ' they come from column M1 of NorNTC17gen18.TabCap6p2pII.
        If sism Then
            m_cas(icas).UsaFsTerreno = False
            m_cas(icas).FsTerreno.GammaCoe = 1
            m_cas(icas).FsTerreno.GammaFi = 1
            m_cas(icas).FsTerreno.GammaSu = 1
            m_cas(icas).FsTerreno.GammaQu = 1
            m_cas(icas).FsTerreno.GammaGt = 1
        Else
            m_cas(icas).UsaFsTerreno = True
            m_cas(icas).FsTerreno.GammaCoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1)
            m_cas(icas).FsTerreno.GammaFi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M1)
            m_cas(icas).FsTerreno.GammaSu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M1)
            m_cas(icas).FsTerreno.GammaQu = NorNTC17gen18.TabCap6p2pII.GammaQu(NorNTC17gen18.ColonnaMateriale.M1)
            m_cas(icas).FsTerreno.GammaGt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M1)
        End If

        m_cas(icas).UsaFsFondSup = True
        ' The four sism/opsos combinations take the resistance factors from four sources, all in
        ' column R3: TabCap7p11pIII (seismic with opsos), TabCap6p5pI (opsos only), TabCap7p11pII
        ' (seismic only) and TabCap6p4pI (neither).
        If opsos Then
            If sism Then
                m_cas(icas).FsFondSup.GammaRv = NorNTC17gen18.TabCap7p11pIII.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap7p11pIII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = NorNTC17gen18.TabCap7p11pIII.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3)
            Else
                m_cas(icas).FsFondSup.GammaRv = NorNTC17gen18.TabCap6p5pI.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap6p5pI.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = NorNTC17gen18.TabCap6p5pI.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3)
            End If
        Else
            If sism Then
                ' In the seismic branch without opsos, GammaRv is the literal 1.8, while GammaRh
                ' and GammaRe are read from TabCap7p11pII, GammaRe through GammaSupLat.
                m_cas(icas).FsFondSup.GammaRv = 1.8
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap7p11pII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = NorNTC17gen18.TabCap7p11pII.GammaSupLat(NorNTC17gen18.ColonnaResistenza.R3)
            Else
                m_cas(icas).FsFondSup.GammaRv = NorNTC17gen18.TabCap6p4pI.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap6p4pI.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = 1
            End If
        End If

        m_cas(icas).UsaFsEquIdr = True

        ' GammaRequ is taken from GammaRib in column R3 of TabCap7p11pIII or TabCap6p5pI only when
        ' opsos is True; otherwise it is 1. GammaRupl and GammaRhyd are 1 in every branch.
        If opsos Then
            If sism Then
                m_cas(icas).FsEquIdr.GammaRequ = NorNTC17gen18.TabCap7p11pIII.GammaRib(NorNTC17gen18.ColonnaResistenza.R3)
            Else
                m_cas(icas).FsEquIdr.GammaRequ = NorNTC17gen18.TabCap6p5pI.GammaRib(NorNTC17gen18.ColonnaResistenza.R3)
            End If
        Else
            m_cas(icas).FsEquIdr.GammaRequ = 1
        End If

        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub

    ''' <summary>
    ''' Like ImpostaNTC08Equilibrio, but with NorNTC17gen18 tables, a G2 favourable factor of 0.8
    ''' when not seismic, and unit soil factors under seismic loading. When opsos is True, GammaRequ
    ''' comes from TabCap6p5pI.GammaRib(R3) whatever sism is.
    ''' </summary>
    Private Sub ImpostaNTC18Equilibrio(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        m_cas(icas).Nome = "NTC 18, EQU"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Favorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Ribaltamento
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 0.9
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.1
            m_cas(icas).FsAzioni.GammaG2Fav = 0.8
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If

        If sism Then
            m_cas(icas).UsaFsTerreno = False
            m_cas(icas).FsTerreno.GammaCoe = 1
            m_cas(icas).FsTerreno.GammaFi = 1
            m_cas(icas).FsTerreno.GammaSu = 1
            m_cas(icas).FsTerreno.GammaQu = 1
            m_cas(icas).FsTerreno.GammaGt = 1
        Else
            m_cas(icas).UsaFsTerreno = True
            m_cas(icas).FsTerreno.GammaCoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaFi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaSu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaQu = NorNTC17gen18.TabCap6p2pII.GammaQu(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaGt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M2)
        End If

        m_cas(icas).UsaFsFondSup = False
        m_cas(icas).FsFondSup.GammaRv = 1
        m_cas(icas).FsFondSup.GammaRh = 1
        m_cas(icas).FsFondSup.GammaRe = 1

        m_cas(icas).UsaFsEquIdr = True
        If opsos Then
            m_cas(icas).FsEquIdr.GammaRequ = NorNTC17gen18.TabCap6p5pI.GammaRib(NorNTC17gen18.ColonnaResistenza.R3)
        Else
            m_cas(icas).FsEquIdr.GammaRequ = 1
        End If
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Same as ImpostaNTC18Equilibrio except that Sollevamento is selected. Having no opsos
    ''' parameter, it keeps all three equilibrium factors at 1.
    ''' </summary>
    Private Sub ImpostaNTC18Sollevamento(ByVal icas As Integer, ByVal sism As Boolean)

        m_cas(icas).Nome = "NTC 18, UPL"
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Favorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Sollevamento
        m_cas(icas).UsaFsAzioni = True
        If sism Then
            m_cas(icas).FsAzioni.GammaG1Fav = 1
            m_cas(icas).FsAzioni.GammaG1Sfa = 1
            m_cas(icas).FsAzioni.GammaG2Fav = 1
            m_cas(icas).FsAzioni.GammaG2Sfa = 1
            m_cas(icas).FsAzioni.GammaQiFav = 1
            m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            m_cas(icas).FsAzioni.GammaG1Fav = 0.9
            m_cas(icas).FsAzioni.GammaG1Sfa = 1.1
            m_cas(icas).FsAzioni.GammaG2Fav = 0.8
            m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            m_cas(icas).FsAzioni.GammaQiFav = 0
            m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If

        If sism Then
            m_cas(icas).UsaFsTerreno = False
            m_cas(icas).FsTerreno.GammaCoe = 1
            m_cas(icas).FsTerreno.GammaFi = 1
            m_cas(icas).FsTerreno.GammaSu = 1
            m_cas(icas).FsTerreno.GammaQu = 1
            m_cas(icas).FsTerreno.GammaGt = 1
        Else
            m_cas(icas).UsaFsTerreno = True
            m_cas(icas).FsTerreno.GammaCoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaFi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaSu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaQu = NorNTC17gen18.TabCap6p2pII.GammaQu(NorNTC17gen18.ColonnaMateriale.M2)
            m_cas(icas).FsTerreno.GammaGt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M2)
        End If

        m_cas(icas).UsaFsFondSup = False
        m_cas(icas).FsFondSup.GammaRv = 1
        m_cas(icas).FsFondSup.GammaRh = 1
        m_cas(icas).FsFondSup.GammaRe = 1

        m_cas(icas).UsaFsEquIdr = True
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' When not seismic, this is a neutral service case like ImpostaNTC08Sle. When seismic, it is
    ''' named SLD, checks Drenato and enables foundation-resistance factors from column R3 of
    ''' TabCap7p11pIII (opsos) or TabCap7p11pII. In both cases the action and soil factors stay at 1
    ''' and disabled.
    ''' </summary>
    Private Sub ImpostaNTC18Sle(ByVal icas As Integer, ByVal sism As Boolean, ByVal opsos As Boolean)

        If sism Then
            m_cas(icas).Nome = "NTC 18, SLD"
        Else
            m_cas(icas).Nome = "NTC 18, SLE"
        End If
        m_cas(icas).SismaAttivo = sism
        m_cas(icas).SismaKhX = 0
        m_cas(icas).SismaKhY = 0
        m_cas(icas).EffettoPesoProprio = ModIperFond.ModTipoEffetto.Sfavorevole
        m_cas(icas).AggiungiPesoProprioFondazione = True
        m_cas(icas).AggiungiPesoProprioSottofondo = True
        If sism Then
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Drenato
        Else
            m_cas(icas).TipoVerificaGeo = Geo.Comportamento.Nessuno
        End If
        m_cas(icas).TipoVerificaEqu = ModIperFond.ModTipoVerificaEqu.Nessuna
        m_cas(icas).UsaFsAzioni = False
        m_cas(icas).FsAzioni.GammaG1Fav = 1
        m_cas(icas).FsAzioni.GammaG1Sfa = 1
        m_cas(icas).FsAzioni.GammaG2Fav = 1
        m_cas(icas).FsAzioni.GammaG2Sfa = 1
        m_cas(icas).FsAzioni.GammaQiFav = 1
        m_cas(icas).FsAzioni.GammaQiSfa = 1
        m_cas(icas).UsaFsTerreno = False
        m_cas(icas).FsTerreno.GammaCoe = 1
        m_cas(icas).FsTerreno.GammaFi = 1
        m_cas(icas).FsTerreno.GammaSu = 1
        m_cas(icas).FsTerreno.GammaQu = 1
        m_cas(icas).FsTerreno.GammaGt = 1

        If sism Then
            m_cas(icas).UsaFsFondSup = True
            If opsos Then
                m_cas(icas).FsFondSup.GammaRv = NorNTC17gen18.TabCap7p11pIII.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap7p11pIII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = NorNTC17gen18.TabCap7p11pIII.GammaTerVal(NorNTC17gen18.ColonnaResistenza.R3)
            Else
                m_cas(icas).FsFondSup.GammaRv = NorNTC17gen18.TabCap7p11pII.GammaCapPor(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRh = NorNTC17gen18.TabCap7p11pII.GammaSco(NorNTC17gen18.ColonnaResistenza.R3)
                m_cas(icas).FsFondSup.GammaRe = NorNTC17gen18.TabCap7p11pII.GammaSupLat(NorNTC17gen18.ColonnaResistenza.R3)
            End If
        Else
            m_cas(icas).UsaFsFondSup = False
            m_cas(icas).FsFondSup.GammaRv = 1
            m_cas(icas).FsFondSup.GammaRh = 1
            m_cas(icas).FsFondSup.GammaRe = 1
        End If

        m_cas(icas).UsaFsEquIdr = False
        m_cas(icas).FsEquIdr.GammaRequ = 1
        m_cas(icas).FsEquIdr.GammaRupl = 1
        m_cas(icas).FsEquIdr.GammaRhyd = 1

    End Sub
    ''' <summary>
    ''' Same per-axis scaling as ImpostaNTC08SismaKh, using
    ''' NorNTC17gen18.CoeffKhPendiiCap7p11p3p5p2.
    ''' </summary>
    Private Sub ImpostaNTC18SismaKh(ByVal icas As Integer, ByVal ct As NorNTC17gen18.CategoriaTopografica, ByVal cs As NorNTC17gen18.CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double, ByVal cx As Double, ByVal cy As Double)

        Dim kh1cap = NorNTC17gen18.CoeffKhPendiiCap7p11p3p5p2(ct, cs, fo, ag)
        m_cas(icas).SismaKhX = kh1cap * cx
        m_cas(icas).SismaKhY = kh1cap * cy

    End Sub

    ' ==================================================================================================
    ' Controllo
    ' ==================================================================================================

    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

        ' fondazione

        If m_fon.Forma <> G2d.Forma.Ret AndAlso m_fon.Forma <> G2d.Forma.Cer Then
            ' EseguiControllo never returns early, so one run can report many problems, and every
            ' error this method raises itself is Critico. The order is: foundation,
            ' m_str.Controlla and the layers, water tables, cases, bearing-capacity options, then
            ' sliding options.
            aee.Errore("La fondazione ha forma non prevista.", Err.LivelloErrore.Critico)
        End If
        ' Size checks follow the shape. A circle needs CerDiametro > 0. A rectangle needs both
        ' sides > 0 and a rotation strictly between -80 and 80. A shape that is neither Cer nor
        ' Ret was already reported above and gets no size check.
        If m_fon.Forma = G2d.Forma.Cer Then
            If m_fon.CerDiametro <= 0 Then
                aee.Errore("La fondazione ha diametro nullo.", Err.LivelloErrore.Critico)
            End If
        ElseIf m_fon.Forma = G2d.Forma.Ret Then
            If m_fon.RetLatoX <= 0 Then
                aee.Errore("La fondazione ha lato lungo X nullo.", Err.LivelloErrore.Critico)
            End If
            If m_fon.RetLatoY <= 0 Then
                aee.Errore("La fondazione ha lato lungo Y nullo.", Err.LivelloErrore.Critico)
            End If
            If m_fon.RetAngoloRotazione <= -80 OrElse m_fon.RetAngoloRotazione >= 80 Then
                aee.Errore("La fondazione ha rotazione eccessiva.", Err.LivelloErrore.Critico)
            End If
        End If
        ' Height and both unit weights are checked for every shape, and the <= 0 tests treat zero
        ' as invalid.
        If m_fon.Altezza <= 0 Then
            aee.Errore("La fondazione ha altezza nulla.", Err.LivelloErrore.Critico)
        End If
        If m_fon.PesoDiVolumeFondazione <= 0 Then
            aee.Errore("La fondazione ha peso di volume nullo.", Err.LivelloErrore.Critico)
        End If
        If m_fon.PesoDiVolumeSottofondo <= 0 Then
            aee.Errore("Il sottofondo ha peso di volume nullo.", Err.LivelloErrore.Critico)
        End If

        ' stratigrafia

        m_str.Controlla(aee)

        ' This runs after m_str.Controlla, so both may report on the same stratigraphy. With no
        ' layers, the loop below does not run and this is the only layer error.
        If m_str.StrNumero <= 0 Then
            aee.Errore("Non è definita una stratigrafia.", Err.LivelloErrore.Critico)
        End If

        ' Messages number layers from 1 (k + 1), so index 0 appears as strato 1.
        For k = 0 To m_str.StrNumero - 1
            If m_str.Strato(k).Terra.Nome.Length <= 0 Then
                aee.Errore(String.Format("Lo strato {0} non ha nome.", k + 1), Err.LivelloErrore.Critico)
            End If
            ' Only element 0 of each strength array is checked, matching the Str* properties. Coe
            ' and Su are bounded inclusively by 0 and 1000000, while Fi must stay below 90.
            If m_str.Strato(k).Terra.Coe(0) < 0# Or m_str.Strato(k).Terra.Coe(0) > 1000000.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Coesione efficace dello strato {0} non valida.", k + 1), m_str.Strato(k).Terra.Coe(0), 0.0#, 1000000.0#, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.Fi(0) < 0# Or m_str.Strato(k).Terra.Fi(0) >= 90.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Angolo di attrito dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.Fi(0), 0.0#, 90.0#, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.Su(0) < 0# Or m_str.Strato(k).Terra.Su(0) > 1000000.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Resistenza al taglio non drenata dello strato {0} non valida.", k + 1), m_str.Strato(k).Terra.Su(0), 0.0#, 1000000.0#, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
            End If
            ' For example, Gd 0.0021 with Gt 0.002 fails. Gt itself must lie in (0, 100], OCR in
            ' [1, 100], ModG1 in [0, 10000000] and RQD in [0, 1].
            If m_str.Strato(k).Terra.Gd <= 0 Or m_str.Strato(k).Terra.Gd > m_str.Strato(k).Terra.Gt Then
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume secco dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.Gd, 0.0#, m_str.Strato(k).Terra.Gt, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.Gt <= 0 Or m_str.Strato(k).Terra.Gt > 100.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume saturo dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.Gt, 0.0#, 100.0#, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.OCR < 1.0# Or m_str.Strato(k).Terra.OCR > 100.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("OCR dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.OCR, 1.0#, 100.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.ModG1 < 0# Or m_str.Strato(k).Terra.ModG1 > 10000000.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Modulo di taglio in condizioni drenate dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.ModG1, 0.0#, 10000000.0#, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
            End If
            If m_str.Strato(k).Terra.RQD < 0.0# Or m_str.Strato(k).Terra.RQD > 1.0# Then
                aee.ErroreNumeroOltreLimiti(String.Format("Indice RQD (Rock Quality Designation) dello strato {0} non valido.", k + 1), m_str.Strato(k).Terra.RQD, 0.0#, 1.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            End If
        Next

        ' falde

        For f = 0 To m_str.FalNumero - 1
            ' Inactive tables are skipped, so a switched-off table with an out-of-range Gw
            ' produces no error.
            If Not m_str.Falda(f).Attiva Then Continue For
            If m_str.Falda(f).Fluido.Gw < 0 Or m_str.Falda(f).Fluido.Gw > 100.0# Then
                aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", m_str.Falda(f).Fluido.Gw, 0.0#, 100.0#, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
            End If
        Next

        ' casi

        For i = 0 To m_cas.Count - 1
            ' Only negative seismic coefficients are reported; zero is accepted even when
            ' SismaAttivo is True.
            If m_cas(i).SismaKhX < 0 Then
                aee.ErroreNumeroOltreLimiteInf("Coefficiente sismico orizzontale lungo X negativo.", m_cas(i).SismaKhX, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            End If
            If m_cas(i).SismaKhY < 0 Then
                aee.ErroreNumeroOltreLimiteInf("Coefficiente sismico orizzontale lungo Y negativo.", m_cas(i).SismaKhY, 0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
            End If
            ' The foundation-resistance and soil factor sets of each case validate themselves into
            ' the same aee. The action and equilibrium factor sets get no check here.
            m_cas(i).FsFondSup.Controlla(aee)
            m_cas(i).FsTerreno.Controlla(aee)
        Next

        ' opzioni capacità portante

        If m_ipc_angx <= -90 OrElse m_ipc_angx >= 90 Then
            ' Open interval: -90 and 90 are refused and 89.9 passes. The X and Y checks raise the
            ' same message, so the report does not say which axis failed.
            aee.Errore("Capacità portante: inclinazione del piano campagna maggiore o uguale a 90 [°].", Err.LivelloErrore.Critico)
        End If

        If m_ipc_angy <= -90 OrElse m_ipc_angy >= 90 Then
            aee.Errore("Capacità portante: inclinazione del piano campagna maggiore o uguale a 90 [°].", Err.LivelloErrore.Critico)
        End If

        ' opzioni scorrimento

        If m_scbadf < 0 Then
            aee.Errore("Scorrimento: rapporto tra angolo attrito fondazione terreno e angolo attrito terreno negativo.", Err.LivelloErrore.Critico)
        End If

        If m_scbaac < 0 Then
            aee.Errore("Scorrimento: rapporto tra aderenza fondazione terreno e coesione efficace terreno negativo.", Err.LivelloErrore.Critico)
        End If

        If m_scbaas < 0 Then
            aee.Errore("Scorrimento: rapporto tra aderenza fondazione terreno e resistenza al taglio non drenata terreno negativo.", Err.LivelloErrore.Critico)
        End If

        ' The three base ratios above only need to be non-negative, but these four wall values
        ' must each lie in 0..1 inclusive. For example, 1.0 passes and 1.01 fails.
        If m_sckap < 0 OrElse m_sckap > 1.0 Then
            aee.Errore("Scorrimento: percentuale di spinta attiva attivata non compresa tra 0% e 100%.", Err.LivelloErrore.Critico)
        End If

        If m_sckadf < 0 OrElse m_sckadf > 1.0 Then
            aee.Errore("Scorrimento: rapporto tra angolo di attrito fondazione terreno e angolo di resistenza al taglio del terreno non adatto.", Err.LivelloErrore.Critico)
        End If

        If m_sckpp < 0 OrElse m_sckpp > 1.0 Then
            aee.Errore("Scorrimento: percentuale di spinta passiva attivata non compresa tra 0% e 100%.", Err.LivelloErrore.Critico)
        End If

        If m_sckpdf < 0 OrElse m_sckpdf > 1.0 Then
            aee.Errore("Scorrimento: rapporto tra angolo di attrito fondazione terreno e angolo di resistenza al taglio del terreno non adatto.", Err.LivelloErrore.Critico)
        End If

    End Sub

    ''' <summary>
    ''' The copy shares no case list with the original: it gets a new List, so adding or removing
    ''' cases on one never changes the other.
    ''' </summary>
    Public Overloads Overrides Function Clone() As ModDati


        ' MemberwiseClone copies the value fields (angles, flag, sliding ratios) and, for
        ' reference fields, the references themselves. The lines below therefore replace m_fon,
        ' m_str, m_cas and m_mccpd with the results of their own Clone calls.
        Dim imp As ModIperFondDati = MyBase.MemberwiseClone

        ' fondazione

        imp.m_fon = m_fon.Clone

        ' stratigrafia

        imp.m_str = m_str.Clone

        ' casi

        imp.m_cas = New List(Of ModIperFond.ModCaso)(m_cas.Count)

        ' Cases are cloned one by one in order, so the indices match between the original and the
        ' copy.
        For Each cas In m_cas
            imp.m_cas.Add(cas.Clone)
        Next

        imp.m_mccpd = m_mccpd.Clone

        Return imp

    End Function

    ' ====================================================================================================
    ' Conversione
    ' ====================================================================================================

    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModDati.Campi)

        ' Writes one ModIperFondDati element in namespace ns_uri. Attribute order matters:
        ' versione must come first and nc second, because ConvertiDerivataDaXml reads those two by
        ' position before scanning the rest by name.
        wrt.WriteStartElement("ModIperFondDati", ns_uri)

        ' Always written as 2.0, so files produced here carry the m_mccpd child element that the
        ' reader expects for that version.
        wrt.WriteAttributeString("versione", ns_uri, "2.0")

        ' nc tells the reader how many case elements follow the stratigraphy, and it matches the
        ' number the loop below writes.
        wrt.WriteAttributeString("nc", ns_uri, Xml.XmlConvert.ToString(m_cas.Count))
        wrt.WriteAttributeString("ipc_angx", ns_uri, Xml.XmlConvert.ToString(m_ipc_angx))
        wrt.WriteAttributeString("ipc_angy", ns_uri, Xml.XmlConvert.ToString(m_ipc_angy))
        wrt.WriteAttributeString("trsl", ns_uri, Xml.XmlConvert.ToString(m_trsl))
        wrt.WriteAttributeString("scbadf", ns_uri, Xml.XmlConvert.ToString(m_scbadf))
        wrt.WriteAttributeString("scbaac", ns_uri, Xml.XmlConvert.ToString(m_scbaac))
        wrt.WriteAttributeString("scbaas", ns_uri, Xml.XmlConvert.ToString(m_scbaas))
        wrt.WriteAttributeString("sckap", ns_uri, Xml.XmlConvert.ToString(m_sckap))
        wrt.WriteAttributeString("sckadf", ns_uri, Xml.XmlConvert.ToString(m_sckadf))
        wrt.WriteAttributeString("sckpp", ns_uri, Xml.XmlConvert.ToString(m_sckpp))
        wrt.WriteAttributeString("sckpdf", ns_uri, Xml.XmlConvert.ToString(m_sckpdf))

        ' Child order is fixed: ModDati.Campi, the foundation, the stratigraphy, nc cases in list
        ' order, then the bearing-capacity options. The reader consumes them in exactly this
        ' sequence.
        c.ConvertiInXml(wrt, ns_uri)

        m_fon.ConvertiInXml(wrt, ns_uri)

        m_str.ConvertiInXml(wrt, ns_uri)

        ' Cases are written in list order, so after a round trip through the reader each case
        ' keeps its index.
        For i = 0 To m_cas.Count - 1
            m_cas(i).ConvertiInXml(wrt, ns_uri)
        Next

        m_mccpd.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModDati.Campi)

        ' Expects rdr to be on the ModIperFondDati start element. Element and attribute names are
        ' compared by local name only.
        If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFondDati") Then Throw New ErrXmlConvNomeElementoException("ModIperFondDati", rdr.LocalName)

        ' The first attribute must be versione. If there are no attributes, MoveToFirstAttribute
        ' returns False and the same missing-attribute exception is raised.
        If (Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModIperFondDati", "versione")
        ' Only the exact strings "1.0" and "2.0" pass. For example, "2" or "2.00" is refused even
        ' though it would parse to the same number.
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException("ModIperFondDati", rdr.Value)
        ' XmlConvert parses the version with invariant rules, so "1.0" becomes 1.0, which later
        ' sends the bearing-capacity options down the reset path.
        Dim ver = Xml.XmlConvert.ToDouble(rdr.Value)

        ' attributi

        If (Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nc") Then Throw New ErrXmlConvAttributoMancanteException("ModIperFondDati", "nc")
        ' The second attribute must be nc. Its value sets both the list capacity and how many case
        ' elements are read.
        Dim nc = Xml.XmlConvert.ToInt32(rdr.Value)


        ' Ini inzializzo campi per retrocompatibilità
        m_ipc_angx = 0.0#
        m_ipc_angy = 0.0#
        m_trsl = False

        m_scbadf = 0.75#       ' 0.75
        m_scbaac = 0.0#        ' 0 
        m_scbaas = 0.4#        ' 2/5

        m_sckap = 0.0#         ' 0
        m_sckadf = 0.667#      ' 2/3
        m_sckpp = 0.5#         ' 1/2
        m_sckpdf = 0.0#        ' 0

        ' Lettura attributi
        While (rdr.MoveToNextAttribute)

            ' The remaining attributes are matched by local name in document order. Unknown names
            ' fall through the Select Case and are ignored, and a repeated name keeps its last
            ' value.
            Select Case rdr.LocalName

                ' The single angle is copied to both axes. If the file also has ipc_angx or
                ' ipc_angy, whichever attribute comes later wins for that axis.
                Case "ipc_ang" ' per la retrocompatibilità
                    m_ipc_angx = Xml.XmlConvert.ToDouble(rdr.Value)
                    m_ipc_angy = m_ipc_angx

                Case "ipc_angx"
                    m_ipc_angx = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "ipc_angy"
                    m_ipc_angy = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "trsl"
                    m_trsl = Xml.XmlConvert.ToBoolean(rdr.Value)

                Case "scbadf"
                    m_scbadf = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "scbaac"
                    m_scbaac = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "scbaas"
                    m_scbaas = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "sckap"
                    m_sckap = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "sckadf"
                    m_sckadf = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "sckpp"
                    m_sckpp = Xml.XmlConvert.ToDouble(rdr.Value)

                Case "sckpdf"
                    m_sckpdf = Xml.XmlConvert.ToDouble(rdr.Value)

            End Select

        End While

        ' sotto-elementi

        rdr.MoveToElement()
        ' d is the depth of the ModIperFondDati element after MoveToElement. Any node read at
        ' depth d or less means its children are exhausted.
        Dim d As Integer = rdr.Depth
        ' Read steps to the first child. For an empty element, the next node is at depth d or
        ' less, so the method returns with only the attributes applied and the child-held data
        ' left as it was.
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub

        ' These loops skip whitespace, comments and other non-element nodes before each child.
        ' Each early Exit Sub returns without calling XmlConv.XmlEsciDaElemento.
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then Exit Sub
        Loop

        ' The skip loop that follows starts from wherever c.ConvertiDaXml leaves rdr, and the same
        ' holds after each later child reader.
        c.ConvertiDaXml(rdr, ns_uri)

        ' fondazione

        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then Exit Sub
        Loop

        m_fon.ConvertiDaXml(rdr, ns_uri)

        ' stratigrafia

        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then Exit Sub
        Loop

        m_str.ConvertiDaXml(rdr, ns_uri)

        ' casi

        m_cas.Clear()
        ' The old cases are dropped before reading, so if the element ends early the list holds
        ' only the cases read so far, possibly none. A negative nc makes the Capacity setter throw
        ' ArgumentOutOfRangeException.
        m_cas.Capacity = nc

        For i = 0 To nc - 1

            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            Loop

            ' Each case is read into a fresh ModCaso and appended, so the list order follows the
            ' file order.
            Dim caso As New ModIperFond.ModCaso
            caso.ConvertiDaXml(rdr, ns_uri)
            m_cas.Add(caso)

        Next

        ' opzioni capacità portante

        If ver < 2.0 Then
            ' forzo opzioni
            m_mccpd.ImpostaBrinchHansenVesic()

        Else
            ' Version 2.0 reads the m_mccpd element after the cases. Version 1.0 files have no
            ' such element, so the branch above resets m_mccpd with ImpostaBrinchHansenVesic
            ' instead of keeping the previous options.
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            End While
            m_mccpd.ConvertiDaXml(rdr, ns_uri)
        End If

        ' Reached only when every expected child was found. It receives d, the depth of this
        ' element.
        XmlConv.XmlEsciDaElemento(rdr, d)

    End Sub

    ' ==================================================================================================
    ' Uguaglianza e hash
    ' ==================================================================================================

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Checks ModDati's own equality first, then the type, then each field in the same grouping
        ' as Clone and the XML methods. The first difference found returns False.
        If Not MyBase.Equals(obj) Then Return False

        ' If parameter is null return false.
        If obj Is Nothing Then Return False

        ' If parameter cannot be cast to ModIperFondDati return false.
        Dim p = TryCast(obj, ModIperFondDati)
        ' TryCast yields Nothing for any object that is not a ModIperFondDati, and since the class
        ' is NotInheritable that means any other type, so such objects compare unequal.
        If p Is Nothing Then Return False

        ' fondazione

        If Not Object.Equals(m_fon, p.m_fon) Then Return False

        ' stratigrafia

        If Not Object.Equals(m_str, p.m_str) Then Return False

        ' casi

        If m_cas.Count <> p.m_cas.Count Then Return False

        ' Cases are compared pairwise by position, so the same cases in a different order make the
        ' objects unequal.
        For i = 0 To m_cas.Count - 1
            If Not Object.Equals(m_cas(i), p.m_cas(i)) Then Return False
        Next

        ' opzioni capacità portante

        If m_ipc_angx <> p.m_ipc_angx Then Return False
        If m_ipc_angy <> p.m_ipc_angy Then Return False

        If m_trsl <> p.m_trsl Then Return False

        ' Object.Equals returns True when both references are Nothing and otherwise defers to
        ' m_mccpd's own Equals.
        If Not Object.Equals(m_mccpd, p.m_mccpd) Then Return False

        ' opzioni scorrimento

        If m_scbadf <> p.m_scbadf Then Return False
        If m_scbaac <> p.m_scbaac Then Return False
        If m_scbaas <> p.m_scbaas Then Return False

        If m_sckap <> p.m_sckap Then Return False
        If m_sckadf <> p.m_sckadf Then Return False
        If m_sckpp <> p.m_sckpp Then Return False
        If m_sckpdf <> p.m_sckpdf Then Return False

        Return True

    End Function

End Class
