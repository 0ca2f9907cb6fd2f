Imports System.Math

Partial Public Module Geo

#Region "Enumerazioni"

    ''' <summary>
    ''' Parametro geotecnico 
    ''' </summary>
    <Serializable()> _
  Public Enum Parametro
      ''' <summary>
      ''' Values are not contiguous, so a cast from an arbitrary integer can give a value with no
      ''' named member. Stored values must keep their numbers.
      ''' </summary>
      Nessuno = 0
      Dr = 10
      Coe = 21
      Fi = 22
      Su = 23
      Vs = 50
    End Enum

#Region "Prove in sito - varie"

#Region "Prove in sito - SPT"

#Region "Metodi di calcolo"

    ''' <summary>
    ''' Metodi di calcolo del numero di colpi normalizzato.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrezioneCn
      ''' <summary>
      ''' Zero, the default, applies no normalisation.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Liao-Whitman 1986.
      ''' </summary>
      LiaoWhitman86 = 1
      ''' <summary>
      ''' Skempton 1986.
      ''' </summary>
      Skempton86 = 2
    End Enum
    ''' <summary>
    ''' Metodi di calcolo del rendimento di infissione.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrezioneCe
      ''' <summary>
      ''' Zero, the default, applies no correction.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Schmertmann.
      ''' </summary>
      Schmertmann79 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della correzione Cb sul diametro del foro.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrezioneCb
      Nessuno = 0
      ''' <summary>
      ''' Skempton 1986.
      ''' </summary>
      Skempton86 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della correzione Cs relativa al diametro campionatore.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrezioneCs
      Nessuno = 0
      ''' <summary>
      ''' Skempton 1986.
      ''' </summary>
      Skempton86 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della correzione Cr.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrezioneCr
      Nessuno = 0
      ''' <summary>
      ''' Skempton 1986.
      ''' </summary>
      Skempton86 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della densità relativa
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrelazioneDr
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Gibbs ed Holtz.
      ''' </summary>
      GibbsHoltz57 = 1
      ''' <summary>
      ''' Meyerhof.
      ''' </summary>
      Meyerhof57 = 2
      ''' <summary>
      ''' Bazaraa.
      ''' </summary>
      Bazaraa67 = 3
      ''' <summary>
      ''' Skempton.
      ''' </summary>
      Skempton86 = 4
      ''' <summary>
      ''' Cubrinowski ed Ishihara.
      ''' </summary>
      CubrinowskiIshiara98 = 5
    End Enum
    ''' <summary>
    '''  Metodi di calcolo dell'angolo di attrito efficace.
    ''' </summary>
    <Serializable()> _
    Public Enum SptCorrelazioneFi
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' De Mello.
      ''' </summary>
      DeMello71 = 1
      ''' <summary>
      ''' Peck-Hanson-Thrnburn.
      ''' </summary>
      PeckHansonThornburn74 = 2
      ''' <summary>
      ''' Schmertmann.
      ''' </summary>
      Schmertmann75 = 3
      ''' <summary>
      ''' Mitchell.
      ''' </summary>
      Mitchell78 = 4
      ''' <summary>
      ''' Shioi-Fukuni (sabbie della Rebbia).
      ''' </summary>
      ShioiFukuniRbs82 = 5
      ''' <summary>
      ''' Shioi-Fukuni (sabbie della JNR).
      ''' </summary>
      ShioiFukuniJnr82 = 6
      ''' <summary>
      ''' Hatanaka-Uchida.
      ''' </summary>
      HatanakaUchida96 = 7
    End Enum
    ''' <summary>
    ''' Metodi di calcolo del modulo di elasticità.
    ''' </summary>
    <Serializable()> _
    Public Enum SptCorrelazioneModEl
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Burland-Burbridge.
      ''' </summary>
      BurlandBurbridge85 = 1
      ''' <summary>
      ''' Kamiolkowski.
      ''' </summary>
      Kamiolkowski88 = 2
      ''' <summary>
      ''' Stroud.
      ''' </summary>
      Stroud89 = 3
    End Enum

    ''' <summary>
    ''' Metodi di calcolo del modulo di taglio iniziale in condizioni vergini con la prova SPT.
    ''' </summary>
    <Serializable()> _
  Public Enum SptCorrelazioneModG0
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Otha e Goto.
      ''' </summary>
      OthaGoto78 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della coesione non drenata.
    ''' </summary>
    <Serializable()> _
    Public Enum SptCorrelazioneSu
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Terzaghi-Peck 1948.
      ''' </summary>
      TerzaghiPeck48 = 1
      ''' <summary>
      ''' Terzaghi-Peck 1967.
      ''' </summary>
      TerzaghiPeck67 = 2
      ''' <summary>
      ''' Stroud 1974.
      ''' </summary>
      Stroud74 = 3
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della velocità delle onde trasversali.
    ''' </summary>
    <Serializable()> _
    Public Enum SptCorrelazioneVs
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Otha e Goto.
      ''' </summary>
      OthaGoto78 = 1
      ''' <summary>
      ''' Yoshida e Motonori.
      ''' </summary>
      YoshidaMotonori88 = 2
    End Enum

#End Region

#End Region

#Region "Prove in sito - CPT"

    ''' <summary>
    ''' Metodi di calcolo dell'angolo di attrito efficace con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneFi
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Durgunoglu-Mitchell 1975.
      ''' </summary>
      DurgunogluMitchell75 = 1
      ''' <summary>
      ''' Robertson-Campanella 1983.
      ''' </summary>
      RobertsonCampanella83 = 2
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della densità relativa con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneDr
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Schmertmann 1970, Lancellotta 1983.
      ''' </summary>
      Schmertmann78 = 1
      ''' <summary>
      ''' Schmertmann 1970, Lancellotta 1983.
      ''' </summary>
      Lancellotta83 = 2
      ''' <summary>
      ''' Schmertmann 1970, Jamiolkowski et Al. 1985.
      ''' </summary>
      Jamiolkowski85 = 3
      ''' <summary>
      ''' Baldi et al. 1986.
      ''' </summary>
      Baldi86 = 4
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della coesione non drenata con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneSu
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Agi 1977.
      ''' </summary>
      Agi77 = 1
      ''' <summary>
      ''' Baligh et al. 1980.
      ''' </summary>
      Baligh80 = 2
      ''' <summary>
      ''' Senneset et al. 1982.
      ''' </summary>
      Senneset82 = 3
      ''' <summary>
      ''' Karlsrud et al.
      ''' </summary>
      Karlsrud96 = 4
    End Enum
    ''' <summary>
    ''' Metodi di calcolo del modulo di elasticità in condizioni vergini con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneModEl
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      Jamiolkowski87 = 1
    End Enum
    ''' <summary>
    ''' Metodi di calcolo del modulo di taglio iniziale in condizioni vergini con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneModG0
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Rix-Stokoe 1992.
      ''' </summary>
      RixStokoe92 = 1 'Punte con orecchie
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della velocità delle onde trasversali con la prova CPT.
    ''' </summary>
    <Serializable()> _
  Public Enum CptCorrelazioneVs
      ''' <summary>
      ''' Non utilizza alcuna correlazione di calcolo.
      ''' </summary>
      Nessuno = 0
      ''' <summary>
      ''' Rix e Stokoe 1992.
      ''' </summary>
      RixStokoe92 = 1 'Punte con orecchie
    End Enum
    ''' <summary>
    ''' Tipo di punta.
    ''' </summary>
    <Serializable()> _
  Public Enum CptTipoPunta
      ''' <summary>
      ''' Zero is the default and leaves the tip type undefined.
      ''' </summary>
      Indefinito = 0
      ''' <summary>
      ''' Punta meccanica.
      ''' </summary>
      PuntaMeccanica = 1
      ''' <summary>
      ''' Punta elettrica.
      ''' </summary>
      PuntaElettrica = 2
      ''' <summary>
      ''' Piezocono.
      ''' </summary>
      Piezocono = 3
    End Enum

