' Builds unit symbols and dimension names as formatted text, and converts a value whose unit is
' given as an integer index. The angular-velocity and name routines come in pairs: a
' String-returning function creates a FormattaTestoStringa, passes it to the Sub overload that
' takes an IFormattaTestoMisura, and returns its Testo, so all the formatting happens in the Sub.
' Powers are written as plain text followed by a superscript, and a negative exponent is shown as
' a reciprocal carrying the exponent's absolute value. NumeroUnita and ValoreBaseDaIndice both map
' a Dimensione to its unit enum: the first counts the enum's members, the second checks an index
' against it and then chooses a converter according to TipoDimensione.
Option Strict On
Option Explicit On


Partial Public Module UMis

#Region "Energia"

    ''' <summary>
    ''' Restituisce il simbolo dell'unità di energia elevata ad una potenza.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    ''' <param name="esp">La potenza dell'unità di misura.</param>
    ''' <param name="ft">Oggetto per formattare il testo.</param>
    Public Sub SimboloPotenzaEnergia(ByVal um As UnitaEnergia, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' Each named energy unit follows one pattern. When esp < 0 it writes the reciprocal symbol
        ' in parentheses and the negated exponent as a superscript; otherwise it writes the symbol
        ' and esp itself. For Joule, esp = -2 gives "(1/J)" with superscript "2", and esp = 3
        ' gives "J" with superscript "3". An esp of 0 takes the non-negative branch and writes
        ' superscript "0". The exponent text comes from Double.ToString(), so it follows the
        ' current culture; 1.5 may appear as "1,5".
        Select Case um
            Case UnitaEnergia.Joule
                If esp < 0 Then
                    ft.TestoSemplice("(1/J)")
                    ' Negating the exponent keeps the sign from appearing twice, because the
                    ' reciprocal is already spelled out in the "(1/J)" text.
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("J")
                    ft.TestoApice(esp.ToString())
                End If
            ' This case repeats the Joule pattern with the kJ symbol, as do the cases below; only
            ' the literal text differs. A new named unit needs its own Case with both the
            ' reciprocal and the plain form.
            Case UnitaEnergia.KiloJoule
                If esp < 0 Then
                    ft.TestoSemplice("(1/kJ)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("kJ")
                    ft.TestoApice(esp.ToString())
                End If
            Case UnitaEnergia.MegaJoule
                If esp < 0 Then
                    ft.TestoSemplice("(1/MJ)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("MJ")
                    ft.TestoApice(esp.ToString())
                End If
            Case UnitaEnergia.Caloria
                If esp < 0 Then
                    ft.TestoSemplice("(1/cal)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("cal")
                    ft.TestoApice(esp.ToString())
                End If
            Case UnitaEnergia.KiloCaloria
                If esp < 0 Then
                    ft.TestoSemplice("(1/kcal)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("kcal")
                    ft.TestoApice(esp.ToString())
                End If
            Case UnitaEnergia.KiloWattora
                If esp < 0 Then
                    ft.TestoSemplice("(1/kWh)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("kWh")
                    ft.TestoApice(esp.ToString())
                End If
            Case UnitaEnergia.BTU
                If esp < 0 Then
                    ft.TestoSemplice("(1/BTU)")
                    ft.TestoApice((-esp).ToString())
                Else
                    ft.TestoSemplice("BTU")
                    ft.TestoApice(esp.ToString())
                End If

            ' An energy unit without a dedicated case is shown as a compound of a force symbol and
            ' a length symbol. Both come from helpers that receive the same UnitaEnergia value and
            ' the same ft. The explicit brackets group the product, so the superscript applies to
            ' the whole of it.
            Case Else
                If esp < 0 Then
                    ' The order of the writes matters. "(1/(" goes out before the helpers run, so
                    ' their output lands inside the reciprocal. "))" then closes both brackets
                    ' before the superscript with the absolute exponent. For esp = -1 the text is
                    ' "(1/(", then force, the multiplication sign, length, "))", and superscript
                    ' "1".
                    ft.TestoSemplice("(1/(")
                    Call SimboloBaseForza(um, ft)
                    ft.SimboloMoltiplicazione()
                    Call SimboloBaseLunghezza(um, ft)
                    ft.TestoSemplice("))")
                    ft.TestoApice((-esp).ToString())
                Else
                    ' The non-negative case uses a single pair of brackets. For esp = 2 the text
                    ' is "(", force, the multiplication sign, length, ")", and superscript "2".
                    ft.TestoSemplice("(")
                    Call SimboloBaseForza(um, ft)
                    ft.SimboloMoltiplicazione()
                    Call SimboloBaseLunghezza(um, ft)
                    ft.TestoSemplice(")")
                    ft.TestoApice(esp.ToString())
                End If
        End Select


    End Sub

#End Region


#Region "Velocità Angolare"

    ''' <summary>
    ''' Restituisce il simbolo per il valore di base della velocità angolare.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    Public Function SimboloVelocitaAngolare(ByVal um As UnitaVelocitaAngolare) As String
        ' The text is read back from Testo only after the Sub overload has written into this
        ' freshly created formatter, so no text carries over between calls.
        Dim ft As New FormattaTestoStringa()
        Call SimboloVelocitaAngolare(um, ft)
        Return ft.Testo
    End Function

    ''' <summary>
    ''' Restituisce il simbolo per il valore di base della velocità angolare.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    ''' <param name="ft">Oggetto per formattare il testo.</param>
    Public Sub SimboloVelocitaAngolare(ByVal um As UnitaVelocitaAngolare, ByVal ft As IFormattaTestoMisura)
        ' The symbol is built as the angle symbol, a division sign and the time symbol, each
        ' written straight into ft in that order, so the caller's formatter receives them in
        ' sequence.
        Call SimboloBaseAngoloPiano(um, ft)
        ft.SimboloDivisione()
        Call SimboloBaseTempo(um, ft)
    End Sub

    ''' <summary>
    ''' Restituisce il simbolo dell'inverso del valore di base della velocità angolare.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    Public Function SimboloInversoVelocitaAngolare(ByVal um As UnitaVelocitaAngolare) As String
        ' This is the same wrapper pattern: a new FormattaTestoStringa on each call, with its
        ' Testo returned once the Sub overload has finished writing.
        Dim ft As New FormattaTestoStringa()
        Call SimboloInversoVelocitaAngolare(um, ft)
        Return ft.Testo
    End Function

    ''' <summary>
    ''' Restituisce il simbolo dell'inverso del valore di base della velocità angolare.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    ''' <param name="ft">Oggetto per formattare il testo.</param>
    Public Sub SimboloInversoVelocitaAngolare(ByVal um As UnitaVelocitaAngolare, ByVal ft As IFormattaTestoMisura)
        ' The inverse swaps the operands around the division sign, writing time first and angle
        ' second. It does not add a "1/" prefix as the energy symbols do.
        Call SimboloBaseTempo(um, ft)
        ft.SimboloDivisione()
        Call SimboloBaseAngoloPiano(um, ft)
    End Sub

    ''' <summary>
    ''' Restituisce il simbolo dell'unità elevata ad una potenza.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    ''' <param name="esp">Potenza dell'unità di misura.</param>
    Public Function SimboloPotenzaVelocitaAngolare(ByVal um As UnitaVelocitaAngolare, ByVal esp As Double) As String
        ' This wrapper creates a new formatter for each call and forwards esp unchanged; the sign
        ' handling is done entirely in the Sub overload.
        Dim ft As New FormattaTestoStringa()
        Call SimboloPotenzaVelocitaAngolare(um, esp, ft)
        Return ft.Testo
    End Function

    ''' <summary>
    ''' Restituisce il simbolo dell'unità elevata ad una potenza.
    ''' </summary>
    ''' <param name="um">Unità di misura.</param>
    ''' <param name="esp">Potenza dell'unità di misura.</param>
    ''' <param name="ft">Oggetto per formattare il testo.</param>
    Public Sub SimboloPotenzaVelocitaAngolare(ByVal um As UnitaVelocitaAngolare, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)

        ' A negative power is rendered by inverting the fraction and raising both parts to the
        ' absolute exponent. So esp = -2 gives time² / angle², and esp = 2 gives angle² / time².
        ' Unlike the energy symbols there are no brackets; each base symbol carries its own
        ' superscript. An esp of 0 goes to the Else branch and writes superscript "0" on both
        ' parts.
        If esp < 0 Then
            Call SimboloBaseTempo(um, ft)
            ft.TestoApice((-esp).ToString())
            ft.SimboloDivisione()
            Call SimboloBaseAngoloPiano(um, ft)
            ft.TestoApice((-esp).ToString())
        Else
            Call SimboloBaseAngoloPiano(um, ft)
            ft.TestoApice(esp.ToString())
            ft.SimboloDivisione()
            Call SimboloBaseTempo(um, ft)
            ft.TestoApice(esp.ToString())
        End If
    End Sub

