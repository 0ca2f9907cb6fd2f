' Defines two value types for rock and soil classes. Each has enums, static lookups that map codes
' or measured values to classes and to Italian descriptive text, value equality, ordering, and XML
' round-tripping through IXmlConvertibile. GeoClasseRoccia pairs a resistance class with a
' continuity class. GeoClasseTerreno holds a category, a group and a subgroup of the Unified
' scheme, and its property setters keep the three consistent. ConvertiInXml and ConvertiDaXml must
' agree on the element name, a leading versione attribute equal to 1.0, and integer-coded
' attributes. Reading throws on a wrong element or a missing or unknown version.
Imports System.Xml

#Region "Classi Roccia"

''' <summary>
''' Struttura che rappresenta le classi di una roccia
''' </summary>
<Serializable> _
Public Structure GeoClasseRoccia
    Implements IEquatable(Of GeoClasseRoccia)
    Implements IComparable
    Implements IComparable(Of GeoClasseRoccia)
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' Definizione delle classi di resistenza
    ''' </summary>
    <Serializable> _
    Public Enum CRClasseResistenza
        ''' <summary>
        ''' Non definito
        ''' </summary>
        Indefinita = 0
        ''' <summary>
        ''' Resistenza molto alta (Qum > 2000 daN/cmq)
        ''' </summary>
        A = 1
        ''' <summary>
        ''' Resistenza alta (1000 < Qum < 2000 daN/cmq)
        ''' </summary>
        B = 2
        ''' <summary>
        ''' Resistenza media (500 < Qum < 1000 daN/cmq)
        ''' </summary>
        C = 3
        ''' <summary>
        ''' Resistenza bassa (250 < Qum < 500 daN/cmq)
        ''' </summary>
        D = 4
        ''' <summary>
        ''' Resistenza molto bassa, rocce tenere (100 < Qum < 250 daN/cmq)
        ''' </summary>
        E1 = 5
        ''' <summary>
        ''' Resistenza molto bassa, rocce molto tenere (50 < Qum < 100 daN/cmq)
        ''' </summary>
        E2 = 6
    End Enum

    ''' <summary>
    ''' Definizione delle classi di continuità
    ''' </summary>
    <Serializable> _
    Public Enum CRClasseContinuita
        ''' <summary>
        ''' Assente
        ''' </summary>
        Indefinita = 0
        ''' <summary>
        ''' Roccia intatta: prima dello scavo la roccia è priva di discontinuità, sia pure capillari
        ''' </summary>
        Intatta = 1
        ''' <summary>
        ''' Roccia stratificata: attraversata da superfici piane e parallele con resistenza scarsa o nulla
        ''' </summary>
        Stratificata = 2
        ''' <summary>
        ''' Roccia poco fratturata: attraversata da poche discontinuità variamente orientate e molto distanziate
        ''' </summary>
        PocoFratturata = 3
        ''' <summary>
        ''' Roccia fratturata: roccia con discontinuità ravvicinate comunque orientate (da ravvicinate a molto ravvicinate), strette (a labbra combacianti) o beanti (aperte), vuote o riempite di materiale di alterazione
        ''' </summary>
        Fratturata = 4
        ''' <summary>
        ''' Roccia completamente fratturata: ma non alterata (dal punto di vista chimico), con i caratteri di un prodotto di frantoio
        ''' </summary>
        CompletamenteFratturata = 5
    End Enum

