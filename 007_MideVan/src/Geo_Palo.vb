Imports System.Math

Partial Public Module Geo

  ''' <summary>
  ''' There is no member meaning "none" at zero, so an unset field of this type reads as Infisso.
  ''' </summary>
  <Serializable()> _
  Public Enum ModEsecPalo
    ''' <summary>
    ''' Infisso.
    ''' </summary>
    Infisso = 0
    ''' <summary>
    ''' Trivellato.
    ''' </summary>
    Trivellato = 1
    ''' <summary>
    ''' Elica continua.
    ''' </summary>
    ElicaContinua = 2
    ''' <summary>
    ''' Micropalo.
    ''' </summary>
    Micropalo = 3
    ''' <summary>
    ''' Vite.
    ''' </summary>
    Avvitato = 4
  End Enum
  ''' <summary>
  ''' Tipo di fluido.
  ''' </summary>
  <Serializable()> _
  Public Enum TipoFluido
    ''' <summary>
    ''' Zero is the default and leaves the fluid undefined.
    ''' </summary>
    Indefinito = 0
    ''' <summary>
    ''' Acqua.
    ''' </summary>
    Acqua = 1
  End Enum
  ''' <summary>
  ''' Members have no explicit values, so each takes its position from zero. Inserting or reordering
  ''' a member changes the number of every member after it.
  ''' </summary>
  <Serializable()> _
  Public Enum TipoMatAttrito
    ClsPrefabbricato
    ClsInOpera
    Acciaio
    Legno
    SpiraViteAcciaio
    Terreno
    ClsMaltaIGU
    ClsMaltaIRS
  End Enum

#Region "Comportamento"

  ''' <summary>
  ''' Comportamento dei materiali.
  ''' </summary>
  <Serializable()> _
  <Flags()> _
  Public Enum Comportamento
    ''' <summary>
    ''' Non selezionato.
    ''' </summary>
    Nessuno = &H0
    ''' <summary>
    ''' Drenato.
    ''' </summary>
    Drenato = &H1
    ''' <summary>
    ''' Non drenato.
    ''' </summary>
    NonDrenato = &H2
  End Enum
#End Region

#Region "Metodi di calcolo"

  '''<summary>
  '''  Metodi di calcolo della deformabilità per liquefazione.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalLiquefazione
    ''' <summary>
    ''' Nessuno.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Terreni liquefacibili.
    ''' </summary>
    TerreniLiquefacibili = 1
    ''' <summary>
    ''' CRR, CSR secondo Idriss-Boulanger.
    ''' </summary>
    CRRCSRIdrissBoulanger = 2
  End Enum
  ''' <summary>
  ''' Members 1 to 3 choose the in-situ test the resistance comes from: SPT, CPT or shear-wave
  ''' velocity.
  ''' </summary>
  <Serializable()> _
  Public Enum MCalLiquefCRR
    ''' <summary>
    ''' Nessuno.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' SPT, Idriss-Boulanger.
    ''' </summary>
    IdrissBoulangerSPT = 1
    ''' <summary>
    ''' CPT, Idriss-Boulanger.
    ''' </summary>
    IdrissBoulangerCPT = 2
    ''' <summary>
    ''' Vs, Idriss-Boulanger.
    ''' </summary>
    IdrissBoulangerVs = 3
  End Enum
  <Serializable()> _
  Public Enum MCalLiquefCSR
    ''' <summary>
    ''' Nessuno.
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Idriss-Boulanger.
    ''' </summary>
    IdrissBoulanger = 1
  End Enum

#End Region

End Module
