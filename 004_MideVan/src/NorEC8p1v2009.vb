''' <summary>
''' Norme di riferimento:
''' <para/>D.M. 14.0102008
''' </summary>
''' <remarks></remarks>
Public Module NorEC8p1v2009

#Region "Enum"

  Public Enum TipoSpettro
    Indefinito
    Tipo1
    Tipo2
  End Enum

  ''' <summary>
  ''' Integer values A=1 to S2=7 match the enum in NorEC8p5v2001, and so do Tipo1=1 and Tipo2=2;
  ''' Indefinita and Indefinito take 0.
  ''' </summary>
  Public Enum CategoriaSuolo
    Indefinita
    A
    B
    C
    D
    E
    S1
    S2
  End Enum

#End Region

#Region "Coeff. rispetto a cateria di sottosuolo"

  Public Function CoefficienteTerreno(ByVal ts As TipoSpettro, ByVal cs As CategoriaSuolo) As Double

    ' Same table as FattoreSuolo in NorEC8p5v2001. E, S1, S2 and Indefinita fall to Case Else (1.4
    ' or 1.6), and an undefined spectrum gives 0.
    Select Case ts
      Case TipoSpettro.Tipo1
        Select Case cs
          Case CategoriaSuolo.A
            Return 1
          Case CategoriaSuolo.B
            Return 1.2
          Case CategoriaSuolo.C
            Return 1.15
          Case CategoriaSuolo.D
            Return 1.35
          Case Else
            Return 1.4
        End Select
      Case TipoSpettro.Tipo2
        Select Case cs
          Case CategoriaSuolo.A
            Return 1
          Case CategoriaSuolo.B
            Return 1.35
          Case CategoriaSuolo.C
            Return 1.5
          Case CategoriaSuolo.D
            Return 1.8
          Case Else
            Return 1.6
        End Select
      Case Else
        Return 0
    End Select

  End Function

#End Region


End Module