#End Region


#Region "Generale"

    ''' <summary>
    ''' Formatta la stringa contenente il tipo dimensionale.
    ''' </summary>
    ''' <param name="di">Dimensione.</param>
    ''' <param name="tid">Tipo dimensionale.</param>
    ''' <param name="esp">Esponente.</param>
    Public Function Nome(ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double) As String
        ' This returns the same text the Sub overload writes, collected through a new
        ' FormattaTestoStringa.
        Dim ft As New FormattaTestoStringa()
        Call Nome(di, tid, esp, ft)
        Return ft.Testo
    End Function

    ''' <summary>
    ''' Formatta il nome del tipo dimensionale.
    ''' </summary>
    ''' <param name="di">Dimensione.</param>
    ''' <param name="tid">Tipo dimensionale.</param>
    ''' <param name="esp">Esponente.</param>
    ''' <param name="ft">Oggetto per formattare il testo.</param>
    Public Sub Nome(ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' The dimension name is written first, then an optional superscript chosen by tid. A
        ' Dimensione value without a case, such as one cast from an unlisted integer, is written
        ' as "Errore" instead of raising an exception.
        Select Case di
            Case Dimensione.Nessuna
                ft.TestoSemplice("")
            Case Dimensione.AngoloPiano
                ft.TestoSemplice("Angolo")
            Case Dimensione.Lunghezza
                ft.TestoSemplice("Lunghezza")
            Case Dimensione.Superficie
                ft.TestoSemplice("Superficie")
            Case Dimensione.Volume
                ft.TestoSemplice("Volume")
            Case Dimensione.Massa
                ft.TestoSemplice("Massa")
            Case Dimensione.Forza
                ft.TestoSemplice("Forza")
            Case Dimensione.Coppia
                ft.TestoSemplice("Coppia")
            Case Dimensione.CaricoLineare
                ft.TestoSemplice("Carico Lineare")
            Case Dimensione.Pressione
                ft.TestoSemplice("Pressione")
            Case Dimensione.PesoDiVolume
                ft.TestoSemplice("Peso di Volume")
            Case Dimensione.Tempo
                ft.TestoSemplice("Tempo")
            Case Dimensione.Velocita
                ft.TestoSemplice("Velocità")
            Case Dimensione.Accelerazione
                ft.TestoSemplice("Accelerazione")
            Case Dimensione.Energia
                ft.TestoSemplice("Energia")
            Case Dimensione.VelocitaAngolare
                ft.TestoSemplice("Velocità Angolare")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
        ' Inversa always shows a fixed "-1" and ignores esp. Potenza shows esp through the
        ' culture-dependent Double.ToString(). Diretta, or any other TipoDimensione, adds nothing.
        ' For example, Lunghezza with Potenza and esp = 3 gives "Lunghezza" with superscript "3".
        ' Nessuna and "Errore" still receive the superscript, since this step runs after every
        ' case.
        If tid = TipoDimensione.Inversa Then
            ft.TestoApice("-1")
        ElseIf tid = TipoDimensione.Potenza Then
            ft.TestoApice(esp.ToString())
        End If

    End Sub

#End Region


#Region "Interfacce di compatibilità"

    ''' <summary>
    ''' Returns the number of units for subdimension.
    ''' </summary>
    ''' <param name="di">Dimension.</param>
    ''' <returns>The number of subdimension.</returns>
    Public Function NumeroUnita(ByVal di As Dimensione) As Integer
        ' The result is the number of members declared in the dimension's unit enum, obtained from
        ' System.Enum.GetValues on each call. Nessuna and any unlisted Dimensione give 0. The
        ' count matches the indexes that ValoreBaseDaIndice accepts only when the enum values run
        ' contiguously from 0, because that function tests whether a value is defined, not whether
        ' it falls in a range.
        Select Case di
            Case Dimensione.Nessuna

                Return 0

            Case Dimensione.AngoloPiano

                Return System.Enum.GetValues(GetType(UnitaAngoloPiano)).Length

            Case Dimensione.Lunghezza

                Return System.Enum.GetValues(GetType(UnitaLunghezza)).Length

            Case Dimensione.Superficie

                Return System.Enum.GetValues(GetType(UnitaSuperficie)).Length

            Case Dimensione.Volume

                Return System.Enum.GetValues(GetType(UnitaVolume)).Length

            Case Dimensione.Massa

                Return System.Enum.GetValues(GetType(UnitaMassa)).Length

            Case Dimensione.Forza

                Return System.Enum.GetValues(GetType(UnitaForza)).Length

            Case Dimensione.Coppia

                Return System.Enum.GetValues(GetType(UnitaCoppia)).Length

            Case Dimensione.CaricoLineare

                Return System.Enum.GetValues(GetType(UnitaCaricoLineare)).Length

            Case Dimensione.Pressione

                Return System.Enum.GetValues(GetType(UnitaPressione)).Length

            Case Dimensione.PesoDiVolume

                Return System.Enum.GetValues(GetType(UnitaPesoDiVolume)).Length

            Case Dimensione.Tempo

                Return System.Enum.GetValues(GetType(UnitaTempo)).Length

            Case Dimensione.Velocita

                Return System.Enum.GetValues(GetType(UnitaVelocita)).Length

            Case Dimensione.Accelerazione

                Return System.Enum.GetValues(GetType(UnitaAccelerazione)).Length

            Case Dimensione.Energia

                Return System.Enum.GetValues(GetType(UnitaEnergia)).Length

            Case Dimensione.VelocitaAngolare

                Return System.Enum.GetValues(GetType(UnitaVelocitaAngolare)).Length

            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Converts a value measurement unit through index.
    ''' </summary>
    ''' <param name="misura">Measurement unit.</param>
    ''' <param name="di">Dimension.</param>
    ''' <param name="tid">Dimensional type.</param>
    ''' <param name="esp">The power of the unit of measure.</param>
    ''' <param name="ind">Index.</param>
    ''' <returns>The argument in the specified unit.</returns>
    Public Function ValoreBaseDaIndice(ByVal misura As Double, ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double, ByVal ind As Integer) As Double
        ' Each branch takes the same two steps. First it checks ind against the dimension's unit
        ' enum. Then it picks a converter by tid, passing misura, the unit chosen by ind, and the
        ' dimension's base unit from its Base function. For example, di = Lunghezza, tid =
        ' Potenza, esp = 2 and a defined ind lead to ConvertiPotenzaLunghezza(misura, 2, um,
        ' BaseLunghezza()).
        Select Case di
            Case Dimensione.Nessuna

                ' Nessuna returns misura unchanged without looking at tid, esp or ind, so a
                ' dimensionless value never has its index checked.
                Return misura

            Case Dimensione.AngoloPiano
                Dim um As UnitaAngoloPiano

                ' Enum.IsDefined requires ind to equal a declared member value; being lower than
                ' NumeroUnita is not enough. An undefined index raises ErrDatoInadattoException
                ' before any conversion runs.
                If [Enum].IsDefined(GetType(UnitaAngoloPiano), ind) Then
                    um = CType(ind, UnitaAngoloPiano)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                ' esp is passed on only in the Potenza case; Diretta and Inversa ignore it. A tid
                ' that matches none of the three cases leaves this inner Select without returning.
                ' It then exits the outer Select and reaches the throw at the end of the function.
                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiAngoloPiano(misura, um, BaseAngoloPiano())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoAngoloPiano(misura, um, BaseAngoloPiano())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaAngoloPiano(misura, esp, um, BaseAngoloPiano())

                End Select

            ' The variable um is declared inside each Case block, so every branch has its own
            ' variable typed to that dimension's enum, and the same name can be reused.
            Case Dimensione.Lunghezza

                Dim um As UnitaLunghezza

                If [Enum].IsDefined(GetType(UnitaLunghezza), ind) Then
                    um = CType(ind, UnitaLunghezza)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiLunghezza(misura, um, BaseLunghezza())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoLunghezza(misura, um, BaseLunghezza())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaLunghezza(misura, esp, um, BaseLunghezza())
                End Select

            ' Superficie repeats the same validate-then-dispatch shape. The index is interpreted
            ' only against UnitaSuperficie, so the same integer can mean different units in
            ' different branches.
            Case Dimensione.Superficie

                Dim um As UnitaSuperficie

                If [Enum].IsDefined(GetType(UnitaSuperficie), ind) Then
                    um = CType(ind, UnitaSuperficie)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiSuperficie(misura, um, BaseSuperficie())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoSuperficie(misura, um, BaseSuperficie())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaSuperficie(misura, esp, um, BaseSuperficie())

                End Select

            Case Dimensione.Volume

                Dim um As UnitaVolume

                If [Enum].IsDefined(GetType(UnitaVolume), ind) Then
                    um = CType(ind, UnitaVolume)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiVolume(misura, um, BaseVolume())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoVolume(misura, um, BaseVolume())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaVolume(misura, esp, um, BaseVolume())

                End Select

            ' For Massa and the branches that follow, a converter's result is returned directly,
            ' with no further scaling applied by this function.
            Case Dimensione.Massa
                Dim um As UnitaMassa

                If [Enum].IsDefined(GetType(UnitaMassa), ind) Then
                    um = CType(ind, UnitaMassa)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiMassa(misura, um, BaseMassa())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoMassa(misura, um, BaseMassa())
                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaMassa(misura, esp, um, BaseMassa())

                End Select

            Case Dimensione.Forza
                Dim um As UnitaForza

                If [Enum].IsDefined(GetType(UnitaForza), ind) Then
                    um = CType(ind, UnitaForza)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiForza(misura, um, BaseForza())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoForza(misura, um, BaseForza())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaForza(misura, esp, um, BaseForza())

                End Select

            Case Dimensione.Coppia
                Dim um As UnitaCoppia

                If [Enum].IsDefined(GetType(UnitaCoppia), ind) Then
                    um = CType(ind, UnitaCoppia)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiCoppia(misura, um, BaseCoppia())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoCoppia(misura, um, BaseCoppia())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaCoppia(misura, esp, um, BaseCoppia())

                End Select

            Case Dimensione.CaricoLineare
                Dim um As UnitaCaricoLineare

                If [Enum].IsDefined(GetType(UnitaCaricoLineare), ind) Then
                    um = CType(ind, UnitaCaricoLineare)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiCaricoLineare(misura, um, BaseCaricoLineare())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoCaricoLineare(misura, um, BaseCaricoLineare())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaCaricoLineare(misura, esp, um, BaseCaricoLineare())

                End Select

            Case Dimensione.Pressione
                Dim um As UnitaPressione

                If [Enum].IsDefined(GetType(UnitaPressione), ind) Then
                    um = CType(ind, UnitaPressione)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If


                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiPressione(misura, um, BasePressione())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoPressione(misura, um, BasePressione())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaPressione(misura, esp, um, BasePressione())

                End Select

            Case Dimensione.PesoDiVolume
                Dim um As UnitaPesoDiVolume

                If [Enum].IsDefined(GetType(UnitaPesoDiVolume), ind) Then
                    um = CType(ind, UnitaPesoDiVolume)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiPesoDiVolume(misura, um, BasePesoDiVolume())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoPesoDiVolume(misura, um, BasePesoDiVolume())
                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaPesoDiVolume(misura, esp, um, BasePesoDiVolume())

                End Select

            ' Tempo follows the identical pattern. A valid ind combined with an unhandled tid
            ' still ends at the final throw, not in an exception raised inside this block.
            Case Dimensione.Tempo
                Dim um As UnitaTempo

                If [Enum].IsDefined(GetType(UnitaTempo), ind) Then
                    um = CType(ind, UnitaTempo)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiTempo(misura, um, BaseTempo())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoTempo(misura, um, BaseTempo())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaTempo(misura, esp, um, BaseTempo())

                End Select

            Case Dimensione.Velocita
                Dim um As UnitaVelocita

                If [Enum].IsDefined(GetType(UnitaVelocita), ind) Then
                    um = CType(ind, UnitaVelocita)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiVelocita(misura, um, BaseVelocita())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoVelocita(misura, um, BaseVelocita())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaVelocita(misura, esp, um, BaseVelocita())

                End Select

            Case Dimensione.Accelerazione
                Dim um As UnitaAccelerazione

                If [Enum].IsDefined(GetType(UnitaAccelerazione), ind) Then
                    um = CType(ind, UnitaAccelerazione)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiAccelerazione(misura, um, BaseAccelerazione())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoAccelerazione(misura, um, BaseAccelerazione())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaAccelerazione(misura, esp, um, BaseAccelerazione())

                End Select

            ' Energia checks the index against UnitaEnergia, the same enum whose values choose the
            ' symbol text in SimboloPotenzaEnergia.
            Case Dimensione.Energia
                Dim um As UnitaEnergia

                If [Enum].IsDefined(GetType(UnitaEnergia), ind) Then
                    um = CType(ind, UnitaEnergia)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiEnergia(misura, um, BaseEnergia())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoEnergia(misura, um, BaseEnergia())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaEnergia(misura, esp, um, BaseEnergia())

                End Select

            ' This is the last dimension handled. A Dimensione outside this list matches no case
            ' and reaches the final throw.
            Case Dimensione.VelocitaAngolare
                Dim um As UnitaVelocitaAngolare

                If [Enum].IsDefined(GetType(UnitaVelocitaAngolare), ind) Then
                    um = CType(ind, UnitaVelocitaAngolare)
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If

                Select Case tid
                    Case TipoDimensione.Diretta

                        Return ConvertiVelocitaAngolare(misura, um, BaseVelocitaAngolare())

                    Case TipoDimensione.Inversa

                        Return ConvertiInversoVelocitaAngolare(misura, um, BaseVelocitaAngolare())

                    Case TipoDimensione.Potenza

                        Return ConvertiPotenzaVelocitaAngolare(misura, esp, um, BaseVelocitaAngolare())

                End Select

        End Select

        ' Execution reaches this line only when no branch has returned: either the Dimensione has
        ' no case, or the TipoDimensione is not Diretta, Inversa or Potenza. It carries the same
        ' message as the index checks above.
        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
    End Function

#End Region


End Module
