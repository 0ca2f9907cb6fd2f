Imports System.Math

Partial Public Module Geo

#Region "Metodi di calcolo"

  '''<summary>
  '''  Metodi di calcolo del fattore di capacità portante Nc.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoreNc
    ''' <summary>
    ''' Zero is the default of an unset field of this type and means no method is chosen. These
    ''' values can be stored as numbers in serialized data, so existing members keep their numbers.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Reisssner.
    ''' </summary>
    Reissner = 1
    ''' <summary>
    ''' Terzaghi.
    ''' </summary>
    Terzaghi = 2
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 3
    ''' <summary>
    ''' StaggeZienkewicz.
    ''' </summary>
    StaggZienkiewicz = 4
  End Enum
  '''<summary>
  '''  Metodi di calcolo del fattore di capacità portante Nq.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoreNq
    ''' <summary>
    ''' Zero means no method, as for Nc. The same method name can have a different number in each of
    ''' these lists, so the enums cannot be swapped by numeric cast.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Prandtl.
    ''' </summary>
    Prandtl = 1
    ''' <summary>
    ''' Terzaghi.
    ''' </summary>
    Terzaghi = 2
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 3
    ''' <summary>
    ''' StaggeZienkewicz.
    ''' </summary>
    StaggZienkiewicz = 4
  End Enum
  '''<summary>
  '''  Metodi di calcolo del fattore di capacità portante Ng.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoreNg
    ''' <summary>
    ''' Here Terzaghi is 1 and Meyerhof is 2, while in the Nc and Nq lists they are 2 and 3. Convert
    ''' between these enums by name, never by number.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Terzaghi.
    ''' </summary>
    Terzaghi = 1
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 2
    ''' <summary>
    ''' Vesic.
    ''' </summary>
    Vesic = 3
    ''' <summary>
    ''' BrinchHansen.
    ''' </summary>
    BrinchHansen = 4
    ''' <summary>
    ''' StaggeZienkewicz.
    ''' </summary>
    StaggZienkiewicz = 5
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori di forma.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriForma
    Nessuno = 0
    ''' <summary>
    ''' Terzaghi.
    ''' </summary>
    Terzaghi = 1
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 2
    ''' <summary>
    ''' DeBeer.
    ''' </summary>
    DeBeer = 3
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori di inclinazione del carico.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriIncliCar
    Nessuno = 0
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 1
    ''' <summary>
    ''' Vesic.
    ''' </summary>
    Vesic = 2
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori di inclinazione della fondazione.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriIncliFon
    Nessuno = 0
    ''' <summary>
    ''' BrinchHansen.
    ''' </summary>
    BrinchHansen = 1
    ''' <summary>
    ''' Vesic.
    ''' </summary>
    Vesic = 2
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori di inclinazione del terreno.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriIncliTer
    Nessuno = 0
    ''' <summary>
    ''' BrinchHansen.
    ''' </summary>
    BrinchHansen = 1
    ''' <summary>
    ''' Vesic.
    ''' </summary>
    Vesic = 2
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori di profondità.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriProfondita
    ''' <summary>
    ''' Meyerhof is 1 here but 2 in the Ng and shape-factor lists.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Meyerhof.
    ''' </summary>
    Meyerhof = 1
    ''' <summary>
    ''' BrinchHansen.
    ''' </summary>
    BrinchHansen = 2
  End Enum
  '''<summary>
  '''  Metodi di calcolo dei fattori sismici.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalFondSupFattoriSisma
    ''' <summary>
    ''' Zero, the default, applies no seismic factor method.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Paolucci-Pecker.
    ''' </summary>
    PaolucciPecker = 1
    ''' <summary>
    ''' Maugeri-Novita.
    ''' </summary>
    MaugeriNovita = 2
    ''' <summary>
    ''' Tables (1995 version), the default of a new foundation model: no factor formula (h = 1),
    ''' while the seismic coefficient and the h factors are still reported.
    ''' </summary>
    Tabelle_Versione1995 = 3
  End Enum
#End Region

End Module
