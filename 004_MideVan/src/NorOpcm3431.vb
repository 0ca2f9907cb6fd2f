''' <summary>
''' Turns a seismic zone and a soil category into display labels and numeric coefficients. AgSuG
''' gives a value per zone and FattoreSuolo a factor per category. Kh multiplies the two and divides
''' by r, and Kv halves Kh. No state is kept, so each function depends only on its arguments. The Ka
''' and Kp calculations are passed straight to NorEC8p5v2001.
''' </summary>
Public Module NorOpcm3431
#Region "Enumerazioni"
    <Serializable> _
    Public Enum ZonaSismica
        ''' <summary>
        ''' NonSismica has no case of its own in NomeZonaSismica or AgSuG, so both reach it through
        ''' Case Else.
        ''' </summary>
        NonSismica = 0
        Zona1 = 1
        Zona2 = 2
        Zona3 = 3
        Zona4 = 4
    End Enum

    <Serializable> _
    Public Enum CategoriaSuolo
        ''' <summary>
        ''' Numbering starts at 1, so an uninitialised CategoriaSuolo (0) matches no member: it gets
        ''' "Errore" from NomeCategoriaSuolo and 1.35 from FattoreSuolo.
        ''' </summary>
        A = 1
        B = 2
        C = 3
        D = 4
        E = 5
        S1 = 6
        S2 = 7
    End Enum

#End Region

    Public Function NomeZonaSismica(ByVal zn As ZonaSismica) As String
        Select Case zn
            Case ZonaSismica.Zona1
                Return "Zona 1"

            Case ZonaSismica.Zona2
                Return "Zona 2"

            Case ZonaSismica.Zona3
                Return "Zona 3"

            Case ZonaSismica.Zona4
                Return "Zona 4"

            ' Covers NonSismica and any integer cast to ZonaSismica outside 1 to 4.
            Case Else
                Return "Non sismica"
        End Select
    End Function

    ''' <summary>
    ''' completo picks the short label or the label with the soil description; both branches list
    ''' the same seven members.
    ''' </summary>
    Public Function NomeCategoriaSuolo(ByVal cs As CategoriaSuolo, ByVal completo As Boolean) As String

        If Not completo Then

            Select Case cs
                Case CategoriaSuolo.A
                    Return "Categoria A"

                Case CategoriaSuolo.B
                    Return "Categoria B"

                Case CategoriaSuolo.C
                    Return "Categoria C"

                Case CategoriaSuolo.D
                    Return "Categoria D"

                Case CategoriaSuolo.E
                    Return "Categoria E"

                Case CategoriaSuolo.S1
                    Return "Categoria S1"

                Case CategoriaSuolo.S2
                    Return "Categoria S2"

            End Select

        Else
            Select Case cs
                Case CategoriaSuolo.A
                    Return "Categoria A (formazioni litoidi o suoli omogenei molto rigidi)"

                Case CategoriaSuolo.B
                    Return "Categoria B (depositi di sabbie o ghiaie molto addensate o argille molto consistenti)"

                Case CategoriaSuolo.C
                    Return "Categoria C (depositi di sabbie o ghiaie mediamente addensate o di argille di media consistenza)"

                Case CategoriaSuolo.D
                    Return "Categoria D (depositi di terreni granulari da sciolti a poco addensati oppure coesivi da poco a mediamente consistenti)"

                Case CategoriaSuolo.E
                    Return "Categoria E (profili di terreno costituiti da strati superficiali alluvionali)"

                Case CategoriaSuolo.S1
                    Return "Categoria S1 (depositi costituiti da, o che includono uno strato spesso almeno 10 m di argille/limi di bassa consistenza)"

                Case CategoriaSuolo.S2
                    Return "Categoria S2 (depositi di terreni soggetti a liquefazione, di argille sensitive o diqualsiasi altra categoria di terreno non classificabile nei tipi precedenti)"

            End Select

        End If

        ' Reached only when cs is not one of the seven defined members, whichever branch ran.
        Return "Errore"
    End Function


    Public Function AgSuG(ByVal zn As ZonaSismica) As Double
        Select Case zn
            Case ZonaSismica.Zona1
                Return 0.35

            Case ZonaSismica.Zona2
                Return 0.25

            Case ZonaSismica.Zona3
                Return 0.15

            ' Zona4, NonSismica and undefined values all get 0.05.
            Case Else
                Return 0.05

        End Select
    End Function

    Public Function FattoreSuolo(ByVal cs As CategoriaSuolo) As Double
        Select Case cs
            Case CategoriaSuolo.A
                Return 1.0

            Case CategoriaSuolo.B, CategoriaSuolo.C, CategoriaSuolo.E
                Return 1.25

            ' D, S1 and S2 share 1.35, and so does any undefined value.
            Case Else
                Return 1.35

        End Select
    End Function

    ''' <summary>
    ''' Zona2, category C, r = 2 gives 0.25 * 1.25 / 2 = 0.15625. With r = 0, Double division yields
    ''' Infinity instead of throwing.
    ''' </summary>
    Public Function Kh(ByVal zn As ZonaSismica, ByVal cs As CategoriaSuolo, ByVal r As Double) As Double
        Return AgSuG(zn) * FattoreSuolo(cs) / r
    End Function

    Public Function Kv(ByVal zn As ZonaSismica, ByVal cs As CategoriaSuolo, ByVal r As Double) As Double
        ' Same example: 0.5 * 0.15625 = 0.078125.
        Return 0.5 * Kh(zn, cs, r)
    End Function

    Public Function CalcolaKa(ByVal fi As Double, ByVal psi As Double, ByVal beta As Double, ByVal delta As Double, ByVal tgteta As Double) As Double
        ' Arguments are forwarded unchanged and in the same order. delta is taken only here, not
        ' by CalcolaKp.
        Return NorEC8p5v2001.CalcolaKa(fi, psi, beta, delta, tgteta)

    End Function

    Public Function CalcolaKp(ByVal fi As Double, ByVal psi As Double, ByVal beta As Double, ByVal tgteta As Double) As Double
        Return NorEC8p5v2001.CalcolaKp(fi, psi, beta, tgteta)
    End Function

End Module