#Region "Prove in sito - CPTu"

  ''' <summary>
  ''' Metodi di calcolo riferitio al CPTu.
  ''' </summary>
  <Serializable()> _
  Public Enum CptuCorrezioneFs
    ''' <summary>
    ''' With no explicit values, Nessuno is 0 and the default, and the single method is 1.
    ''' </summary>
    Nessuno
    U2U3Aree
  End Enum
  ''' <summary>
  ''' Metodi di calcolo riferitio al CPTu.
  ''' </summary>
  <Serializable()> _
  Public Enum CptuCorrezioneQc
    Nessuno
    U2RapportoAree
  End Enum
  <Serializable()> _
  Public Enum CptuPressione
    ''' <summary>
    ''' Zero is the default. The other values equal the number in the member name, for example U2 =
    ''' 2.
    ''' </summary>
    Indefinito = 0
    U1 = 1
    U2 = 2
    U3 = 3
  End Enum

#End Region

#End Region

#Region "Prove in sito - DP"

    ''' <summary>
    ''' Tipo di strumento.
    ''' </summary>
    <Serializable()> _
  Public Enum DpTipoStrumento
      ''' <summary>
      ''' Indefinito.
      ''' </summary>
      Indefinito = 0
      ''' <summary>
      ''' DPL (Dynamic Probing Light, EN ISO 22476-2:2003).
      ''' </summary>
      EN_ISO_22476_2_2003_DPL = 1
      ''' <summary>
      ''' DPM (Dynamic Probing Medium, EN ISO 22476-2:2003).
      ''' </summary>
      EN_ISO_22476_2_2003_DPM = 2
      ''' <summary>
      ''' DPH (Dynamic Probing Heavy, EN ISO 22476-2:2003).
      ''' </summary>
      EN_ISO_22476_2_2003_DPH = 3
      ''' <summary>
      ''' DPSH-A (Heavy Dynamic Probing of type A, EN ISO 22476-2:2003).
      ''' </summary>
      EN_ISO_22476_2_2003_DPSH_A = 4
      ''' <summary>
      ''' DPSH-B (Heavy Dynamic Probing of type B, EN ISO 22476-2:2003).
      ''' </summary>
      EN_ISO_22476_2_2003_DPSH_B = 5
    End Enum