#Region "Default"

    ''' <summary>
    ''' Each preset builds a fresh value from a fixed pair of classes; this one pairs resistance D
    ''' with fractured continuity.
    ''' </summary>
    Public Shared ReadOnly Property ClasseRocciaBassaResistenza() As GeoClasseRoccia
        Get
            Return New GeoClasseRoccia(CRClasseResistenza.D, CRClasseContinuita.Fratturata)
        End Get
    End Property

    Public Shared ReadOnly Property ClasseRocciaMediaResistenza() As GeoClasseRoccia
        Get
            Return New GeoClasseRoccia(CRClasseResistenza.C, CRClasseContinuita.PocoFratturata)
        End Get
    End Property

    Public Shared ReadOnly Property ClasseRocciaAltaResistenza() As GeoClasseRoccia
        Get
            Return New GeoClasseRoccia(CRClasseResistenza.B, CRClasseContinuita.Intatta)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Determina la classe di resistenza dalla resistenza a compressione (daN/cm2)
    ''' </summary>
    Public Shared Function ClasseResistenzaDaQum(ByVal qum As Double) As CRClasseResistenza
        ' The thresholds are strict, so a value exactly on a boundary falls into the weaker class:
        ' 2000 gives B, 1000 gives C and 250 gives E1. Checks run from the strongest class
        ' downward and the first match wins.
        If qum > 2000.0 Then Return CRClasseResistenza.A
        If qum > 1000.0 Then Return CRClasseResistenza.B
        If qum > 500.0 Then Return CRClasseResistenza.C
        If qum > 250.0 Then Return CRClasseResistenza.D
        If qum > 100.0 Then Return CRClasseResistenza.E1
        ' Any positive value up to 100 gives E2, including values below 50. Zero, negative values
        ' and NaN give Indefinita, because every comparison with NaN is false.
        If qum > 0.0 Then Return CRClasseResistenza.E2
        Return CRClasseResistenza.Indefinita
    End Function

    ''' <summary>
    ''' Restituisce la descrizione di una classe di resistenza
    ''' </summary>
    ''' <param name="inc">true include anche la lettera della classe nella descrizione</param>
    Public Shared Function DescrizioneClasseResistenza(ByVal c As CRClasseResistenza, ByVal inc As Boolean) As String
        ' inc only adds the letter prefix. Indefinita returns the same text either way.
        Select Case c
            Case CRClasseResistenza.Indefinita
                Return "Non definito"
            Case CRClasseResistenza.A
                If inc Then Return "A - Resistenza molto alta (>2000 daN/cm2)" Else Return "Resistenza molto alta (>2000 daN/cm2)"
            Case CRClasseResistenza.B
                If inc Then Return "B - Resistenza alta (1000-2000 daN/cm2)" Else Return "Resistenza alta (1000-2000 daN/cm2)"
            Case CRClasseResistenza.C
                If inc Then Return "C - Resistenza media (500-1000 daN/cm2)" Else Return "Resistenza media (500-1000 daN/cm2)"
            Case CRClasseResistenza.D
                If inc Then Return "D - Resistenza bassa (250-500 daN/cm2)" Else Return "Resistenza bassa (250-500 daN/cm2)"
            Case CRClasseResistenza.E1
                If inc Then Return "E1 - Resistenza molto bassa, rocce tenere (100-250 daN/cm2)" Else Return "Resistenza molto bassa, rocce tenere (100-250 daN/cm2)"
            Case CRClasseResistenza.E2
                If inc Then Return "E2 - Resistenza molto bassa, rocce molto tenere (50-100 o <50 daN/cm2)" Else Return "Resistenza molto bassa, rocce molto tenere (50-100 o <50 daN/cm2)"
        End Select
        ' Reached only for an integer cast to the enum outside its declared members, which yields
        ' an empty string rather than an exception.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Restituisce la descrizione di una classe di continuità
    ''' </summary>
    Public Shared Function DescrizioneClasseContinuita(ByVal c As CRClasseContinuita) As String
        Select Case c
            Case CRClasseContinuita.Indefinita
                Return "Non definito"
            Case CRClasseContinuita.Intatta
                Return "Roccia intatta: prima dello scavo la roccia è priva di discontinuità, sia pure capillari"
            Case CRClasseContinuita.Stratificata
                Return "Roccia stratificata: attraversata da superfici piane e parallele con resistenza scarsa o nulla"
            Case CRClasseContinuita.PocoFratturata
                Return "Roccia poco fratturata: attraversata da poche discontinuità variamente orientate e molto distanziate"
            Case CRClasseContinuita.Fratturata
                Return "Roccia fratturata: roccia con discontinuità ravvicinate comunque orientate (da ravvicinate a molto ravvicinate), strette (a labbra combacianti) o beanti (aperte), vuote o riempite di materiale di alterazione"
            Case CRClasseContinuita.CompletamenteFratturata
                Return "Roccia completamente fratturata: ma non alterata (dal punto di vista chimico), con i caratteri di un prodotto di frantoio"
        End Select
        ' As with resistance, an undeclared enum value gives an empty string.
        Return String.Empty
    End Function

    ''' <summary>
    ''' No validation is done: any integer cast to either enum is stored as it is.
    ''' </summary>
    Public Sub New(ByVal cr As CRClasseResistenza, ByVal cc As CRClasseContinuita)
        Me.m_cr = cr
        Me.m_cc = cc
    End Sub

    ''' <summary>
    ''' Classe di resistenza
    ''' </summary>
    Public Property ClasseResistenza() As CRClasseResistenza
        Get
            Return Me.m_cr
        End Get
        Set(ByVal value As CRClasseResistenza)
            m_cr = value
        End Set
    End Property
    ''' <summary>
    ''' Resistance class. In the structure's default value it is Indefinita (0).
    ''' </summary>
    Private m_cr As CRClasseResistenza

    ''' <summary>
    ''' Classe di continuità
    ''' </summary>
    Public Property ClasseContinuita() As CRClasseContinuita
        Get
            Return Me.m_cc
        End Get
        Set(ByVal value As CRClasseContinuita)
            m_cc = value
        End Set
    End Property
    ''' <summary>
    ''' Continuity class. In the structure's default value it is Indefinita (0).
    ''' </summary>
    Private m_cc As CRClasseContinuita

#Region "Interfaccia ICloneable"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Esegue una copia in profondità
    ''' </summary>
    Public Function Clone() As GeoClasseRoccia
        ' Both fields are enum values, so the copy shares nothing with the original and compares
        ' equal to it.
        Return New GeoClasseRoccia(Me.m_cr, Me.m_cc)
    End Function

