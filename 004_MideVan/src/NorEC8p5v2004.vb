''' <summary>
''' Norme di riferimento: <br/>
''' Eurocodici 7 e 8 - UNI ENV 1997-1 e ENV 1998-5:2004
''' </summary>
''' <remarks></remarks>
Public Module NorEC8p5v2004

  ''' <summary>
  ''' Restituisce il coefficiente di spinta lineare kh.
  ''' </summary>
  ''' <param name="s">Coefficiente che tiene conto della interazione tra il terreno e la struttura</param>
  ''' <param name="st">Coefficiente di amplificazione topografica (pendii)</param>
  ''' <param name="ag">Accelerazione sismica di picco della superclie alle condizioni di campo libero [m/sec2]</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CoefficienteKhPendii(ByVal s As Double, ByVal st As Double, ByVal ag As Double) As Double

    ' Calcolo della accelerazione sismica ag in percentuale di g
    Dim aPerc As Double
    ' Example: ag = 2.45, st = 1.2, s = 1.15 gives 0.5 × 0.2497 × 1.2 × 1.15 ≈ 0.17.
    aPerc = ag / 9.81

    Return 0.5 * aPerc * st * s

  End Function

  Public Function CoefficienteKvPendii(ByVal ag As Double, ByVal avg As Double, ByVal kh As Double) As Double

    Dim aPerc As Double
    ' This is the ratio of vertical to horizontal peak acceleration: at 0.6 or above kv = 0.5·kh,
    ' otherwise 0.33·kh. ag = 0 makes the ratio infinite or NaN, and NaN selects 0.33.
    aPerc = avg / ag

    If aPerc >= 0.6 Then
      Return 0.5 * kh
    Else
      Return 0.33 * kh
    End If

  End Function

  Public Function CoefficienteKhMuri(ByVal s As Double, ByVal ag As Double, ByVal r As Double) As Double

    ' Calcolo della accelerazione sismica ag in percentuale di g
    Dim aPerc As Double
    ' Unlike the slope case there is no 0.5 factor; r divides instead and must be non-zero.
    aPerc = ag / 9.81

    Return aPerc * s / r

  End Function

  Public Function CoefficienteKvMuri(ByVal ag As Double, ByVal avg As Double, ByVal kh As Double) As Double

    Dim aPerc As Double
    ' Same rule and same ag = 0 behaviour as CoefficienteKvPendii.
    aPerc = avg / ag

    If aPerc >= 0.6 Then
      Return 0.5 * kh
    Else
      Return 0.33 * kh
    End If

  End Function

End Module
