' Converts a measure held in base units into the unit chosen by an integer index, optionally
' rounds the result, and writes the symbol for the same unit. Each dispatcher first switches on
' Dimensione to choose the unit enumeration, then checks the index against it, then switches on
' TipoDimensione to call the direct, inverse or power routine for that dimension. The rounding
' overload of ValoreUnitaDaIndice calls the plain overload twice: once for the value and once to
' carry the rounding step into the target unit. The string-returning functions build a
' FormattaTestoStringa, pass it to the overload that writes into an IFormattaTestoMisura, and
' return its Testo. An index that is not a declared member, or an unhandled dimension or form,
' raises ErrDatoInadattoException.
Option Strict On
Option Explicit On 
Option Infer Off


Partial Public Module UMis


    ''' <summary>
    ''' Dato un indice q, la funzione ritorna il valore riscontrato per l'unità di misura che 
    ''' corrisponde all'indice q espresso in unità di base (NON preferita).
    ''' </summary>
    Public Function ValoreUnitaDaIndice(ByVal misura As Double, _
                                        ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                                        ByVal esp As Double, ByVal ind As Integer) As Double
        ' The outer Select picks the unit enumeration and base unit from di, and the inner Select
        ' picks the conversion form from tid. Only the Potenza branches read esp. Every block
        ' below has the same shape, so adding a dimension means adding a block here and a matching
        ' one in SimboloDaIndice. Without the block, that dimension reaches the final Case Else
        ' and throws.
        Select Case di
            Case Dimensione.Nessuna
                ' With no dimension there is nothing to convert, so the number comes back
                ' unchanged whatever tid, esp and ind hold. In this case ind is not validated at
                ' all.
                Return misura
            Case Dimensione.AngoloPiano
                Dim uminc As UnitaAngoloPiano
                ' Enum.IsDefined accepts ind only if it equals a declared member value of
                ' UnitaAngoloPiano. Any other integer throws below and never reaches a converter
                ' with a unit that has no meaning.
                If System.Enum.IsDefined(GetType(UnitaAngoloPiano), ind) Then
                    ' Option Strict On forbids an implicit Integer-to-enum conversion, so the
                    ' explicit CType is required, and it is done only after the value is known to
                    ' be a member.
                    uminc = CType(ind, UnitaAngoloPiano)
                    ' Each form calls its own converter with BaseAngoloPiano() as the source unit
                    ' and uminc as the target. misura must therefore already be in the base unit;
                    ' passing a value in another unit gives a wrong result without any error.
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiAngoloPiano(misura, BaseAngoloPiano(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoAngoloPiano(misura, BaseAngoloPiano(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaAngoloPiano(misura, esp, BaseAngoloPiano(), uminc)
                        ' A TipoDimensione value other than the three handled forms is rejected.
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    ' An undefined index and an unhandled form raise the same exception type with
                    ' the same message.
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            ' From here each dimension repeats the AngoloPiano pattern with its own enumeration,
            ' Base function and converters. The index is validated against that dimension's own
            ' enumeration, so one integer can be valid for one dimension and rejected for another.
            Case Dimensione.Lunghezza
                Dim uminc As UnitaLunghezza
                If System.Enum.IsDefined(GetType(UnitaLunghezza), ind) Then
                    uminc = CType(ind, UnitaLunghezza)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiLunghezza(misura, BaseLunghezza(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoLunghezza(misura, BaseLunghezza(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaLunghezza(misura, esp, BaseLunghezza(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Superficie
                Dim uminc As UnitaSuperficie
                If System.Enum.IsDefined(GetType(UnitaSuperficie), ind) Then
                    uminc = CType(ind, UnitaSuperficie)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiSuperficie(misura, BaseSuperficie(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoSuperficie(misura, BaseSuperficie(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaSuperficie(misura, esp, BaseSuperficie(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Volume
                Dim uminc As UnitaVolume
                If System.Enum.IsDefined(GetType(UnitaVolume), ind) Then
                    uminc = CType(ind, UnitaVolume)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiVolume(misura, BaseVolume(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoVolume(misura, BaseVolume(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaVolume(misura, esp, BaseVolume(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Massa
                Dim uminc As UnitaMassa
                If System.Enum.IsDefined(GetType(UnitaMassa), ind) Then
                    uminc = CType(ind, UnitaMassa)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiMassa(misura, BaseMassa(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoMassa(misura, BaseMassa(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaMassa(misura, esp, BaseMassa(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Forza
                Dim uminc As UnitaForza
                If System.Enum.IsDefined(GetType(UnitaForza), ind) Then
                    uminc = CType(ind, UnitaForza)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiForza(misura, BaseForza(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoForza(misura, BaseForza(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaForza(misura, esp, BaseForza(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Coppia
                Dim uminc As UnitaCoppia
                If System.Enum.IsDefined(GetType(UnitaCoppia), ind) Then
                    uminc = CType(ind, UnitaCoppia)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiCoppia(misura, BaseCoppia(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoCoppia(misura, BaseCoppia(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaCoppia(misura, esp, BaseCoppia(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.CaricoLineare
                Dim uminc As UnitaCaricoLineare
                If System.Enum.IsDefined(GetType(UnitaCaricoLineare), ind) Then
                    uminc = CType(ind, UnitaCaricoLineare)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiCaricoLineare(misura, BaseCaricoLineare(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoCaricoLineare(misura, BaseCaricoLineare(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaCaricoLineare(misura, esp, BaseCaricoLineare(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Pressione
                Dim uminc As UnitaPressione
                If System.Enum.IsDefined(GetType(UnitaPressione), ind) Then
                    uminc = CType(ind, UnitaPressione)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiPressione(misura, BasePressione(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoPressione(misura, BasePressione(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaPressione(misura, esp, BasePressione(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.PesoDiVolume
                Dim uminc As UnitaPesoDiVolume
                If System.Enum.IsDefined(GetType(UnitaPesoDiVolume), ind) Then
                    uminc = CType(ind, UnitaPesoDiVolume)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiPesoDiVolume(misura, BasePesoDiVolume(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoPesoDiVolume(misura, BasePesoDiVolume(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaPesoDiVolume(misura, esp, BasePesoDiVolume(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Tempo
                Dim uminc As UnitaTempo
                If System.Enum.IsDefined(GetType(UnitaTempo), ind) Then
                    uminc = CType(ind, UnitaTempo)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiTempo(misura, BaseTempo(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoTempo(misura, BaseTempo(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaTempo(misura, esp, BaseTempo(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Velocita
                Dim uminc As UnitaVelocita
                If System.Enum.IsDefined(GetType(UnitaVelocita), ind) Then
                    uminc = CType(ind, UnitaVelocita)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiVelocita(misura, BaseVelocita(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoVelocita(misura, BaseVelocita(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaVelocita(misura, esp, BaseVelocita(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Accelerazione
                Dim uminc As UnitaAccelerazione
                If System.Enum.IsDefined(GetType(UnitaAccelerazione), ind) Then
                    uminc = CType(ind, UnitaAccelerazione)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiAccelerazione(misura, BaseAccelerazione(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoAccelerazione(misura, BaseAccelerazione(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaAccelerazione(misura, esp, BaseAccelerazione(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Energia
                Dim uminc As UnitaEnergia
                If System.Enum.IsDefined(GetType(UnitaEnergia), ind) Then
                    uminc = CType(ind, UnitaEnergia)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiEnergia(misura, BaseEnergia(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoEnergia(misura, BaseEnergia(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaEnergia(misura, esp, BaseEnergia(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.VelocitaAngolare
                Dim uminc As UnitaVelocitaAngolare
                If System.Enum.IsDefined(GetType(UnitaVelocitaAngolare), ind) Then
                    uminc = CType(ind, UnitaVelocitaAngolare)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            Return ConvertiVelocitaAngolare(misura, BaseVelocitaAngolare(), uminc)
                        Case TipoDimensione.Inversa
                            Return ConvertiInversoVelocitaAngolare(misura, BaseVelocitaAngolare(), uminc)
                        Case TipoDimensione.Potenza
                            Return ConvertiPotenzaVelocitaAngolare(misura, esp, BaseVelocitaAngolare(), uminc)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            ' Reached by any Dimensione value with no block above, including an integer cast to
            ' Dimensione that is not a member.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Converts like the five-argument overload, then rounds the result according to
    ''' opz.Arrotondamento. The result is rounded to a number of decimals, to a number of
    ''' significant digits, or to a power-of-ten step. That step is given either in the base unit or
    ''' by OrdineUnitaPredefinita(di) plus opz.OrdinePredefinito, and is then carried into the
    ''' target unit.
    ''' </summary>
    Public Function ValoreUnitaDaIndice(ByVal misura As Double, _
                                        ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                                        ByVal esp As Double, ByVal ind As Integer, _
                                        ByVal opz As OpzTestoNumero) As Double
        ' Exceptions from the conversion, for an unknown dimension, form or index, propagate
        ' unchanged. Rounding only ever sees a converted value.
        Dim v As Double = ValoreUnitaDaIndice(misura, di, tid, esp, ind)
        ' Only zero and plus or minus Double.Epsilon fail this test; they skip rounding and give
        ' 0.0. This also keeps Math.Log10 in the significant-digit branch away from zero, where it
        ' would return negative infinity.
        If Math.Abs(v) > Double.Epsilon Then
            ' The method comes from the caller's options. An unrecognised method falls to Case
            ' Else and returns the converted value unrounded.
            Select Case opz.Arrotondamento
                Case OpzTestoNumero.MetodoArrotondamento.Decimali
                    ' Math.Round with a digit count sends midpoints to the even digit by default,
                    ' so 0.125 with 2 decimals gives 0.12. It throws ArgumentOutOfRangeException
                    ' when opz.Decimali is outside 0 to 15.
                    Return Math.Round(v, opz.Decimali)
                Case OpzTestoNumero.MetodoArrotondamento.CifreSignificative
                    ' Math.Floor rounds down, so ord is the power of ten of the leading
                    ' digit, the digit count minus one. For example, 500
                    ' gives Log10 2.70 and ord 2, 12345 gives 4.09 and ord 4, and 0.012345
                    ' gives -1.91 and ord -2. An infinite value makes CInt throw
                    ' OverflowException.
                    Dim ord As Integer = CInt(Math.Floor(Math.Log10(Math.Abs(v))))
                    ' diff is the power of ten of the last digit kept. For 12345 with 3
                    ' significant digits, ord 4 gives diff 2, so hundreds are the last kept digit.
                    ' For 0.012345 with 3 digits, ord -2 gives diff -4, so the fourth decimal is
                    ' the last kept digit.
                    Dim diff As Integer = ord - opz.CifreSignificative + 1
                    ' A positive diff means digits left of the decimal point must go. Math.Round
                    ' cannot do that because it only accepts a non-negative number of decimals, so
                    ' a remainder is used instead.
                    If diff > 0 Then
                        ' IEEERemainder returns v minus the nearest multiple of 10^diff, so the
                        ' remainder can be negative. 12345 with 100 gives 45, while 12355 gives
                        ' -45 because the quotient 123.55 rounds to 124.
                        Dim m As Double = Math.IEEERemainder(v, 10 ^ diff)
                        ' Subtracting the remainder leaves that nearest multiple, so the value is
                        ' rounded, not truncated: 12345 - 45 = 12300 and 12355 - (-45) = 12400.
                        ' The result is a Double and may carry a small binary error.
                        m = v - m
                        Return m
                    Else
                        ' When diff is zero or negative, only decimals are dropped, so rounding to
                        ' -diff places is enough: Math.Round(0.012345, 4) gives 0.0123. Math.Round
                        ' throws ArgumentOutOfRangeException if -diff exceeds 15, which happens
                        ' with very small values or many requested digits.
                        Return Math.Round(v, -diff)
                    End If
                Case OpzTestoNumero.MetodoArrotondamento.UnitaBase, _
                     OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
                    ' The initial 1 is always replaced by one of the two branches below. Either
                    ' way, u is then treated as a quantity in the base unit, because it goes
                    ' through the same conversion as the measure.
                    Dim u As Double = 1
                    Dim ord As Integer
                    If (opz.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase) Then
                        ' OrdineBase is a power of ten in the base unit: 2 gives a step of 100
                        ' base units, and -2 gives a step of 0.01.
                        u = 10 ^ opz.OrdineBase
                    Else
                        ' The exponent is the order returned by OrdineUnitaPredefinita for this
                        ' dimension, shifted by opz.OrdinePredefinito. For example, an order of -3
                        ' with an offset of 1 gives a step of 10^-2 in base units.
                        u = 10 ^ (OrdineUnitaPredefinita(di) + opz.OrdinePredefinito)
                    End If
                    ' Converting the step with the same di, tid, esp and ind expresses it in the
                    ' target unit, so the step follows the unit the value is shown in. A step of
                    ' 0.001 base units under a conversion that multiplies by 100 becomes 0.1.
                    u = ValoreUnitaDaIndice(u, di, tid, esp, ind)
                    ' CInt rounds to the nearest integer, with halves going to even, instead of
                    ' flooring, so the converted step snaps to the nearest power of ten. For
                    ' example, 0.0003937 has Log10 of about -3.40, giving ord -3 and a step of
                    ' 0.001. A converted step of zero makes Log10 return negative infinity, and
                    ' then CInt throws OverflowException.
                    ord = CInt(Math.Log10(Math.Abs(u)))
                    ' The snapped step takes the sign of v. The magnitude comparison below uses
                    ' Math.Abs, so the sign does not affect which branch is taken.
                    If (v < 0.0) Then
                        u = -(10 ^ ord)
                    Else
                        u = 10 ^ ord
                    End If
                    ' Only a value of at least one step in magnitude is rounded; anything smaller
                    ' gives 0.0. With a step of 0.01, both 0.004 and 0.009 give 0.0.
                    If (Math.Abs(u) <= Math.Abs(v)) Then
                        ' v minus its IEEE remainder is the multiple of the step nearest to v,
                        ' with ties going to the even quotient. With a step of 0.01, 1234.5678 has
                        ' a remainder of about -0.0022 and becomes about 1234.57.
                        u = Math.IEEERemainder(v, u)
                        u = v - u
                        Return u
                    Else
                        ' A value smaller than one step is reported as zero rather than rounded up
                        ' to the step.
                        Return 0.0
                    End If
                Case Else
                    ' Any other rounding method leaves the converted value as it is.
                    Return v
            End Select
        Else
            ' Reached only for zero and plus or minus Double.Epsilon, which all come back as
            ' exactly 0.0, so a negative zero is not passed on.
            Return 0.0
        End If
    End Function

    ''' <summary>
    ''' Ritorna il testo del simbolo della misura.
    ''' </summary>
    ''' <param name="ind">Indice dell'unità di misura, che individua un campo di 
    ''' un'unità di misura (tipo: dal ) definito dall'enumerazione in µmis</param>
    Public Function SimboloDaIndice(ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                                    ByVal esp As Double, ByVal ind As Integer) As String
        ' The symbol is produced by the writer-based overload into a FormattaTestoStringa, so
        ' plain-text and formatted output share one dispatch. Testo is read only after the writer
        ' has been filled.
        Dim ftm As New FormattaTestoStringa()
        SimboloDaIndice(di, tid, esp, ind, ftm)
        Return ftm.Testo
    End Function

    ''' <summary>
    ''' Ritorna il testo del simbolo della misura.
    ''' </summary>
    ''' <param name="ind">Indice dell'unità di misura, che individua un campo di 
    ''' un'unità di misura (tipo: dal ) definito dall'enumerazione in µmis</param>
    Public Sub SimboloDaIndice(ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                               ByVal esp As Double, ByVal ind As Integer, _
                               ByVal ft As IFormattaTestoMisura)
        ' Mirrors the dispatch of ValoreUnitaDaIndice, with the same validation and the same
        ' exceptions, but calls symbol writers that append to ft instead of returning a value.
        ' Every check comes before any write, so an invalid dimension, form or index throws before
        ' ft receives anything.
        Select Case di
            Case Dimensione.Nessuna
                ' With no dimension, an empty text run is written instead of nothing, so ft still
                ' receives one call. ind is not checked in this case.
                ft.TestoSemplice("")
            Case Dimensione.AngoloPiano
                Dim uminc As UnitaAngoloPiano
                ' The index is checked against the same enumeration as in ValoreUnitaDaIndice. So
                ' any index that converts a value for this dimension also yields a symbol, and any
                ' rejected index is rejected by both.
                If System.Enum.IsDefined(GetType(UnitaAngoloPiano), ind) Then
                    uminc = CType(ind, UnitaAngoloPiano)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloAngoloPiano(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoAngoloPiano(uminc, ft)
                        Case TipoDimensione.Potenza
                            ' esp reaches only the power form of the symbol writer; the Diretta
                            ' and Inversa writers never receive it.
                            SimboloPotenzaAngoloPiano(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            ' The remaining blocks repeat this shape for each dimension. A dimension added to
            ' ValoreUnitaDaIndice needs a matching block here, or its symbol request throws from
            ' Case Else.
            Case Dimensione.Lunghezza
                Dim uminc As UnitaLunghezza
                If System.Enum.IsDefined(GetType(UnitaLunghezza), ind) Then
                    uminc = CType(ind, UnitaLunghezza)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloLunghezza(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoLunghezza(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaLunghezza(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Superficie
                Dim uminc As UnitaSuperficie
                If System.Enum.IsDefined(GetType(UnitaSuperficie), ind) Then
                    uminc = CType(ind, UnitaSuperficie)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloSuperficie(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoSuperficie(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaSuperficie(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Volume
                Dim uminc As UnitaVolume
                If System.Enum.IsDefined(GetType(UnitaVolume), ind) Then
                    uminc = CType(ind, UnitaVolume)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloVolume(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoVolume(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaVolume(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Massa
                Dim uminc As UnitaMassa
                If System.Enum.IsDefined(GetType(UnitaMassa), ind) Then
                    uminc = CType(ind, UnitaMassa)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloMassa(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoMassa(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaMassa(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Forza
                Dim uminc As UnitaForza
                If System.Enum.IsDefined(GetType(UnitaForza), ind) Then
                    uminc = CType(ind, UnitaForza)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloForza(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoForza(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaForza(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Coppia
                Dim uminc As UnitaCoppia
                If System.Enum.IsDefined(GetType(UnitaCoppia), ind) Then
                    uminc = CType(ind, UnitaCoppia)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloCoppia(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoCoppia(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaCoppia(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.CaricoLineare
                Dim uminc As UnitaCaricoLineare
                If System.Enum.IsDefined(GetType(UnitaCaricoLineare), ind) Then
                    uminc = CType(ind, UnitaCaricoLineare)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloCaricoLineare(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoCaricoLineare(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaCaricoLineare(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Pressione
                Dim uminc As UnitaPressione
                If System.Enum.IsDefined(GetType(UnitaPressione), ind) Then
                    uminc = CType(ind, UnitaPressione)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloPressione(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoPressione(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaPressione(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.PesoDiVolume
                Dim uminc As UnitaPesoDiVolume
                If System.Enum.IsDefined(GetType(UnitaPesoDiVolume), ind) Then
                    uminc = CType(ind, UnitaPesoDiVolume)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloPesoDiVolume(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoPesoDiVolume(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaPesoDiVolume(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Tempo
                Dim uminc As UnitaTempo
                If System.Enum.IsDefined(GetType(UnitaTempo), ind) Then
                    uminc = CType(ind, UnitaTempo)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloTempo(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoTempo(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaTempo(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Velocita
                Dim uminc As UnitaVelocita
                If System.Enum.IsDefined(GetType(UnitaVelocita), ind) Then
                    uminc = CType(ind, UnitaVelocita)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloVelocita(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoVelocita(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaVelocita(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Accelerazione
                Dim uminc As UnitaAccelerazione
                If System.Enum.IsDefined(GetType(UnitaAccelerazione), ind) Then
                    uminc = CType(ind, UnitaAccelerazione)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloAccelerazione(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoAccelerazione(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaAccelerazione(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.Energia
                Dim uminc As UnitaEnergia
                If System.Enum.IsDefined(GetType(UnitaEnergia), ind) Then
                    uminc = CType(ind, UnitaEnergia)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloEnergia(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoEnergia(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaEnergia(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Dimensione.VelocitaAngolare
                Dim uminc As UnitaVelocitaAngolare
                If System.Enum.IsDefined(GetType(UnitaVelocitaAngolare), ind) Then
                    uminc = CType(ind, UnitaVelocitaAngolare)
                    Select Case tid
                        Case TipoDimensione.Diretta
                            SimboloVelocitaAngolare(uminc, ft)
                        Case TipoDimensione.Inversa
                            SimboloInversoVelocitaAngolare(uminc, ft)
                        Case TipoDimensione.Potenza
                            SimboloPotenzaVelocitaAngolare(uminc, esp, ft)
                        Case Else
                            Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                    End Select
                Else
                    Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End If
            Case Else
                ' An unhandled dimension throws before anything is written to ft.
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the symbol wrapped in the opening and closing texts from opz, as plain text built
    ''' through the writer overload below.
    ''' </summary>
    Public Function TestoSimboloDaIndice(ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                                ByVal esp As Double, ByVal ind As Integer, _
                                ByVal opz As OpzTestoSimbolo) As String
        Dim ftm As New FormattaTestoStringa()
        TestoSimboloDaIndice(di, tid, esp, ind, opz, ftm)
        Return ftm.Testo
    End Function

    Public Sub TestoSimboloDaIndice(ByVal di As Dimensione, ByVal tid As TipoDimensione, _
                        ByVal esp As Double, ByVal ind As Integer, _
                        ByVal opz As OpzTestoSimbolo, _
                        ByVal ft As IFormattaTestoMisura)
        ' With no dimension, neither the brackets nor the symbol are written, so a dimensionless
        ' value never gets an empty bracket pair.
        If (di <> Dimensione.Nessuna) Then
            ' The three writes must stay in this order. If SimboloDaIndice throws on a bad form or
            ' index, the opening text is already in ft and the closing text is not.
            ft.TestoSemplice(opz.ParentesiApri)
            SimboloDaIndice(di, tid, esp, ind, ft)
            ft.TestoSemplice(opz.ParentesiChiudi)
        End If
    End Sub

    ''' <summary>
    ''' Crea una stringa contenente il numero formattato senza unità di misura.
    ''' </summary>
    ''' <param name="val">Numero da convertire in stringa.</param>
    ''' <param name="opz">Opzioni di formatazione.</param>
    Public Function TestoNumeroDaIndice(ByVal val As Double, ByVal di As Dimensione, _
                                        ByVal tid As TipoDimensione, ByVal esp As Double, _
                                        ByVal ium As Integer, ByVal opz As OpzTestoNumero) As String
        ' The number text is built by the overload that writes into an IFormattaTestoMisura, and
        ' then read back from Testo. ium is passed in the position where the other functions take
        ' ind.
        Dim ftm As New FormattaTestoStringa()
        TestoNumeroDaIndice(val, di, tid, esp, ium, opz, ftm)
        Return ftm.Testo
    End Function


End Module