#End Region

#Region "Interfaccia IEquatable"

    ''' <summary>
    ''' Original is the current object, compare is the other
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' A Nothing argument or a boxed value of another type fails the TypeOf test and returns
        ' False rather than throwing.
        If Not (TypeOf (obj) Is GeoClasseRoccia) Then Return False
        Return Me.Equals(DirectCast(obj, GeoClasseRoccia))
    End Function
    Public Overloads Function Equals(ByVal obj As GeoClasseRoccia) As Boolean Implements System.IEquatable(Of GeoClasseRoccia).Equals
        ' Equality needs both classes to match, whereas CompareTo looks only at resistance.
        If Me.m_cr <> obj.m_cr Then Return False
        If Me.m_cc <> obj.m_cc Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        ' = and <> delegate to Equals, so they agree with it on both fields.
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "Interfaccia IComparable"

    ''' <summary>
    ''' Original is the current object, obj is the other
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Nothing sorts before any value, so this instance is reported as greater. A non-Nothing
        ' argument that is not a GeoClasseRoccia makes DirectCast throw InvalidCastException.
        If obj Is Nothing Then Return 1
        Dim g As GeoClasseRoccia = DirectCast(obj, GeoClasseRoccia)
        Return CompareTo(g)
    End Function

    ''' <summary>
    ''' Original is the current object, obj is the other
    ''' </summary>
    Public Function CompareTo(ByVal obj As GeoClasseRoccia) As Integer Implements System.IComparable(Of GeoClasseRoccia).CompareTo
        ' Ordering uses only the numeric resistance value. A (1) sorts before E2 (6), so a smaller
        ' value means stronger rock, and Indefinita (0) sorts first. For example, (B, any) is less
        ' than (D, any). (C, Intatta) and (C, Fratturata) compare as 0 even though Equals returns
        ' False for them.
        If Me.m_cr < obj.m_cr Then Return -1
        If Me.m_cr > obj.m_cr Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' The relational operators inherit this resistance-only ordering, so a &lt;= b and b &lt;= a
    ''' can both be true while a = b is false.
    ''' </summary>
    Public Overloads Shared Operator <(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        Return (a.CompareTo(b) < 0)
    End Operator
    Public Overloads Shared Operator >(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        Return (a.CompareTo(b) > 0)
    End Operator
    Public Overloads Shared Operator <=(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        Return (a.CompareTo(b) <= 0)
    End Operator
    Public Overloads Shared Operator >=(ByVal a As GeoClasseRoccia, ByVal b As GeoClasseRoccia) As Boolean
        Return (a.CompareTo(b) >= 0)
    End Operator

#End Region

#Region "Interfaccia IXmlConvertibile"

    Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' The element and all attributes are written in ns_uri. versione is written first because
        ' ConvertiDaXml requires it as the first attribute. Enums are stored as integers; for
        ' example, class C with PocoFratturata writes cr="3" cc="3".
        wrt.WriteStartElement("GeoClasseRoccia", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cr", ns_uri, XmlConvert.ToString(CType(m_cr, Integer)))
        wrt.WriteAttributeString("cc", ns_uri, XmlConvert.ToString(CType(m_cc, Integer)))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must already be positioned on the start element. Only the local name is
        ' checked; the namespace is not, and ns_uri plays no part in reading.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoClasseRoccia" Then Throw New ErrXmlConvNomeElementoException("GeoClasseRoccia", rdr.LocalName)
        ' versione must be the very first attribute. A document that carries it later in the
        ' attribute list is rejected.
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoClasseRoccia", "versione")
        Select Case rdr.Value
            Case "1.0"
                'nessuna attivita'
            Case Else
                ' Only "1.0" is accepted, so any new format version needs its own Case here before
                ' it can be read.
                Throw New ErrXmlConvVersioneException("GeoClasseRoccia", rdr.Value)
        End Select
        ' The remaining attributes are matched by local name, in any order, and unknown ones are
        ' ignored. A missing cr or cc leaves that field with the value it had before the call.
        ' XmlConvert.ToInt32 throws on non-integer text, while an integer outside the enum is
        ' stored unchecked.
        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "cr"
                    m_cr = CType(XmlConvert.ToInt32(rdr.Value), CRClasseResistenza)
                Case "cc"
                    m_cc = CType(XmlConvert.ToInt32(rdr.Value), CRClasseContinuita)
            End Select
        Loop
        ' Skip advances the reader beyond this element, so the caller continues with the node that
        ' follows it.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' Builds a qualified name for callers: a Nothing or empty prefix gives the bare name, and a
    ''' prefix "g" gives "g:GeoClasseRoccia".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoClasseRoccia"
        Else
            Return ns_prefix & ":GeoClasseRoccia"
        End If
    End Function