#End Region

#End Region

#Region "Altri tipi"

#Region "Tipi di terreno"

    ''' <summary>
    ''' Densità relativa.
    ''' </summary>
    <Serializable()> _
  Public Enum DrAddensamento
      ''' <summary>
      ''' Indefinito.
      ''' </summary>
      Indefinito = 0
      ''' <summary>
      ''' Molto sciolto.
      ''' </summary>
      MoltoSciolto = 1
      ''' <summary>
      ''' Sciolto.
      ''' </summary>
      Sciolto = 2
      ''' <summary>
      ''' Medio.
      ''' </summary>
      Medio = 3
      ''' <summary>
      ''' Denso.
      ''' </summary>
      Denso = 4
      ''' <summary>
      ''' Molto denso.
      ''' </summary>
      MoltoDenso = 5
    End Enum
    ''' <summary>
    ''' Consistenza.
    ''' </summary>
    <Serializable()> _
  Public Enum IcConsistenza
      ''' <summary>
      ''' Zero is undefined. The named states run from Fluida at 1 to SemisolidaSolida at 6, so
      ''' comparisons between values follow this order.
      ''' </summary>
      Indefinito = 0
      Fluida = 1
      FluidoPlastica = 2
      MollePlastica = 3
      Plastica = 4
      SolidoPlastica = 5
      SemisolidaSolida = 6
    End Enum
    ''' <summary>
    ''' There are no explicit values and no undefined member, so an unset field reads as Ghiaia, the
    ''' first member. Inserting a member renumbers every member after it.
    ''' </summary>
    <Serializable()> _
    Public Enum BustDoixTipoSuolo
      Ghiaia
      GhiaiaSabbiosa
      SabbiaGhiaiosa
      SabbiaGrossolana
      SabbiaMedia
      SabbiaFina
      SabbiaLimosa
      Limo
      Argilla
      Marna
      CalcariMarnosi
      GessoAlteratoEFratturato
      RocciaAlterataEFratturata
    End Enum
    ''' <summary>
    ''' An unset field reads as Tirante.
    ''' </summary>
    <Serializable()> _
    Public Enum BustDoixTipoAncoraggio
      Tirante
      Micropalo
    End Enum
    ''' <summary>
    ''' An unset field reads as Provvisorio.
    ''' </summary>
    <Serializable()> _
    Public Enum BustDoixDurata
      Provvisorio
      Permanente
    End Enum
    ''' <summary>
    ''' An unset field reads as IRS.
    ''' </summary>
    <Serializable()> _
    Public Enum BustDoixTipoIniezione
      IRS
      IGU
    End Enum
#End Region

#Region "Tipologia di attrito"

    ''' <summary>
    ''' Tipo di punta della prova SPT.
    ''' </summary>
    <Serializable()> _
  Public Enum SptTipoPunta
      ''' <summary>
      ''' Zero is the default and leaves the tip undefined.
      ''' </summary>
      Indefinito = 0
      Campionatore = 1
      CampionatoreSenzaPortaCampione = 2
      PuntaConica = 3
    End Enum

#End Region

#End Region

#Region "Tipi di terreno"

    ''' <summary>
    ''' Tipo di terreno.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoTerreno
      ''' <summary>
      ''' Zero is the default and is neither Terreno nor Roccia.
      ''' </summary>
      Indefinito = 0
      ''' <summary>
      ''' Terreno.
      ''' </summary>
      Terreno = 1
      ''' <summary>
      ''' Roccia.
      ''' </summary>
      Roccia = 2
    End Enum

#End Region

#End Region

End Module
