Option Strict On
Option Explicit On
Option Infer Off

Imports System.Xml
Imports System.Drawing

' Metodo di calcolo per portate di base su terreni incoerenti
'
' (20/08/2010)
<System.Serializable()> _
Public NotInheritable Class GeoPaloMetQbVesic
  Inherits GeoPaloMetQb

  ''' <summary>
  ''' Values are written to XML as integers under "mdp", so renumbering a member changes how saved
  ''' files are read back. Utente takes zc/D from dp0; DaDensitaRelativa interpolates it from the
  ''' relative density with dp1.
  ''' </summary>
  <System.Serializable()> _
  Public Enum MetodoZcSuD
    Utente = 0
    DaDensitaRelativa = 1
  End Enum

  ''' <summary>
  ''' Values are written to XML as integers under "mfp", so renumbering breaks saved files. Utente
  ''' uses fp0, DaDensitaRelativa interpolates with fp1, DaFi keeps the layer's own angle.
  ''' </summary>
  <System.Serializable()> _
  Public Enum MetodoFi
    Utente = 0
    DaDensitaRelativa = 1
    DaFi = 2
  End Enum

  Public Overloads Shared Function Nome() As String
    Return "Vesic"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Return "La portata di base viene ottenuta dalla formula di Vesic, " & _
           "considerando il valore della profondita' critica. Questo metodo e' applicabile " & _
           "a terreni non coesivi, sia per pali infissi che per pali trivellati " & _
           "(avendo cura di definire cedimenti appropriati)."
  End Function

  ''' <summary>
  ''' Writes the descriptive paragraph and then appends the formula paragraph from RelFormula, in
  ''' that order.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim p As New RelEParagrafo(rl)
    p.Inserisci("Vesic (1972, 1975, 1977) ha sviluppato un metodo di calcolo teorico per terreni sciolti, " & _
                "basato su un fattore adimensionale di capacit" & _
                ChrW(224) & " portante N")
    p.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
    p.Inserisci(", funzione dell'angolo di resistenza al taglio ")
    p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("', e sulla tensione verticale efficace ")
    p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("'")
    p.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
    p.Inserisci(" agente alla profondit" & ChrW(224) & " della base z")
    p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
    p.Inserisci(". " & _
                "Considerazioni di carattere empirico hanno reso evidente la necessit" & ChrW(224) & " di " & _
                "introdurre dei fattori correttivi nel calcolo, secondo la densit" & ChrW(224) & " relativa " & _
                "del terreno, e di considerare l'esistenza di una profondit" & ChrW(224) & " critica z")
    p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
    p.Inserisci(". Questo metodo e' applicabile a terreni non coesivi, sia " & _
                "per pali infissi (s/D~8" & ChrW(247) & "10%) che per pali trivellati (s/D~25" & ChrW(247) & "30%).")
    RelFormula(rl)
  End Sub

  ''' <summary>
  ''' Builds the formula paragraph for the limit base pressure, the product that CalcolaPl
  ''' computes as nq times ss. Each run that needs its own style (subscript or Greek letter) is a
  ''' separate RelTesto with its own StileCrea.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rel As IRelInsElementi)
    Dim p As New RelEParagrafo
    Dim t As RelTesto

    t = New RelTesto
    t.Stringa = "q"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "lim"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " = N"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "q"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " "
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "s"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "'"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "c"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)

    ' The paragraph is built without a target and only attached here, after all runs are in
    ' place.
    rel.Aggiungi(p)
  End Sub

  ' Indica se il metodo di calcolo e' applicabile alla modalita'
  ' di esecuzione e al tipo di terreno.
  '
  ' ms      (I) Modalita' esecuzione palo
  ' ct      (I) Classe terreno
  '
  ' (31/07/2009)
  Public Overloads Shared Function Indicato( _
                          ByVal ms As Geo.ModEsecPalo, _
                          ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

    ' Only coarse-grained soils can qualify. Micropiles and screwed piles get Cautela rather
    ' than Indicato, and any execution mode not listed falls through to NonIndicato.
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
      Select Case ms
        Case Geo.ModEsecPalo.Infisso
          Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
          Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Micropalo, Geo.ModEsecPalo.Avvitato
          Return Geo.MCalIndicazione.Cautela
      End Select
    End If

    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ' Indica se il metodo di calcolo e' applicabile alla modalita'
  ' di esecuzione e al tipo di roccia.
  '
  ' ms      (I) Modalita' esecuzione palo
  ' ct      (I) Classe terreno
  '
  ' (31/07/2009)
  Public Overloads Shared Function Indicato( _
                          ByVal ms As Geo.ModEsecPalo, _
                          ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

    ' The method is never suggested for rock, whatever the execution mode.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ' Calcola limiti per metodo di valutazione della profondita' critica da D.R.
  '
  ' dr      (I) Densita' relativa
  ' zD_min  (O) Minimo valore di zc/D
  ' zD_max  (O) Massimo valore di zc/D
  '
  ' (20/08/2010)
  Public Shared Sub CalcolaLimZD(ByVal dr As Double, _
                                 ByRef zD_min As Double, ByRef zD_max As Double)

    ' If the density class matches none of the four cases, both limits stay 0. The interpolated
    ' zc/D is then 0 and zc equals the ground level z0p.
    zD_min = 0.0
    zD_max = 0.0

    Select Case Geo.AddensamentoDaDr(dr)
      Case Geo.DrAddensamento.Sciolto
        ' Ranges of zc/D per density class. In the very dense class min equals max, so dp1 has
        ' no effect there.
        zD_min = 8.0
        zD_max = 12.0
      Case Geo.DrAddensamento.Medio
        zD_min = 12.0
        zD_max = 16.0
      Case Geo.DrAddensamento.Denso
        zD_min = 16.0
        zD_max = 20.0
      Case Geo.DrAddensamento.MoltoDenso
        zD_min = 20.0
        zD_max = 20.0
    End Select
  End Sub

  ' Calcola limiti per metodo di valutazione angolo resistenza al taglio da D.R.
  '
  ' dr      (I) Densita' relativa
  ' fi_min  (O) Angolo minimo [gradi]
  ' fi_max  (O) Angolo massimo [gradi]
  '
  ' (28/01/2011)
  Public Shared Sub CalcolaLimFi(ByVal dr As Double, _
                                 ByRef fi_min As Double, ByRef fi_max As Double)

    ' If the density class matches none of the four cases, both limits stay 0 and CalcolaFi
    ' returns an angle of 0 degrees.
    fi_min = 0.0
    fi_max = 0.0

    Select Case Geo.AddensamentoDaDr(dr)
      Case Geo.DrAddensamento.Sciolto
        fi_min = 29.0
        fi_max = 30.0
      Case Geo.DrAddensamento.Medio
        fi_min = 31.0
        fi_max = 33.0
      Case Geo.DrAddensamento.Denso
        fi_min = 34.0
        fi_max = 36.0
      Case Geo.DrAddensamento.MoltoDenso
        fi_min = 37.0
        fi_max = 38.0
    End Select
  End Sub

  ' Calcola e restituisce la profondita' critica zc.
  '
  ' z0p     (I) Sommita' del terreno
  ' diam    (I) Diametro equivalente del palo
  ' mdp     (I) Metodo di calcolo del rapporto zc/D
  ' dr      (I) Densita' relativa
  ' dp0     (I) Profondita' critica / diametro (dp0>0)
  ' dp1     (I) Coef. rapporto da densita' rel. (0<=dp1<=1)
  '
  ' (20/08/2010)
  Public Shared Function CalcolaZc(ByVal z0p As Double, ByVal diam As Double, _
                                   ByVal mdp As MetodoZcSuD, ByVal dr As Double, _
                                   ByVal dp0 As Double, ByVal dp1 As Double) As Double

    ' Calcola rapporto zc/D
    Dim zD As Double
    ' Example: a medium class gives 12..16, and dp1 = 0.5 gives zD = 14. With diam = 0.8 and z0p
    ' = 0, zc = 0 - 14 * 0.8 = -11.2.
    Select Case mdp
      Case MetodoZcSuD.DaDensitaRelativa
        ' Il rapporto zc/D viene calcolato in funzione
        ' della densita' relativa

        ' Calcola limiti per zd
        Dim zD_min As Double
        Dim zD_max As Double
        CalcolaLimZD(dr, zD_min, zD_max)

        ' Applica coefficiente zc/D da densita' relativa
        zD = zD_min + dp1 * (zD_max - zD_min)

      ' Utente and any out-of-range value use dp0 directly; dr and dp1 are ignored.
      Case Else
        ' Usa rapporto zc/D definito dall'utente
        zD = dp0
    End Select

    ' Calcola profondita' critica
    Dim zc As Double = z0p - zD * diam

    Return zc
  End Function

  ' Calcola e restituisce l'angolo di resistenza al taglio.
  '
  ' zc      (I) Profondita' critica
  ' zb      (I) Profondita' base
  ' mfp     (I) Metodo di calcolo angolo resistenza al taglio
  ' dr      (I) Densita' relativa
  ' fi      (I) Angolo resistenza al taglio
  ' fp0     (I) Angolo resistenza al taglio definito a priori [gradi]
  ' fp1     (I) Coef. angolo resistenza al taglio da D.R. (0<=fp1<=1)
  '
  ' (28/01/2011)
  Private Shared Function CalcolaFi( _
                    ByVal zc As Double, ByVal zb As Double, _
                    ByVal mfp As GeoPaloMetQbVesic.MetodoFi, ByVal dr As Double, _
                    ByVal fi As Double, ByVal fp0 As Double, ByVal fp1 As Double) As Double
    Dim fi_min As Double
    Dim fi_max As Double

    ' zc lies zD*D below z0p, so zb < zc means the base is deeper than the critical depth. Only
    ' there does the chosen method replace the layer angle.
    If zb < zc Then
      ' Zona superiore da punta palo a zc
      Select Case mfp
        Case MetodoFi.DaDensitaRelativa
          ' Angolo di resistenza al taglio in funzione della densita' relativa
          CalcolaLimFi(dr, fi_min, fi_max)
          ' Example: a dense class gives 34..36 degrees, and fp1 = 0.5 gives 35 degrees.
          Return fi_min + fp1 * (fi_max - fi_min)

        Case MetodoFi.DaFi
          Return fi

        Case MetodoFi.Utente
          Return fp0
      End Select
    End If

    ' With the base at or above zc, or with an unlisted method value, the layer's averaged angle
    ' is kept and fp0/fp1 are ignored.
    Return fi
  End Function

  ' Calcola e restituisce la sigma1 verticale (efficace).
  '
  ' dp      (I) Dati geotecnici
  ' zc      (I) Profondita' critica
  ' zb      (I) Profondita' base
  '
  ' (06/07/2010)
  Private Shared Function CalcolaS1v(ByVal zc As Double, ByVal zb As Double, _
                                     ByVal dp As GeoDatiPalo) As Double

    ' Below the critical depth the effective stress is frozen at its value at zc instead of
    ' growing with depth.
    If zb < zc Then
      Return dp.DatiTensSigma1v(zc)
    Else
      Return dp.DatiTensSigma1v(zb)
    End If
  End Function

  ' Costruttore
  ' (20/08/2010)
  Public Sub New()
    ' Defaults: zc/D from relative density at mid-range. The 10 in dp0 lies inside the 8..20
    ' span used by Imposta, and phi is also taken from relative density at mid-range.
    Me.New(MetodoZcSuD.DaDensitaRelativa, 10.0, 0.5, _
           MetodoFi.DaDensitaRelativa, 30.0, 0.5)
  End Sub

  Public Sub New( _
              ByVal mdp As MetodoZcSuD, ByVal dp0 As Double, ByVal dp1 As Double, _
              ByVal mfp As MetodoFi, ByVal fp0 As Double, ByVal fp1 As Double)
    m_mdp = mdp
    m_dp0 = dp0
    m_dp1 = dp1
    m_mfp = mfp
    m_fp0 = fp0
    m_fp1 = fp1
  End Sub

  ' Costruttore per copia
  ' (20/08/2010)
  Public Sub New(ByVal m As GeoPaloMetQbVesic)
    ' Also copies the base-class state, so Clone yields an independent object with equal Equals.
    MyBase.New(CType(m, GeoPaloMetQb))

    m_mdp = m.m_mdp
    m_dp0 = m.m_dp0
    m_dp1 = m.m_dp1

    m_mfp = m.m_mfp
    m_fp0 = m.m_fp0
    m_fp1 = m.m_fp1
  End Sub

  Public Property MetZcSuD() As MetodoZcSuD
    Get
      Return m_mdp
    End Get
    Set(ByVal value As MetodoZcSuD)
      m_mdp = value
    End Set
  End Property
  Private m_mdp As MetodoZcSuD 'Metodo di calcolo profondita' critica

  ' Valore adimensionale zc / D (Metodo.Vesic)
  Public Property MetZcSuD0Rapporto() As Double
    Get
      Return m_dp0
    End Get
    Set(ByVal value As Double)
      m_dp0 = value
    End Set
  End Property
  Private m_dp0 As Double

  ' Coefficiente di valutazione zc / D a partire dalla 
  ' densita' relativa (Metodo.Vesic)
  Public Property MetZcSuD1Coef() As Double
    Get
      Return m_dp1
    End Get
    Set(ByVal value As Double)
      m_dp1 = value
    End Set
  End Property
  Private m_dp1 As Double 'Coef. rap. da densita' rel.

  Public Property MetFi() As MetodoFi
    Get
      Return m_mfp
    End Get
    Set(ByVal value As MetodoFi)
      m_mfp = value
    End Set
  End Property
  Private m_mfp As MetodoFi ' Metodo di valutazione dell'angolo di resistenza al taglio

  ' Valore angolo di resistenza al taglio definito dall'utente
  Public Property MetFi0Fi() As Double
    Get
      Return m_fp0
    End Get
    Set(ByVal value As Double)
      m_fp0 = value
    End Set
  End Property
  Private m_fp0 As Double ' Angolo resistenza al taglio [gradi]

  ' Coefficiente di valutazione fi a partire dalla densita' relativa
  Public Property MetFi1Coef() As Double
    Get
      Return m_fp1
    End Get
    Set(ByVal value As Double)
      m_fp1 = value
    End Set
  End Property
  Private m_fp1 As Double ' Coef. fi da densita' rel.

  ' Calcola portate per singolo strato.
  '
  ' dp      (U) Dati geotecnici
  ' ida     (I) Indice dato aggiuntivo
  ' fsic    (I) Fattori di sicurezza da normativa
  ' orel    (I) Opzioni per relazione
  ' eer     (U) Errori di calcolo
  '
  ' (06/07/2010)
  Protected Overrides Function CalcolaPl( _
                        ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                        ByVal fsic As GeoPalo.OpzCalcolo, _
                        ByVal orel As GeoPalo.OpzRelazione, _
                        ByVal eer As IErrAscoltatoreEsteso) _
                        As Boolean
    ' Calcola portate a rottura
    ' per ogni angolo di resistenza al taglio

    ' Azzera portate
    For ivq As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      ' Zeroing comes first so that every early exit below (liquefaction) leaves zero capacities
      ' rather than values from a previous run.
      dp.Portate.QbDati(ida)(ivq) = 0.0
    Next ivq

    ' Controlla presenza terreno sotto punta palo
    If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base", orel, eer)
    End If

    ' Controlla metodo di calcolo
    Dim ter As GeoTerreno = dp.QcStrato(dp.PaQc1)
    ' zc is needed before validation, because the data to check depends on which side of the
    ' critical depth the base lies.
    Dim z0p, zb As Double
    Dim dr As Double = ter.Dr
    Dim zc As Double
    z0p = dp.PaTerZ0
    zb = dp.PaZ1
    dr = ter.Dr
    zc = CalcolaZc(z0p, dp.QcDiamPalo, m_mdp, dr, m_dp0, m_dp1)
    ' The last argument is 1 exactly in the cases where CalcolaFi returns the layer's angle. If
    ' the zone logic in CalcolaFi changes, this mapping must change with it.
    If zb < zc Then
      ' Zona superiore (da punta palo a zc)
      If m_mfp = MetodoFi.DaFi Then
        If Not ControllaDatiPerQb(dp, ida, 1, orel, eer) Then Return False
      Else
        If Not ControllaDatiPerQb(dp, ida, 0, orel, eer) Then Return False
      End If

    Else
      ' Zona inferiore (da zc a infinito)
      If Not ControllaDatiPerQb(dp, ida, 1, orel, eer) Then Return False

    End If

    ' Controlla se il terreno non e' soggetto a liquefazione
    If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
      ' Liquefiable soil is reported as success with all capacities left at zero.
      If Not orel Is Nothing Then
        Dim p As New RelEParagrafo(orel.Relazione)
        p.Inserisci("Il terreno è soggetto a liquefazione, " & _
                    "si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    ' Calcola valori medi sopra punta
    Dim qc2 As Double
    Dim ca() As Double  ' Angolo di resistenza al taglio [gradi]
    Dim ss() As Double  ' Tensione verticale efficace [kPa]
    Dim nq() As Double  ' Coefficiente capacita' portante
    ' One entry per friction-angle value of the data set. With CuNumero = 0 the arrays are empty
    ' and the loop does nothing.
    ReDim ca(dp.Portate.QbDati(ida).CuNumero - 1)
    ReDim ss(dp.Portate.QbDati(ida).CuNumero - 1)
    ReDim nq(dp.Portate.QbDati(ida).CuNumero - 1)
    For ivq As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      ' Calcola angolo di resistenza al taglio
      ca(ivq) = dp.QcMedTerFi(dp.PaQcZInfQb0, dp.PaQcZInfQb1, ivq)
      ' The layer average is passed in as fi and may be replaced by the user or density-derived
      ' value, depending on zone and method.
      ca(ivq) = CalcolaFi(zc, zb, m_mfp, dr, ca(ivq), m_fp0, m_fp1)

      ' Adatta angolo di resistenza al taglio
      If fsic.UsaFsTerreno Then
        ' The soil safety factor is applied after CalcolaFi, so it also corrects user-defined
        ' and density-derived angles.
        ca(ivq) = fsic.FsTerreno.FiCorretto(ca(ivq))
      End If

      ' Calcola tensione verticale
      ss(ivq) = CalcolaS1v(zc, zb, dp)

      ' Calcola coeff. portante
      nq(ivq) = Geo.NqVesic(ca(ivq))

      ' Calcola portate
      qc2 = nq(ivq) * ss(ivq)
      ' The stress does not depend on ivq; only phi and Nq vary across the entries. For example,
      ' Nq = 30 and ss = 150 kPa give 4500 kPa.
      dp.Portate.QbDati(ida)(ivq) = qc2
    Next ivq

    If Not orel Is Nothing Then
      Dim upt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

      Dim p As New RelEParagrafo(orel.Relazione)

      p.Inserisci("La base del palo si trova alla quota z")
      p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, upt)
      p.Inserisci(", e la profondit" & ChrW(224) & " critica " & _
                  "è z")
      p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, upt)
      p.Inserisci(". In questo caso la tensione verticale efficace ")
      p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      p.Inserisci("'")
      p.Inserisci("v", RelStileTes.RelPosTesto.Pedice)

      ' This branch mirrors the zone test used for CalcolaFi and CalcolaS1v, so the report text
      ' matches the values computed above.
      If zb < zc Then
        p.Inserisci(" viene calcolata alla quota critica, ed il valore " & _
                    "dell'angolo di resistenza al taglio ")
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        ' The subscript is "d" when the soil safety factor was applied and "k" otherwise,
        ' matching the correction made in the loop.
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" da utilizzare nella formula teorica " & _
                    "viene")
        Select Case m_mfp
          Case MetodoFi.DaDensitaRelativa
            p.Inserisci(" derivato in funzione della densit" & ChrW(224) & " relativa. ")

          Case MetodoFi.DaFi
            p.Inserisci(" ricavato dallo strato interessato. ")

          Case Else
            p.Inserisci(" definito a priori. ")
        End Select
      Else
        p.Inserisci(" viene calcolata alla quota di base, ed il valore " & _
                    "dell'angolo di resistenza al taglio ")
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" da utilizzare nella la formula teorica " & _
                    "viene ricavato dallo strato interessato. ")
      End If

      ' A single value is written inline; several values go into a table followed by a
      ' comma-separated list of capacities.
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" = ")
        p.Inserisci(ca(0), UMisGrandezza.AngoloPiano, orel.UMSistema, upt)
        p.Inserisci(". ")
        p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        p.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(" = ")
        p.Inserisci(ss(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt)
        p.Inserisci(". Il valore del coefficiente N")
        p.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(String.Format(" calcolato è pari a {0:N3}. ", nq(0)))
        p.Inserisci("Il valore della capacit" & ChrW(224) & " portante calcolato è pari a ")
        p.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt)
        p.Inserisci(".")
      Else
        Dim t As RelETabella = New RelETabella(orel.Relazione)
        Dim tr As RelTabRiga = New RelTabRiga(t)
        ' The first row is the shaded header. The data rows below follow the order of the ca, nq
        ' and ss arrays.
        Dim tc As RelTabCella = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        tc.Inserisci("'")
        If fsic.UsaFsTerreno Then
          tc.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          tc.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        tc.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, upt.OpzioniSimbolo)
        tc = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("N")
        tc.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        tc = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        tc.Inserisci("'")
        tc.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        tc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniSimbolo)
        For ivq As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          tr = New RelTabRiga(t)
          tc = New RelTabCella(tr)
          tc.Inserisci(ca(ivq), UMisGrandezza.AngoloPiano, orel.UMSistema, upt.OpzioniNumero)
          tc = New RelTabCella(tr)
          tc.Inserisci(String.Format("{0:N3}", nq(ivq)))
          tc = New RelTabCella(tr)
          tc.Inserisci(ss(ivq), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniNumero)
        Next ivq

        p = New RelEParagrafo(orel.Relazione)
        p.Inserisci("I valori di capacit" & ChrW(224) & " portante calcolati sono: ")
        For ivq As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If ivq > 0 Then p.Inserisci(", ")
          p.Inserisci(dp.Portate.QbDati(ida)(ivq), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniNumero)
        Next ivq
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniSimbolo)
        p.Inserisci(".")
      End If
    End If

    Return True
  End Function

  ' Calcola portate base per pali senza allargamenti anulari.
  '
  ' dp      (U) Dati palo
  ' fsic    (I) Fattori di sicurezza da normativa
  ' orel    (I) Opzioni per relazione
  ' eer     (U) Errori di calcolo
  '
  ' (19/08/2010)
  Public Overrides Function CalcolaQb( _
                            ByVal dp As GeoDatiPalo, _
                            ByVal fsic As GeoPalo.OpzCalcolo, _
                            ByVal orel As GeoPalo.OpzRelazione, _
                            ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' -1 means no calculation ran. It stays -1 when no soil is found at the base, which makes
    ' the method return False.
    Dim iStatoCalcolo As Integer = -1

    ' Controlla presenza terreno sotto punta palo
    If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base", orel, eer)
    Else
      ' Controlla metodo di calcolo
      Dim ter As GeoTerreno = dp.QcStrato(dp.PaQc1)
      Dim z0p, zb As Double
      Dim dr As Double = ter.Dr
      Dim zc As Double
      z0p = dp.PaTerZ0
      zb = dp.PaZ1
      dr = ter.Dr
      zc = CalcolaZc(z0p, dp.QcDiamPalo, m_mdp, dr, m_dp0, m_dp1)
      ' Same zone and flag mapping as in CalcolaPl, so both paths validate the same data.
      If zb < zc Then
        ' Zona superiore (da punta palo a zc)
        If m_mfp = MetodoFi.DaFi Then
          iStatoCalcolo = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Vesic, 1, fsic, orel, eer)
        Else
          iStatoCalcolo = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Vesic, 0, fsic, orel, eer)
        End If

      Else
        ' Zona inferiore (da zc a infinito)
        iStatoCalcolo = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Vesic, 1, fsic, orel, eer)

      End If
    End If
    ' The state index returned by the first step is passed on to the second and third steps and
    ' must not be negative.
    If iStatoCalcolo < 0 Then Return False

    ' Calcolo parte restante in comune
    ' per tutti i casi
    If Not CalcolaQbConAreaBase2(dp, iStatoCalcolo, fsic, orel, eer) Then Return False
    Return CalcolaQbConAreaBase3(dp, iStatoCalcolo, fsic, orel, eer)
  End Function

  ' Calcola portate per allargamento anulare.
  '
  ' dp      (U) Dati geotecnici
  ' ida     (I) Indice dato aggiuntivo
  ' iaac    (I) Indice allargamento anulare
  ' fsic    (I) Fattori di sicurezza da normativa
  ' orel    (I) Opzioni per relazione
  ' eer     (U) Errori di calcolo
  '
  ' result: True=OK, False=Errore
  '
  ' (06/07/2010)
  Protected Overrides Function CalcolaPlaac( _
                        ByVal dp As GeoDatiPalo, _
                        ByVal ida As Integer, ByVal iaac As Integer, _
                        ByVal fsic As GeoPalo.OpzCalcolo, _
                        ByVal orel As GeoPalo.OpzRelazione, _
                        ByVal eer As IErrAscoltatoreEsteso) _
                        As Boolean
    ' Calcola portate a rottura
    ' per ogni angolo di resistenza al taglio

    ' Azzera portate
    For ivq As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      dp.Portate.QaacDati(iaac, ida)(ivq) = 0.0
    Next ivq

    ' Controlla presenza terreno sotto allargamanto anulare
    If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", _
                          orel, eer)
    End If

    ' Controlla metodo di calcolo
    Dim ter As GeoTerreno = dp.QcStrato(dp.QaacQc(iaac))
    ' zc is still computed from the pile diameter and ground level; only the compared elevation
    ' zb is that of the enlargement.
    Dim z0p, zb As Double
    Dim dr As Double = ter.Dr
    Dim zc As Double
    z0p = dp.PaTerZ0
    ' The enlargement elevation takes the place of the pile base in the zone test and the stress
    ' level.
    zb = dp.QaacZ(iaac)
    dr = ter.Dr
    zc = CalcolaZc(z0p, dp.QcDiamPalo, m_mdp, dr, m_dp0, m_dp1)
    If zb < zc Then
      ' Zona superiore (da allargamento anulare a zc)
      If m_mfp = MetodoFi.DaFi Then
        If Not ControllaDatiPerQaac(dp, ida, iaac, 1, orel, eer) Then Return False
      Else
        If Not ControllaDatiPerQaac(dp, ida, iaac, 0, orel, eer) Then Return False
      End If

    Else
      ' Zona inferiore (da zc a infinito)
      If Not ControllaDatiPerQaac(dp, ida, iaac, 1, orel, eer) Then Return False

    End If

    ' Controlla se il bulbo e' efficace
    If Not dp.QaacEf(iaac) Then
      ' An ineffective bulb is checked before liquefaction. Both exits report success with the
      ' zeroed capacities.
      If Not orel Is Nothing Then
        Dim p As New RelEParagrafo(orel.Relazione)
        p.Inserisci("Il bulbo interferisce con uno inferiore, " & _
                    "si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    ' Controlla se il terreno non e' soggetto a liquefazione
    If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
      If Not orel Is Nothing Then
        Dim p As New RelEParagrafo(orel.Relazione)
        p.Inserisci("Il terreno è soggetto a liquefazione, " & _
                    "si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    ' Calcola valori medi
    Dim qc2 As Double
    Dim ca() As Double  ' Angolo di resistenza al taglio [gradi]
    Dim ss() As Double  ' Tensione verticale efficace [kPa]
    Dim nq() As Double  ' Coefficiente capacita' portante
    ReDim ca(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    ReDim ss(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    ReDim nq(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    ' Same per-angle calculation as CalcolaPl, applied to the averaging range of the
    ' enlargement.
    For ivq As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      ' Calcola angolo di resistenza al taglio
      ca(ivq) = dp.QcMedTerFi(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), ivq)
      ca(ivq) = CalcolaFi(zc, zb, m_mfp, dr, ca(ivq), m_fp0, m_fp1)

      ' Adatta angolo di resistenza al taglio
      If fsic.UsaFsTerreno Then
        ca(ivq) = fsic.FsTerreno.FiCorretto(ca(ivq))
      End If

      ' Calcola tensione verticale
      ss(ivq) = CalcolaS1v(zc, zb, dp)

      ' Calcola coeff. portante
      nq(ivq) = Geo.NqVesic(ca(ivq))

      ' Calcola portate
      qc2 = nq(ivq) * ss(ivq)
      dp.Portate.QaacDati(iaac, ida)(ivq) = qc2
    Next

    If Not orel Is Nothing Then
      Dim upt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

      Dim p As New RelEParagrafo(orel.Relazione)

      p.Inserisci("L'allargamento anulare si trova alla quota z")
      p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, upt)
      p.Inserisci(", e la profondit" & ChrW(224) & " critica " & _
                  "è z")
      p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
      p.Inserisci(" = ")
      p.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, upt)
      p.Inserisci(". In questo caso la tensione verticale efficace ")
      p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      p.Inserisci("'")
      p.Inserisci("v", RelStileTes.RelPosTesto.Pedice)

      If zb < zc Then
        p.Inserisci(" viene calcolata alla quota critica, ed il valore " & _
                    "dell'angolo di resistenza al taglio ")
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" da utilizzare nella formula teorica " & _
                    "viene")
        Select Case m_mfp
          Case MetodoFi.DaDensitaRelativa
            p.Inserisci(" derivato in funzione della densit" & ChrW(224) & " relativa. ")

          Case MetodoFi.DaFi
            p.Inserisci(" ricavato dallo strato interessato. ")

          Case Else
            p.Inserisci(" definito a priori. ")
        End Select
      Else
        p.Inserisci(" viene calcolata alla quota dell'allargamento anulare, ed il valore " & _
                    "dell'angolo di resistenza al taglio ")
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" da utilizzare nella la formula teorica " & _
                    "viene ricavato dallo strato interessato. ")
      End If

      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        p.Inserisci(" = ")
        p.Inserisci(ca(0), UMisGrandezza.AngoloPiano, orel.UMSistema, upt)
        p.Inserisci(". ")
        p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        p.Inserisci("'")
        p.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(" = ")
        p.Inserisci(ss(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt)
        p.Inserisci(". Il valore del coefficiente N")
        p.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        p.Inserisci(String.Format(" calcolato è pari a {0:N3}. ", nq(0)))
        p.Inserisci("Il valore della capacit" & ChrW(224) & " portante calcolato è pari a ")
        p.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt)
        p.Inserisci(".")
      Else
        Dim t As RelETabella = New RelETabella(orel.Relazione)
        Dim tr As RelTabRiga = New RelTabRiga(t)
        Dim tc As RelTabCella = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        tc.Inserisci("'")
        If fsic.UsaFsTerreno Then
          tc.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          tc.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        tc.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, upt.OpzioniSimbolo)
        tc = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("N")
        tc.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        tc = New RelTabCella(tr)
        tc.StileCrea()
        tc.Stile.SfoColore = Color.LightGray
        tc.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        tc.Inserisci("'")
        tc.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        tc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniSimbolo)
        For ivq As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          tr = New RelTabRiga(t)
          tc = New RelTabCella(tr)
          tc.Inserisci(ca(ivq), UMisGrandezza.AngoloPiano, orel.UMSistema, upt.OpzioniNumero)
          tc = New RelTabCella(tr)
          tc.Inserisci(String.Format("{0:N3}", nq(ivq)))
          tc = New RelTabCella(tr)
          tc.Inserisci(ss(ivq), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniNumero)
        Next ivq

        p = New RelEParagrafo(orel.Relazione)
        p.Inserisci("I valori di capacit" & ChrW(224) & " portante calcolati sono: ")
        For ivq As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If ivq > 0 Then p.Inserisci(", ")
          p.Inserisci(dp.Portate.QaacDati(iaac, ida)(ivq), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniNumero)
        Next ivq
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, upt.OpzioniSimbolo)
        p.Inserisci(".")
      End If
    End If

    Return True
  End Function

  ' Calcola portate per allargamento anulare.
  '
  ' dp      (U) Dati palo
  ' iaac    (I) Indice dati allargamento anulare
  ' fsic    (I) Fattori di sicurezza da normativa
  ' orel    (I) Opzioni per relazione
  ' eer     (U) Errori di calcolo
  '
  ' (19/08/2010)
  Public Overrides Function CalcolaQaac( _
                              ByVal dp As GeoDatiPalo, _
                              ByVal iaac As Integer, _
                              ByVal fsic As GeoPalo.OpzCalcolo, _
                              ByVal orel As GeoPalo.OpzRelazione, _
                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' -1 means no calculation ran; it stays -1 when no soil is found at the enlargement.
    Dim iStatoCalcolo As Integer = -1

    ' Controlla presenza terreno sotto allargamanto anulare
    If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", _
                          orel, eer)
    Else
      ' Controlla metodo di calcolo
      Dim ter As GeoTerreno = dp.QcStrato(dp.QaacQc(iaac))
      Dim z0p, zb As Double
      Dim dr As Double = ter.Dr
      Dim zc As Double
      z0p = dp.PaTerZ0
      zb = dp.QaacZ(iaac)
      dr = ter.Dr
      zc = CalcolaZc(z0p, dp.QcDiamPalo, m_mdp, dr, m_dp0, m_dp1)
      If zb < zc Then
        ' Zona superiore (da allargamento anulare a zc)
        If m_mfp = MetodoFi.DaFi Then
          iStatoCalcolo = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Vesic, 1, fsic, orel, eer)
        Else
          iStatoCalcolo = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Vesic, 0, fsic, orel, eer)
        End If

      Else
        ' Zona inferiore (da zc a infinito)
        iStatoCalcolo = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Vesic, 1, fsic, orel, eer)

      End If
    End If
    If iStatoCalcolo < 0 Then Return False

    ' Calcolo parte restante in comune
    ' per tutti i casi
    If Not CalcolaQaacConAreaBase2(dp, iaac, iStatoCalcolo, fsic, orel, eer) Then Return False
    Return CalcolaQaacConAreaBase3(dp, iaac, iStatoCalcolo, fsic, orel, eer)
  End Function

  Public Overrides Function Indicato( _
                      ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, _
                      ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    ' Aggiunge metodo corrente in relazione
    AggiungiTestoRelMetodo(Nome(True), rl)

    ' Controlla terreno
    Dim ter As GeoTerreno = dp.StTerreno(ist)
    If ter Is Nothing Then
      AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' Controlla se il terreno e' incoerente
    If ter.Tipo <> Geo.TipoTerreno.Terreno Then
      ' Only loose soils pass; a layer of any other type makes the method unsuitable.
      AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' Controlla compatibilità con modalità esecutiva
    Dim ind As Geo.MCalIndicazione
    ' The suitability from execution mode and soil class is written to the report before the
    ' friction-angle check. That check can still downgrade the result to NonIndicato.
    ind = Indicato(dp.Palo.Tipo, ter.ClasseTerreno)
    AggiungiTestoRelIdoneita(ind, rl)

    ' Controlla presenza angolo di resistenza al taglio
    If cdd AndAlso ter.FiNumero <= 0 Then
      ' The check on friction-angle values applies only when cdd is True.
      AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    Return ind
  End Function

  ' Imposta parametri a partire da livello di qualita' desiderato.
  '
  ' dp      (U) Dati palo
  ' ist     (I) Indice strato
  ' liv     (I) Coefficiente desiderabilita' tra due estremi
  '
  ' (25/08/2010)
  Public Overrides Sub Imposta( _
                         ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    ' Always selects the density-based zc/D, so the dp0 set here is stored but not used unless
    ' the method is changed.
    m_mdp = MetodoZcSuD.DaDensitaRelativa
    m_dp0 = Util.CalcolaLivello(8.0, 20.0, liv)
    m_dp1 = Util.CalcolaLivello(0.0, 1.0, liv)

    ' phi is taken from the layer, so fp1 is kept only for a later switch of method.
    m_mfp = MetodoFi.DaFi
    ' 0 lies inside the 0..90 range accepted by Controlla.
    m_fp0 = 0.0
    m_fp1 = Util.CalcolaLivello(0.0, 1.0, liv)
  End Sub

  ' Nome metodo.
  '
  ' ns    (I) False=Nome esteso, True=Nome corto
  '
  ' (20/07/2009)
  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' True returns the short name, False the sentence form with the name in quotes.
    If ns Then
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", Nome())
    End If
  End Function

  ' Descrizione metodo di calcolo.
  '
  ' ino   (I) False=Descrizione,
  '           True=Descrizione con nome
  '
  ' (20/07/2009)
  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return "Metodo " & Nome() & ". " & Descrizione()
    Else
      Return Descrizione()
    End If
  End Function

  ' Controlla validita' valori numerici
  ' caratteristici di un metodo.
  '
  ' aee      (I) gestore errori
  ' result:  numero errori riscontrati
  '
  ' (21/08/2010)
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' The result is the number of errors added by this call only, taken as the difference from
    ' the count at entry.
    Dim nerr As Integer = aee.NumeroErrori

    ' Rapporto zc / D
    If m_dp0 < 0.0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "Rapporto profondità critica/diametro non valido", Nothing, aee)

    ' Coefficiente rapporto zc / D
    If m_dp1 < 0.0 OrElse m_dp1 > 1.0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "Rapporto profondità critica/diametro non valido", Nothing, aee)

    ' Angolo di resistenza al taglio
    If m_fp0 < 0.0 OrElse m_fp0 > 90.0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "Angolo di resistenza al taglio non valido", Nothing, aee)

    ' Coefficiente angolo resistenza  al taglio
    If m_fp1 < 0.0 OrElse m_fp1 > 1.0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente per angolo di resistenza al taglio non valido", Nothing, aee)

    ' Ranges are checked for every parameter, whether or not the selected methods use it.
    Return aee.NumeroErrori - nerr
  End Function

  ' Restituisce una copia del metodo
  '
  ' (20/08/2010)
  Public Overrides Function Clone() As GeoPaloMetQb
    Return New GeoPaloMetQbVesic(Me)
  End Function

  ''' <summary>
  ''' Base-class state is compared first. Doubles and enums are then compared exactly, with no
  ''' tolerance.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Controlla oggetto corrente
    If Not MyBase.Equals(obj) Then Return False

    ' Controlla parametro
    If obj Is Nothing OrElse Not TypeOf obj Is GeoPaloMetQbVesic Then Return False

    ' Controlla proprieta'
    Dim m As GeoPaloMetQbVesic = CType(obj, GeoPaloMetQbVesic)

    If m_mdp <> m.m_mdp Then Return False
    If m_dp0 <> m.m_dp0 Then Return False
    If m_dp1 <> m.m_dp1 Then Return False

    If m_mfp <> m.m_mfp Then Return False
    If m_fp0 <> m.m_fp0 Then Return False
    If m_fp1 <> m.m_fp1 Then Return False

    Return True
  End Function

  ' Operatori per confronto
  '
  ' (20/08/2010)
  Public Overloads Shared Operator =( _
                     ByVal a As GeoPaloMetQbVesic, ByVal b As GeoPaloMetQbVesic) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(CObj(b))
  End Operator
  Public Overloads Shared Operator <>( _
                     ByVal a As GeoPaloMetQbVesic, ByVal b As GeoPaloMetQbVesic) As Boolean
    Return Not (a = b)
  End Operator

  ' Scrive il contenuto della classe in un file XML.
  '
  ' wrt   (I) Oggetto per la scrittura
  ' ns_uri (I) Uri del namespace
  '
  ' (21/08/2010)
  Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
    ' Scrive marcatore iniziale
    wrt.WriteStartElement("GeoPaloMetQbVesic", ns_uri)
    ' ConvertiDaXml requires "versione" to be the first attribute, so it must be written before
    ' the data attributes.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    ' Scrive dati
    wrt.WriteAttributeString("mdp", ns_uri, XmlConvert.ToString(CInt(m_mdp)))
    ' XmlConvert uses a culture-independent number format, so files read back the same on any
    ' regional setting.
    wrt.WriteAttributeString("dp0", ns_uri, XmlConvert.ToString(m_dp0))
    wrt.WriteAttributeString("dp1", ns_uri, XmlConvert.ToString(m_dp1))

    wrt.WriteAttributeString("mfp", ns_uri, XmlConvert.ToString(CInt(m_mfp)))
    wrt.WriteAttributeString("fp0", ns_uri, XmlConvert.ToString(m_fp0))
    wrt.WriteAttributeString("fp1", ns_uri, XmlConvert.ToString(m_fp1))

    ' Scrive dati classe base
    MyBase.ConvertiInXml(wrt, ns_uri)

    ' Scrive marcatore finale
    wrt.WriteEndElement()
  End Sub

  ' Legge il contenuto della classe da un file XML.
  '
  ' rdr   (I) Oggetto per la lettura
  ' ns_uri (I) Uri del namespace
  '
  ' (21/08/2010)
  Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)
    ' Legge marcatore iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbVesic" Then _
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbVesic", rdr.LocalName)

    ' Legge versione
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbVesic", "versione")
    ' Only version "1.0" is accepted; any other value throws.
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("GeoPaloMetQbVesic", rdr.Value)

    ' Legge attributi
    Do
      ' The reader starts on the "versione" attribute, which matches no case here. Unknown
      ' attributes are ignored, and missing ones leave the current field values unchanged.
      Select Case rdr.LocalName
        Case "mdp" : m_mdp = CType(XmlConvert.ToInt32(rdr.Value), MetodoZcSuD)
        Case "dp0" : m_dp0 = XmlConvert.ToDouble(rdr.Value)
        Case "dp1" : m_dp1 = XmlConvert.ToDouble(rdr.Value)
        Case "mfp" : m_mfp = CType(XmlConvert.ToInt32(rdr.Value), MetodoFi)
        Case "fp0" : m_fp0 = XmlConvert.ToDouble(rdr.Value)
        Case "fp1" : m_fp1 = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop While rdr.MoveToNextAttribute
    ' Returns from the attributes to the element so that Read moves past the start tag.
    rdr.MoveToElement()

    ' Salta marcatore iniziale se vuoto
    Dim dep As Integer = rdr.Depth
    rdr.Read()
    ' A self-closing element has no children, so the base-class data is not read and keeps its
    ' current values.
    If rdr.Depth <= dep Then Return

    ' Legge dati classe base
    Do While rdr.Depth > dep
      ' Only the first child element is taken as the base-class data. XmlEsciDaElemento then
      ' moves the reader out of this element.
      If rdr.NodeType = XmlNodeType.Element Then
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, dep)
        Return
      Else
        rdr.Read()
      End If
    Loop
  End Sub

  ' Nome elemento come appare nel file Xml
  '
  ' ns_prefix (I) Prefisso namespace
  ' result: nome elemento
  '
  ' (21/08/2010)
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Null and empty prefixes both give the unprefixed name.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQbVesic"
    Else
      Return ns_prefix & ":GeoPaloMetQbVesic"
    End If
  End Function

End Class