#End Region
End Structure

#End Region

#Region "Classi Terreno"

''' <summary>
''' Struttura che rappresenta le classi di un terreno
''' </summary>
<Serializable> _
Public Structure GeoClasseTerreno
    Implements IEquatable(Of GeoClasseTerreno)
    Implements IComparable
    Implements IComparable(Of GeoClasseTerreno)
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' Definizione delle Categorie di terreno
    ''' </summary>
    <Serializable> _
    Public Enum SUCategoria
        Indefinito = 0
        TerraAGranaGrossa = 1
        TerraAGranaFine = 2
        TerraAltamenteOrganica = 3
    End Enum

    ''' <summary>
    ''' Definizione dei gruppi di terreno (classificazione di Unified)
    ''' </summary>
    <Serializable> _
    Public Enum SUGruppo
        ''' <summary>
        ''' Each subgroup maps to one group through GruppoDaSottogruppo, and each group maps to one
        ''' category through CategoriaDaGruppo.
        ''' </summary>
        Indefinito = 0
        G
        S
        L
        H
        P
    End Enum
    ''' <summary>
    ''' Definizione dei sottogruppi di terreno (classificazione di Unified)
    ''' </summary>
    <Serializable> _
    Public Enum SUSottoGruppo
        ''' <summary>
        ''' The numeric order, from GW = 1 up to Pt = 15, is the sort order used by CompareTo.
        ''' </summary>
        Indefinito = 0
        GW
        GP
        GM
        GC
        SW
        SP
        SM
        SC
        OL
        ML
        CL
        OH
        MH
        CH
        Pt
    End Enum

#Region "Default"

    ''' <summary>
    ''' The presets go through the public constructor, so group and category are derived. For
    ''' example, GW yields group G and category TerraAGranaGrossa.
    ''' </summary>
    Public Shared ReadOnly Property ClasseGhiaiaMedia() As GeoClasseTerreno
        Get
            Return New GeoClasseTerreno(SUSottoGruppo.GW)
        End Get
    End Property

    Public Shared ReadOnly Property ClasseSabbiaMedia() As GeoClasseTerreno
        Get
            Return New GeoClasseTerreno(SUSottoGruppo.SW)
        End Get
    End Property

    Public Shared ReadOnly Property ClasseArgillaMedia() As GeoClasseTerreno
        Get
            Return New GeoClasseTerreno(SUSottoGruppo.CL)
        End Get
    End Property

    Public Shared ReadOnly Property ClasseLimoMedio() As GeoClasseTerreno
        Get
            Return New GeoClasseTerreno(SUSottoGruppo.ML)
        End Get
    End Property

#End Region

#Region "Metodi Shared"

    ''' <summary>
    ''' Determina la categoria di un gruppo
    ''' </summary>
    Public Shared Function CategoriaDaGruppo(ByVal g As SUGruppo) As SUCategoria
        ' G and S are coarse, L and H are fine, and P is organic. Indefinito and any undeclared
        ' integer fall through to Indefinito.
        Select Case g
            Case SUGruppo.G, SUGruppo.S
                Return SUCategoria.TerraAGranaGrossa
            Case SUGruppo.L, SUGruppo.H
                Return SUCategoria.TerraAGranaFine
            Case SUGruppo.P
                Return SUCategoria.TerraAltamenteOrganica
        End Select
        Return SUCategoria.Indefinito
    End Function

    ''' <summary>
    ''' Determina la categoria di un sottogruppo
    ''' </summary>
    Public Shared Function CategoriaDaSottogruppo(ByVal s As SUSottoGruppo) As SUCategoria
        ' Composes the two lookups, so CH goes to H and then to TerraAGranaFine. An undefined
        ' subgroup gives Indefinito at both steps.
        Dim g As SUGruppo = GruppoDaSottogruppo(s)
        Return CategoriaDaGruppo(g)
    End Function

    ''' <summary>
    ''' Determina il gruppo di un sottogruppo
    ''' </summary>
    Public Shared Function GruppoDaSottogruppo(ByVal s As SUSottoGruppo) As SUGruppo
        ' G and S subgroups map by their first letter, subgroups ending in L or H map to groups L
        ' or H, and Pt maps to P.
        Select Case s
            Case SUSottoGruppo.GW, SUSottoGruppo.GP, SUSottoGruppo.GM, SUSottoGruppo.GC
                Return SUGruppo.G
            Case SUSottoGruppo.SW, SUSottoGruppo.SP, SUSottoGruppo.SM, SUSottoGruppo.SC
                Return SUGruppo.S
            Case SUSottoGruppo.OL, SUSottoGruppo.ML, SUSottoGruppo.CL
                Return SUGruppo.L
            Case SUSottoGruppo.OH, SUSottoGruppo.MH, SUSottoGruppo.CH
                Return SUGruppo.H
            Case SUSottoGruppo.Pt
                Return SUGruppo.P
        End Select
        Return SUGruppo.Indefinito
    End Function

    ''' <summary>
    ''' Descrizione di una categoria
    ''' </summary>
    Public Shared Function DescrizioneCategoria(ByVal c As SUCategoria) As String
        Select Case c
            Case SUCategoria.Indefinito
                Return "Non definito"
            Case SUCategoria.TerraAGranaGrossa
                Return "Terreni a grana grossa"
            Case SUCategoria.TerraAGranaFine
                Return "Terreni a grana fina"
            Case SUCategoria.TerraAltamenteOrganica
                Return "Terreni fortemente organici"
        End Select
        ' An undeclared category value gives an empty string.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Descrizione di un gruppo
    ''' </summary>
    ''' <param name="inc">include anche la lettera nella descrizione</param>
    Public Shared Function DescrizioneGruppo(ByVal g As SUGruppo, ByVal inc As Boolean) As String
        Select Case g
            Case SUGruppo.Indefinito
                Return "Non definito"
            Case SUGruppo.G
                If inc Then Return "G - Ghiaie e terre ghiaiose" Else Return "Ghiaie e terre ghiaiose"
            Case SUGruppo.S
                If inc Then Return "S - Sabbie e terre sabbiose" Else Return "Sabbie e terre sabbiose"
            Case SUGruppo.L
                If inc Then Return "L - Limi e argille con Wl<50" Else Return "Limi e argille con Wl<50"
            Case SUGruppo.H
                If inc Then Return "H - Limi e argille con Wl>50" Else Return "Limi e argille con Wl>50"
            Case SUGruppo.P
                If inc Then Return "P - Terre fortemente organiche" Else Return "Terre fortemente organiche"
        End Select
        ' An undeclared group value gives an empty string.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the short code only. Indefinito gives "Non definito", and buf stays empty for an
    ''' integer outside the enum.
    ''' </summary>
    Public Shared Function NomeSottoGruppo(ByVal s As SUSottoGruppo) As String
        Dim buf As String = String.Empty
        Select Case s
            Case SUSottoGruppo.Indefinito
                buf = "Non definito"
            Case SUSottoGruppo.GW
                buf = "GW"
            Case SUSottoGruppo.GP
                buf = "GP"
            Case SUSottoGruppo.GM
                buf = "GM"
            Case SUSottoGruppo.GC
                buf = "GC"
            Case SUSottoGruppo.SW
                buf = "SW"
            Case SUSottoGruppo.SP
                buf = "SP"
            Case SUSottoGruppo.SM
                buf = "SM"
            Case SUSottoGruppo.SC
                buf = "SC"
            Case SUSottoGruppo.OL
                buf = "OL"
            Case SUSottoGruppo.ML
                buf = "ML"
            Case SUSottoGruppo.CL
                buf = "CL"
            Case SUSottoGruppo.OH
                buf = "OH"
            Case SUSottoGruppo.MH
                buf = "MH"
            Case SUSottoGruppo.CH
                buf = "CH"
            Case SUSottoGruppo.Pt
                buf = "Pt"
        End Select
        Return buf
    End Function
    ''' <summary>
    ''' Descrizione di un sottogruppo
    ''' </summary>
    ''' <param name="inc">include anche la sigla nella descrizione</param>
    Public Shared Function DescrizioneSottoGruppo(ByVal s As SUSottoGruppo, ByVal inc As Boolean) As String
        ' inc prefixes the same code that NomeSottoGruppo returns. An undeclared value gives an
        ' empty string.
        Select Case s
            Case SUSottoGruppo.Indefinito
                Return "Non definito"
            Case SUSottoGruppo.GW
                If inc Then Return "GW - Ghiaie a granulometria ben assortita o miscele di ghiaia e sabbia, con frazione fine scarsa o assente"
                Return "Ghiaie a granulometria ben assortita o miscele di ghiaia e sabbia, con frazione fine scarsa o assente"
            Case SUSottoGruppo.GP
                If inc Then Return "GP - Ghiaie a granulometria poco assortita o miscele di ghiaia e sabbia, con frazione fine scarsa o assente"
                Return "Ghiaie a granulometria poco assortita o miscele di ghiaia e sabbia, con frazione fine scarsa o assente"
            Case SUSottoGruppo.GM
                If inc Then Return "GM - Ghiaie limose, miscele di ghiaia, sabbia e limo"
                Return "Ghiaie limose, miscele di ghiaia, sabbia e limo"
            Case SUSottoGruppo.GC
                If inc Then Return "GC - Ghiaie argillose, miscele di ghiaia, sabbia e argilla"
                Return "Ghiaie argillose, miscele di ghiaia, sabbia e argilla"
            Case SUSottoGruppo.SW
                If inc Then Return "SW - Sabbie a granulometria ben assortita o sabbie ghiaiose con frazione fine scarsa o assente"
                Return "Sabbie a granulometria ben assortita o sabbie ghiaiose con frazione fine scarsa o assente"
            Case SUSottoGruppo.SP
                If inc Then Return "SP - Sabbie a granulometria poco assortita o sabbie ghiaiose con frazione fine scarsa o assente"
                Return "Sabbie a granulometria poco assortita o sabbie ghiaiose con frazione fine scarsa o assente"
            Case SUSottoGruppo.SM
                If inc Then Return "SM - Sabbie limose, miscele di sabbia e limo"
                Return "Sabbie limose, miscele di sabbia e limo"
            Case SUSottoGruppo.SC
                If inc Then Return "SC - Sabbie argillose, miscele di sabbia e argilla"
                Return "Sabbie argillose, miscele di sabbia e argilla"
            Case SUSottoGruppo.OL
                If inc Then Return "OL - Limi organici e argille limose organiche a bassa plasticità"
                Return "Limi organici e argille limose organiche a bassa plasticità"
            Case SUSottoGruppo.ML
                If inc Then Return "ML - Limi inorganici e sabbie molto fini, sabbie fini limose o argillose o limi argillosi leggermente plastici"
                Return "Limi inorganici e sabbie molto fini, sabbie fini limose o argillose o limi argillosi leggermente plastici"
            Case SUSottoGruppo.CL
                If inc Then Return "CL - Argille inorganiche con plasticità da bassa a media, argille ghiaiose, argille sabbiose, argille limose"
                Return "Argille inorganiche con plasticità da bassa a media, argille ghiaiose, argille sabbiose, argille limose"
            Case SUSottoGruppo.OH
                If inc Then Return "OH - Argille organiche di media o alta plasticità, limi organici"
                Return "Argille organiche di media o alta plasticità, limi organici"
            Case SUSottoGruppo.MH
                If inc Then Return "MH - Limi organici, terreni limosi o finemente sabbiosi, micadei o diatomacei, limi"
                Return "Limi organici, terreni limosi o finemente sabbiosi, micadei o diatomacei, limi"
            Case SUSottoGruppo.CH
                If inc Then Return "CH - Argille inorganiche di alta plasticità"
                Return "Argille inorganiche di alta plasticità"
            Case SUSottoGruppo.Pt
                If inc Then Return "Pt - Torba e altre terre altemente organiche"
                Return "Torba e altre terre altemente organiche"
        End Select
        Return String.Empty
    End Function

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Derives group and category from the subgroup so that the three fields start out consistent.
    ''' For example, New(SUSottoGruppo.SM) gives group S and category TerraAGranaGrossa.
    ''' </summary>
    Public Sub New(ByVal s As SUSottoGruppo)
        Me.m_sg = s
        Me.m_gr = GruppoDaSottogruppo(s)
        Me.m_cat = CategoriaDaSottogruppo(s)
    End Sub

    ''' <summary>
    ''' Stores the triple exactly as given, with no consistency check. Clone uses it so that a
    ''' triple read from XML, which may be inconsistent, is copied unchanged.
    ''' </summary>
    Private Sub New(ByVal cat As SUCategoria, ByVal gr As SUGruppo, ByVal sg As SUSottoGruppo)
        Me.m_cat = cat
        Me.m_gr = gr
        Me.m_sg = sg
    End Sub

#End Region

#Region "Proprieta"

    ''' <summary>
    ''' Categoria
    ''' </summary>
    Public Property Categoria() As SUCategoria
        Get
            Return m_cat
        End Get
        Set(ByVal value As SUCategoria)
            ' Keeps the new category and clears whichever of subgroup and group no longer belongs
            ' to it. Starting from CL (group L, fine), setting TerraAGranaGrossa leaves group and
            ' subgroup Indefinito. Setting TerraAGranaFine instead changes nothing else.
            m_cat = value
            If m_cat <> CategoriaDaSottogruppo(m_sg) Then m_sg = SUSottoGruppo.Indefinito
            If m_cat <> CategoriaDaGruppo(m_gr) Then m_gr = SUGruppo.Indefinito
        End Set
    End Property
    Private m_cat As SUCategoria

    ''' <summary>
    ''' Gruppo secondo classificazione di Unified
    ''' </summary>
    Public Property Gruppo() As SUGruppo
        Get
            Return m_gr
        End Get
        Set(ByVal value As SUGruppo)
            ' Recomputes the category from the new group and drops the subgroup unless it belongs
            ' to that group. Starting from ML, setting H gives a fine category and an Indefinito
            ' subgroup, while setting L keeps ML.
            m_gr = value
            m_cat = CategoriaDaGruppo(m_gr)
            If m_gr <> GruppoDaSottogruppo(m_sg) Then m_sg = SUSottoGruppo.Indefinito
        End Set
    End Property
    Private m_gr As SUGruppo

    ''' <summary>
    ''' Sottogruppo secondo classificazione di Unified
    ''' </summary>
    Public Property Sottogruppo() As SUSottoGruppo
        Get
            Return Me.m_sg
        End Get
        Set(ByVal value As SUSottoGruppo)
            ' The subgroup is the most specific field, so setting it overwrites both group and
            ' category. Setting Indefinito makes all three Indefinito.
            m_sg = value
            m_cat = CategoriaDaSottogruppo(m_sg)
            m_gr = GruppoDaSottogruppo(m_sg)
        End Set
    End Property
    Private m_sg As SUSottoGruppo

#End Region

#Region "Interfaccia ICloneable"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Esegue una copia in profondità
    ''' </summary>
    Public Function Clone() As GeoClasseTerreno
        ' Uses the private constructor so the stored triple is copied as it is rather than
        ' rederived from the subgroup.
        Return New GeoClasseTerreno(Me.m_cat, Me.m_gr, Me.m_sg)
    End Function

#End Region

#Region "Interfaccia IEquatable"

    ''' <summary>
    ''' Original is the current object, compare is the other
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not (TypeOf (obj) Is GeoClasseTerreno) Then Return False
        Return Me.Equals(DirectCast(obj, GeoClasseTerreno))
    End Function
    Public Overloads Function Equals(ByVal obj As GeoClasseTerreno) As Boolean Implements System.IEquatable(Of GeoClasseTerreno).Equals
        ' All three fields are compared. Two values with the same subgroup therefore differ if one
        ' carries a group or category that was loaded inconsistently.
        If Me.m_cat <> obj.m_cat Then Return False
        If Me.m_gr <> obj.m_gr Then Return False
        If Me.m_sg <> obj.m_sg Then Return False
        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "Interfaccia IComparable"

    ''' <summary>
    ''' Original is the current object, obj is the other
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Nothing sorts first. Any other type makes DirectCast throw InvalidCastException.
        If obj Is Nothing Then Return 1
        Dim g As GeoClasseTerreno = DirectCast(obj, GeoClasseTerreno)
        Return CompareTo(g)
    End Function

    ''' <summary>
    ''' Original is the current object, obj is the other
    ''' </summary>
    Public Function CompareTo(ByVal obj As GeoClasseTerreno) As Integer Implements System.IComparable(Of GeoClasseTerreno).CompareTo
        ' Ordering uses only the subgroup number, so Indefinito sorts first and GW is less than
        ' CH. Values with the same subgroup compare as 0 even when their group or category differ,
        ' although Equals then returns False.
        If Me.m_sg < obj.m_sg Then Return -1
        If Me.m_sg > obj.m_sg Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' The relational operators inherit the subgroup-only ordering.
    ''' </summary>
    Public Overloads Shared Operator <(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return (a.CompareTo(b) < 0)
    End Operator
    Public Overloads Shared Operator >(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return (a.CompareTo(b) > 0)
    End Operator
    Public Overloads Shared Operator <=(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return (a.CompareTo(b) <= 0)
    End Operator
    Public Overloads Shared Operator >=(ByVal a As GeoClasseTerreno, ByVal b As GeoClasseTerreno) As Boolean
        Return (a.CompareTo(b) >= 0)
    End Operator

#End Region

#Region "Interfaccia IXmlConvertibile"

    Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' versione is written first, as ConvertiDaXml requires. For example, ClasseArgillaMedia
        ' writes cat="2" gr="3" sg="11".
        wrt.WriteStartElement("GeoClasseTerreno", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cat", ns_uri, XmlConvert.ToString(CType(m_cat, Integer)))
        wrt.WriteAttributeString("gr", ns_uri, XmlConvert.ToString(CType(m_gr, Integer)))
        wrt.WriteAttributeString("sg", ns_uri, XmlConvert.ToString(CType(m_sg, Integer)))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The same checks as for rocks apply: the element local name must match and versione must
        ' come first with the value 1.0.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoClasseTerreno" Then Throw New ErrXmlConvNomeElementoException("GeoClasseTerreno", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoClasseTerreno", "versione")
        Select Case rdr.Value
            Case "1.0"
                'nessuna attivita'
            Case Else
                Throw New ErrXmlConvVersioneException("GeoClasseTerreno", rdr.Value)
        End Select
        ' Fields are assigned directly, bypassing the property setters, so no consistency is
        ' enforced and a document whose cat, gr and sg disagree loads exactly as written. A
        ' missing attribute keeps its prior value, and non-integer text makes XmlConvert.ToInt32
        ' throw.
        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "cat"
                    m_cat = CType(XmlConvert.ToInt32(rdr.Value), SUCategoria)
                Case "gr"
                    m_gr = CType(XmlConvert.ToInt32(rdr.Value), SUGruppo)
                Case "sg"
                    m_sg = CType(XmlConvert.ToInt32(rdr.Value), SUSottoGruppo)
            End Select
        Loop
        ' Skip moves the reader past this element so the caller resumes after it.
        rdr.Skip()
    End Sub

    ''' <summary>
    ''' A Nothing or empty prefix gives "GeoClasseTerreno", and a prefix "g" gives
    ''' "g:GeoClasseTerreno".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoClasseTerreno"
        Else
            Return ns_prefix & ":GeoClasseTerreno"
        End If
    End Function

#End Region
End Structure

#End Region
