' Computes the lateral friction of a pile in cohesive soil as an alfa coefficient times the
' undrained shear strength, and writes the matching report text. Alfa comes from a correlation
' chosen separately for driven and screwed piles (m_mi) and for bored, continuous-flight and
' micropiles (m_mt), or from per-material tables held in the instance fields. CalcolaQs runs the
' base class's three-step pipeline. CalcolaFs fills the compression and tension friction for each
' undrained strength value of a layer, calling CalcolaAlfa and CoefAlfaDaPalo for each one. The
' constructors, Imposta, Equals and the XML read and write methods each handle all eighteen
' fields, so a new field must be added to every one of them.
Imports System.Xml

'''<summary>Metodo per il calcolo della resistenza laterale con il valore
''' del coefficiente di adesione <c>alfa</c>.</summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsAlfa
   Inherits GeoPaloMetQs

   '''<summary>Metodo per il calcolo del coefficiente "alfa", palo infisso.</summary>
   <Serializable()> _
   Public Enum MetodoInfisso
      '''<summary>Coefficiente utente.</summary>
      Utente
      '''<summary>Metodo di Olson e Dennis (1982).</summary>
      OlsonEDennis
      '''<summary>In base al materiale che costituisce il palo.</summary>
      DaMateriale
   End Enum

   '''<summary>Metodo per il calcolo del coefficiente "alfa", palo trivellato.</summary>
   <Serializable()> _
   Public Enum MetodoTrivellato
      '''<summary>Coefficiente utente.</summary>
      Utente
      '''<summary>Metodo di Skempton (1985).</summary>
      Skempton
      '''<summary>Metodo di Stas e Kulhavy (1984).</summary>
      StasEKulhavy
      '''<summary>In base al materiale che costituisce il palo.</summary>
      DaMateriale
   End Enum

   '''<summary>Nome del metodo.</summary>
   Public Overloads Shared Function Nome() As String
      ' Nome(True) returns this value as it is, and Nome(False) and Descrizione(True) embed it.
      ' Changing it changes every report heading and error prefix built from the method name.
      Return "Alfa"
   End Function

   '''<summary>Descrizione del metodo.</summary>
   Public Overloads Shared Function Descrizione() As String
      ' Plain-text form of the description; Descrizione(Boolean) puts the name in front of it when
      ' asked.
      Return "Metodo per terreni coesivi, in termini di " & _
             "tensioni totali. Questo metodo e' applicabile a terreni " & _
             "coesivi, per pali infissi o trivellati, secondo la correlazione " & _
             "scelta."
   End Function

   '''<summary>Relazione associata al metodo.</summary>
   Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
      ' Report form of the description: a paragraph built on rl, with s_u written as "s" plus a
      ' subscript "u" and the coefficient as "a" in the Greek character style. The formula
      ' paragraph from RelFormula follows it.
      Dim rp As New RelEParagrafo(rl)
      rp.Inserisci("L'attrito laterale è valutato in termini di tensioni totali, " & _
                   "con riferimento alle condizioni non drenate. " & _
                   "Il suo valore dipende dalla resistenza al taglio non drenata s")
      ' This subscript run continues the "s" that ends the previous string, so together they read
      ' as s_u.
      rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(", e da un coefficiente empirico ")
      rp.Inserisci("a", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci(" il cui valore varia secondo la natura del terreno e del palo, " & _
                   "come indicato da molti Autori (Skempton 1969, Reese e O'Neill 1989, " & _
                   "Stas e Kulhavy 1984, Olson e Dennis 1982).")
      rp.Inserisci(" Questo metodo e' applicabile a terreni coesivi, per pali infissi " & _
                   "o trivellati.")
      ' The formula goes in its own paragraph, after the descriptive one.
      RelFormula(rl)
   End Sub

   '''<summary>Relazione associata al metodo.</summary>
   Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
      ' Builds the formula as a chain of separate text runs: f, subscript "s,lim", " = ", "a" in
      ' Greek style, " s", subscript "u". The paragraph is created with no target and is appended
      ' to rl only once it is complete.
      Dim rpf As New RelEParagrafo
      With rpf
         Dim r As New RelTesto
         r.Stringa = "f"
         .Inserisci(r)
         r = New RelTesto
         r.Stringa = "s,lim"
         ' StileCrea is called before any Stile property is set, and only on runs that need a
         ' subscript or the Greek style; plain runs get no style object.
         r.StileCrea()
         r.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
         .Inserisci(r)
         r = New RelTesto
         r.Stringa = " = "
         .Inserisci(r)
         r = New RelTesto
         r.Stringa = "a"
         r.StileCrea()
         r.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
         .Inserisci(r)
         r = New RelTesto
         ' The leading space keeps the Greek coefficient apart from the "s" of s_u.
         r.Stringa = " s"
         .Inserisci(r)
         r = New RelTesto
         r.Stringa = "u"
         r.StileCrea()
         r.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
         .Inserisci(r)
      End With
      rl.Aggiungi(rpf)
   End Sub

   '''<summary>Verifica se il metodo è indicato per il <c>palo</c>
   ''' <paramref name="ms"/> e per il <c>terreno</c> <paramref name="ct"/>.</summary>
   Public Overloads Shared Function Indicato( _
      ByVal ms As Geo.ModEsecPalo, _
      ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

      ' Only fine-grained soils can be indicated. Every other category, and any pile type not
      ' listed below, falls through to NonIndicato.
      If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
         Select Case ms
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
               Return Geo.MCalIndicazione.Indicato
            Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
               Return Geo.MCalIndicazione.Indicato
            ' Micropiles are accepted with caution rather than fully indicated, although
            ' CalcolaAlfa treats them like bored piles.
            Case Geo.ModEsecPalo.Micropalo
               Return Geo.MCalIndicazione.Cautela
         End Select
      End If

      Return Geo.MCalIndicazione.NonIndicato
   End Function

   '''<summary>Verifica se il metodo è indicato per il <c>palo</c>
   ''' <paramref name="ms"/> e per il <c>terreno</c> <paramref name="ct"/>.</summary>
   Public Overloads Shared Function Indicato( _
      ByVal ms As Geo.ModEsecPalo, _
      ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

      ' Rock classes are never indicated for this method, whatever the pile type.
      Return Geo.MCalIndicazione.NonIndicato
   End Function

   '''<summary>Calcolo del coefficiente "alfa" con la correlazione
   ''' di Olson e Dennis (1982).</summary>
   ''' <param name="su">Resistenza al taglio non drenata.</param>
   ''' <param name="sv1">Tensione geostatica verticale efficace.</param>
   Public Shared Function CalcolaAlfaOD(ByVal su As Double, ByVal sv1 As Double) _
                                       As Double

      ' Returns 0 when either stress is zero or negative, so the ratio below never divides by
      ' zero.
      If sv1 > 0 AndAlso su > 0 Then
         ' Example: su = 50 and sv1 = 100 give a = 0.5 and alfa = 0.5 / 0.707 ≈ 0.707. su = 200
         ' and sv1 = 100 give a = 2 and alfa = 0.5 / 1.189 ≈ 0.420. Both branches give 0.5 at a =
         ' 1, so the result is continuous there.
         Dim a As Double = su / sv1
         If a <= 1 Then
            Return 0.5 / a ^ 0.5
         Else
            Return 0.5 / a ^ 0.25
         End If
      End If
      Return 0
   End Function

   '''<summary>Valore minimo e massimo del coefficiente "alfa"
   ''' calcolato con la correlazione di Skempton (1969).</summary>
   ''' <param name="a_min">Minimo.</param>
   ''' <param name="a_max">Massimo.</param>
   Public Shared Sub CalcolaAlfaSkemptonLim(ByRef a_min As Double, _
                                            ByRef a_max As Double)
      ' These limits equal CalcolaAlfaSkempton at k = 0 and k = 1, and the same 0.3–0.6 range that
      ' Imposta uses for the user coefficients.
      a_min = 0.3
      a_max = 0.6
   End Sub

   '''<summary>Calcolo del coefficiente "alfa" di Skempton (1969).</summary>
   ''' <param name="a_0_1">Coefficiente variabile tra 0 e 1.</param>
   Public Shared Function CalcolaAlfaSkempton(ByRef a_0_1 As Double) As Double
      ' Maps k linearly from [0, 1] onto [0.3, 0.6]; k = 0.5, the default m_mt1a, gives 0.45. The
      ' argument is passed ByRef but not modified, and it is not clamped here; Controlla reports
      ' values outside [0, 1].
      Return 0.3 + 0.3 * a_0_1
   End Function

   '''<summary>Calcolo del coefficiente "alfa" con la correlazione
   ''' di Stas e Kulhavy (1984).</summary>
   ''' <param name="su">Resistenza al taglio non drenata.</param>
   ''' <param name="p">Pressione atmosferica.</param>
   Public Shared Function CalcolaAlfaSK(ByVal su As Double, ByVal p As Double) _
                                       As Double
      ' A zero or negative su returns 0 instead of dividing by zero. Only the ratio p/su is used,
      ' so p and su must be in the same units.
      If su > 0 Then
         ' Example: p = 1 and su = 2 give 0.21 + 0.26 × 0.5 = 0.34. Alfa grows as su falls.
         Return 0.21 + 0.26 * (p / su)
      End If
      Return 0
   End Function

   ''' <summary>
   ''' Correlation that CalcolaAlfa uses for Infisso and Avvitato piles.
   ''' </summary>
   Private m_mi As MetodoInfisso
   ''' <summary>
   ''' Correlation that CalcolaAlfa uses for Trivellato, ElicaContinua and Micropalo piles.
   ''' </summary>
   Private m_mt As MetodoTrivellato
   ''' <summary>
   ''' User alfa for driven piles, returned as it is when m_mi is Utente. Controlla requires it to
   ''' be within [0, 1].
   ''' </summary>
   Private m_mi0a As Double
   ''' <summary>
   ''' User alfa for bored piles, returned as it is when m_mt is Utente.
   ''' </summary>
   Private m_mt0a As Double
   ''' <summary>
   ''' Factor k that is passed to CalcolaAlfaSkempton when m_mt is Skempton.
   ''' </summary>
   Private m_mt1a As Double
   ''' <summary>
   ''' Pressure used in the Stas and Kulhavy ratio p/su; it must be in su's units.
   ''' </summary>
   Private m_mt2p As Double
   ''' <summary>
   ''' From here on, the fields form two per-material tables that CoefAlfaDaPalo reads when the
   ''' chosen correlation is DaMateriale: mi2 fields for driven and screwed piles, mt3 fields for
   ''' all other pile types. The plain mi2a and mt3a are the fallbacks for materials that have no
   ''' field of their own.
   ''' </summary>
   Private m_mi2a As Double
   Private m_mt3a As Double
   Private m_mi2acp As Double
   Private m_mt3acp As Double
   Private m_mi2aco As Double
   Private m_mt3aco As Double
   ''' <summary>
   ''' The steel entries default to 0.75 and the screw/helix steel entries to 1; every other
   ''' material defaults to 0.45.
   ''' </summary>
   Private m_mi2aa As Double
   Private m_mt3aa As Double
   Private m_mi2al As Double
   Private m_mt3al As Double
   Private m_mi2asa As Double
   Private m_mt3asa As Double

   '''<summary>Crea un nuovo metodo.</summary>
   Public Sub New()
      ' Defaults: Olson and Dennis for driven piles, Skempton for bored piles, user alfa 0.45 for
      ' both, Skempton factor 0.5 (alfa 0.45) and pressure 1. The base part comes from its
      ' parameterless constructor.
      Me.New(MetodoInfisso.OlsonEDennis, _
             MetodoTrivellato.Skempton, 0.45, 0.45, 0.5, 1)
   End Sub

   '''<summary>Crea un nuovo metodo.</summary>
   Public Sub New(ByVal mi As MetodoInfisso, ByVal mt As MetodoTrivellato, _
                  ByVal mi0a As Double, ByVal mt0a As Double, _
                  ByVal mt1a As Double, ByVal mt2p As Double)
      Me.m_mi = mi
      Me.m_mt = mt
      Me.m_mi0a = mi0a
      Me.m_mt0a = mt0a
      Me.m_mt1a = mt1a
      Me.m_mt2p = mt2p
      ' The per-material defaults are not parameters. The same values are repeated in Imposta and
      ' ConvertiDaXml and must be kept in step with these.
      Me.m_mi2a = 0.45
      Me.m_mt3a = 0.45
      Me.m_mi2acp = 0.45
      Me.m_mt3acp = 0.45
      Me.m_mi2aco = 0.45
      Me.m_mt3aco = 0.45
      Me.m_mi2aa = 0.75
      Me.m_mt3aa = 0.75
      Me.m_mi2al = 0.45
      Me.m_mt3al = 0.45
      Me.m_mi2asa = 1
      Me.m_mt3asa = 1
   End Sub

   '''<summary>Crea un nuovo metodo.</summary>
   Public Sub New(ByVal m As GeoPaloMetQsAlfa)
      ' Copy constructor used by Clone. The base part is copied by MyBase.New(m), then every field
      ' is copied; all of them are Doubles or enums, so the copy shares no mutable state with m.
      MyBase.New(m)
      Me.m_mi = m.m_mi
      Me.m_mt = m.m_mt
      Me.m_mi0a = m.m_mi0a
      Me.m_mt0a = m.m_mt0a
      Me.m_mt1a = m.m_mt1a
      Me.m_mt2p = m.m_mt2p
      Me.m_mi2a = m.m_mi2a
      Me.m_mt3a = m.m_mt3a
      Me.m_mi2acp = m.m_mi2acp
      Me.m_mt3acp = m.m_mt3acp
      Me.m_mi2aco = m.m_mi2aco
      Me.m_mt3aco = m.m_mt3aco
      Me.m_mi2aa = m.m_mi2aa
      Me.m_mt3aa = m.m_mt3aa
      Me.m_mi2al = m.m_mi2al
      Me.m_mt3al = m.m_mt3al
      Me.m_mi2asa = m.m_mi2asa
      Me.m_mt3asa = m.m_mt3asa
   End Sub

   '''<summary>Metodo per il calcolo del coefficiente "alfa", palo infisso.</summary>
   Public Property MetInfisso() As MetodoInfisso
      Get
         Return Me.m_mi
      End Get
      Set(ByVal value As MetodoInfisso)
         Me.m_mi = value
      End Set
   End Property

   '''<summary>Metodo per il calcolo del coefficiente "alfa", palo trivellato.</summary>
   Public Property MetTrivellato() As MetodoTrivellato
      Get
         Return Me.m_mt
      End Get
      Set(ByVal value As MetodoTrivellato)
         Me.m_mt = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" utente, palo infisso.</summary>
   Public Property MetInf0Alfa() As Double
      Get
         Return Me.m_mi0a
      End Get
      Set(ByVal value As Double)
         Me.m_mi0a = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" utente, palo trivellato.</summary>
   Public Property MetTri0Alfa() As Double
      Get
         Return Me.m_mt0a
      End Get
      Set(ByVal value As Double)
         Me.m_mt0a = value
      End Set
   End Property

   '''<summary>Coefficiente <c>a</c> dell'espressione
   ''' <c>alfa = a + (b - a) * k</c> in cui <c>k</c> e' variabile
   ''' tra 0 e 1.</summary>
   Public Property MetTri1Coef() As Double
      Get
         ' The stored value is the factor k. The ends 0.3 and 0.6 are fixed inside
         ' CalcolaAlfaSkempton, and Controlla requires k to be within [0, 1].
         Return Me.m_mt1a
      End Get
      Set(ByVal value As Double)
         Me.m_mt1a = value
      End Set
   End Property

   '''<summary>Pressione atmosferica presente nella
   ''' correlazione di Stas e Kulhavy (1984).</summary>
   Public Property MetTri2PressAtm() As Double
      Get
         ' Read only by the Stas and Kulhavy branch of CalcolaAlfa. Controlla reports zero or
         ' negative values.
         Return Me.m_mt2p
      End Get
      Set(ByVal value As Double)
         Me.m_mt2p = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Altro", palo infisso.</summary>
   Public Property MetInf2Alfa() As Double
      Get
         ' Returned for any driven-pile material without its own field, including ClsMaltaIGU and
         ' ClsMaltaIRS. Only the bored table maps those two to the cast-in-place concrete value.
         Return Me.m_mi2a
      End Get
      Set(ByVal value As Double)
         Me.m_mi2a = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Altro", palo trivellato.</summary>
   Public Property MetTri3Alfa() As Double
      Get
         ' Returned for any bored-pile material not matched explicitly in CoefAlfaDaPalo.
         Return Me.m_mt3a
      End Get
      Set(ByVal value As Double)
         Me.m_mt3a = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Calcestruzzo prefabbricato", palo infisso.</summary>
   Public Property MetInf2AlfaClsPre() As Double
      Get
         Return Me.m_mi2acp
      End Get
      Set(ByVal value As Double)
         Me.m_mi2acp = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Calcestruzzo prefabbricato", palo trivellato.</summary>
   Public Property MetTri3AlfaClsPre() As Double
      Get
         Return Me.m_mt3acp
      End Get
      Set(ByVal value As Double)
         Me.m_mt3acp = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Calcestruzzo in opera", palo infisso.</summary>
   Public Property MetInf2AlfaClsOp() As Double
      Get
         Return Me.m_mi2aco
      End Get
      Set(ByVal value As Double)
         Me.m_mi2aco = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Calcestruzzo in opera", palo trivellato.</summary>
   Public Property MetTri3AlfaClsOp() As Double
      Get
         Return Me.m_mt3aco
      End Get
      Set(ByVal value As Double)
         Me.m_mt3aco = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Acciaio", palo infisso.</summary>
   Public Property MetInf2AlfaAcc() As Double
      Get
         Return Me.m_mi2aa
      End Get
      Set(ByVal value As Double)
         Me.m_mi2aa = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Acciaio", palo trivellato.</summary>
   Public Property MetTri3AlfaAcc() As Double
      Get
         Return Me.m_mt3aa
      End Get
      Set(ByVal value As Double)
         Me.m_mt3aa = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Legno", palo infisso.</summary>
   Public Property MetInf2AlfaLeg() As Double
      Get
         Return Me.m_mi2al
      End Get
      Set(ByVal value As Double)
         Me.m_mi2al = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Legno", palo trivellato.</summary>
   Public Property MetTri3AlfaLeg() As Double
      Get
         Return Me.m_mt3al
      End Get
      Set(ByVal value As Double)
         Me.m_mt3al = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Spira/Vite in Acciaio", palo infisso.</summary>
   Public Property MetInf2AlfaSpiAcc() As Double
      Get
         Return Me.m_mi2asa
      End Get
      Set(ByVal value As Double)
         Me.m_mi2asa = value
      End Set
   End Property

   '''<summary>Coefficiente "alfa" per il materiale
   ''' per il materiale "Spira/Vite in Acciaio", palo trivellato.</summary>
   Public Property MetTri3AlfaSpiAcc() As Double
      Get
         Return Me.m_mt3asa
      End Get
      Set(ByVal value As Double)
         Me.m_mt3asa = value
      End Set
   End Property

   '''<summary>Calcolo del coefficiente "alfa" da usare.</summary>
   ''' <param name="dp">Dati del palo.</param>
   ''' <param name="iqc">Strato <c>Qc</c> relativo.</param>
   ''' <param name="fsic">Opzioni per il calcolo.</param>
   ''' <param name="tpa">Tipo del palo.</param>
   ''' <param name="tmat">Materiale del palo.</param>
   ''' <param name="icu">Indice dello <c>Cu</c>.</param>
   Private Function CalcolaAlfa(ByVal dp As GeoDatiPalo, _
                                ByVal iqc As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                ByVal tpa As Geo.ModEsecPalo, _
                                ByVal tmat As Geo.TipoMatAttrito, _
                                ByVal icu As Integer) As Double
      ' Branches on dp.Palo.Tipo, not on tpa; tpa only reaches CoefAlfaDaPalo. CalcolaFs passes
      ' dp.Palo.Tipo as tpa, so the two agree there. A pile type not listed here, or a method
      ' value not matched in its branch, falls through to 0.
      Select Case dp.Palo.Tipo
         Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
            Select Case Me.m_mi
               Case MetodoInfisso.Utente
                  Return Me.m_mi0a
               Case MetodoInfisso.OlsonEDennis
                  ' icu picks one of the layer's undrained strength values. The soil-factor
                  ' correction is applied before the correlation, so alfa and the friction in
                  ' CalcolaFs use the same corrected su.
                  Dim su As Double = dp.QcStrato(iqc).Su(icu)
                  If fsic.UsaFsTerreno Then
                     su = fsic.FsTerreno.SuCorretto(su)
                  End If
                  ' The layer's effective vertical stress is the divisor in the ratio; a value of
                  ' 0 or less makes CalcolaAlfaOD return 0.
                  Return CalcolaAlfaOD(su, dp.QcTensSigma1v(iqc))
               Case MetodoInfisso.DaMateriale
                  Return CoefAlfaDaPalo(tpa, tmat)
            End Select
         Case Geo.ModEsecPalo.Trivellato, _
              Geo.ModEsecPalo.ElicaContinua, _
              Geo.ModEsecPalo.Micropalo
            Select Case Me.m_mt
               Case MetodoTrivellato.Utente
                  Return Me.m_mt0a
               Case MetodoTrivellato.Skempton
                  ' Skempton depends only on m_mt1a, so every su value of the layer gets the same
                  ' alfa.
                  Return CalcolaAlfaSkempton(Me.m_mt1a)
               Case MetodoTrivellato.StasEKulhavy
                  Dim su As Double = dp.QcStrato(iqc).Su(icu)
                  If fsic.UsaFsTerreno Then
                     su = fsic.FsTerreno.SuCorretto(su)
                  End If
                  ' The ratio m_mt2p/su uses the corrected su when UsaFsTerreno is set; a
                  ' non-positive su yields 0.
                  Return CalcolaAlfaSK(su, Me.m_mt2p)
               Case MetodoTrivellato.DaMateriale
                  Return CoefAlfaDaPalo(tpa, tmat)
            End Select
      End Select

      Return 0
   End Function

   '''<summary>Calcolo del coefficiente "alfa" da usare.</summary>
   ''' <param name="tpa">Tipo del palo.</param>
   ''' <param name="tmat">Materiale del palo.</param>
   Private Function CoefAlfaDaPalo(ByVal tpa As Geo.ModEsecPalo, _
                                   ByVal tmat As Geo.TipoMatAttrito) As Double
      ' Infisso and Avvitato read the driven table. Every other pile type, micropiles included,
      ' reads the bored table.
      If tpa = Geo.ModEsecPalo.Infisso OrElse _
         tpa = Geo.ModEsecPalo.Avvitato Then
         Select Case tmat
            Case Geo.TipoMatAttrito.ClsPrefabbricato
               Return Me.m_mi2acp
            Case Geo.TipoMatAttrito.ClsInOpera
               Return Me.m_mi2aco
            Case Geo.TipoMatAttrito.Acciaio
               Return Me.m_mi2aa
            Case Geo.TipoMatAttrito.Legno
               Return Me.m_mi2al
            Case Geo.TipoMatAttrito.SpiraViteAcciaio
               Return Me.m_mi2asa
            Case Else
               Return Me.m_mi2a
         End Select
      Else
         Select Case tmat
            Case Geo.TipoMatAttrito.ClsPrefabbricato
               Return Me.m_mt3acp
            ' In the bored table, both grout-injected types share the cast-in-place concrete
            ' value.
            Case Geo.TipoMatAttrito.ClsInOpera, _
                 Geo.TipoMatAttrito.ClsMaltaIGU, _
                 Geo.TipoMatAttrito.ClsMaltaIRS
               Return Me.m_mt3aco
            Case Geo.TipoMatAttrito.Acciaio
               Return Me.m_mt3aa
            Case Geo.TipoMatAttrito.Legno
               Return Me.m_mt3al
            Case Geo.TipoMatAttrito.SpiraViteAcciaio
               Return Me.m_mt3asa
            Case Else
               Return Me.m_mt3a
         End Select
      End If
   End Function

   '''<summary>Calcola la resistenza laterale.</summary>
   ''' <param name="dp">Dati del palo.</param>
   ''' <param name="ida">Affondamento.</param>
   ''' <param name="iqc">Strato <c>Qc</c> relativo.</param>
   ''' <param name="fsic">Opzioni per il calcolo.</param>
   ''' <param name="rel">Relazione per le eventuali spiegazioni.</param>
   ''' <param name="eer">Questo ascoltatore riceverà eventuali errori.</param>
   Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, _
                                          ByVal ida As Integer, _
                                          ByVal iqc As Integer, _
                                          ByVal fsic As GeoPalo.OpzCalcolo, _
                                          ByVal rel As GeoPalo.OpzRelazione, _
                                          ByVal eer As IErrAscoltatoreEsteso) _
                                          As Boolean
      Dim alfac() As Double
      Dim alfat() As Double
      Dim su() As Double
      Dim irs As Integer
      Dim fse As Double
      Dim fte As Double

      ' When the layer index is valid, the friction outputs are zeroed first. Every early return
      ' below, whether a failed data check or liquefaction, then leaves zero friction for all Cu
      ' values instead of earlier results.
      If dp.QcStratoInd(iqc) >= 0 Then
         For irs = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(irs, iqc) = 0
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(irs, iqc) = 0
         Next
      End If

      ' A failed check returns False; the checking and any error reporting are done by the base
      ' method.
      If Not ControllaDatiPerQs(dp, ida, iqc, 2, rel, eer) Then
         Return False
      End If

      ' A liquefiable layer returns True, a valid result, with the friction zeroed above. An
      ' explanatory sentence is added only when a report was requested.
      If Not dp.QcLiqOk(iqc) Then
         If Not rel Is Nothing Then
            Dim rp As New RelEParagrafo(rel.Relazione)
            rp.Inserisci("Il terreno è soggetto a liquefazione, " & _
                         "si assume pertanto resistenza nulla.")
         End If
         Return True
      End If

      ' Compression and tension can have different friction materials, so alfa is computed twice
      ' for each su value.
      Dim muc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
      Dim mut As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
      Dim tpa As Geo.ModEsecPalo = dp.Palo.Tipo

      ' One entry per undrained strength value of the layer. The index irs also picks the su that
      ' CalcolaAlfa reads.
      ReDim alfac(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
      ReDim alfat(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
      ReDim su(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
      For irs = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
         ' Calcolo di alfa
         alfac(irs) = CalcolaAlfa(dp, iqc, fsic, tpa, muc, irs)
         alfat(irs) = CalcolaAlfa(dp, iqc, fsic, tpa, mut, irs)
         ' su is corrected again here, so the friction uses the same value the correlations saw
         ' inside CalcolaAlfa.
         su(irs) = dp.QcStrato(iqc).Su(irs)
         If fsic.UsaFsTerreno Then
            su(irs) = fsic.FsTerreno.SuCorretto(su(irs))
         End If

         ' Compression friction is su × alfac; tension friction is also scaled by QsCoeffTraz.
         ' Example: su = 50, alfac = alfat = 0.45 and QsCoeffTraz = 0.7 give fse = 22.5 and fte =
         ' 15.75, in su's units.
         fse = su(irs) * alfac(irs)
         fte = su(irs) * alfat(irs) * fsic.QsCoeffTraz

         dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(irs, iqc) = fse
         dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(irs, iqc) = fte
      Next

      ' The report prints only the first compression alfa, even when there are several su values,
      ' and it never reports the tension values.
      If Not rel Is Nothing Then
         Dim osp As UMis.OpzTesto = UMis.OpzTesto.Predefinito
         Dim rp As RelEParagrafo
         rp = New RelEParagrafo(rel.Relazione)
         With rp
            .Inserisci("Il coefficiente empirico ")
            .Inserisci("a", RelStileTes.RelCarTipo.Greco)
            .Inserisci(String.Format(" utilizzato è {0:N3}. ", alfac(0)))
            ' With one su value, strength and friction are printed with their units in one
            ' sentence. Otherwise the numbers are listed and the unit symbol is written once at
            ' the end of each list.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
               .Inserisci("La resistenza al taglio non drenata s")
               .Inserisci("u", RelStileTes.RelPosTesto.Pedice)
               ' The subscript is d when the soil-factor correction was applied, k otherwise.
               If fsic.UsaFsTerreno Then
                  .Inserisci("d", RelStileTes.RelPosTesto.Pedice)
               Else
                  .Inserisci("k", RelStileTes.RelPosTesto.Pedice)
               End If
               .Inserisci(" " & "vale ")
               .Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, _
                          rel.UMConvenzioni, osp)
               .Inserisci(". ")
               .Inserisci("L'attrito laterale calcolato vale ")
               .Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), _
                          UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, osp)
               .Inserisci(".")
            Else
               .Inserisci(String.Format("I {0} valori di resistenza al taglio non drenata s", _
                                        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
               .Inserisci("u", RelStileTes.RelPosTesto.Pedice)
               If fsic.UsaFsTerreno Then
                  .Inserisci("d", RelStileTes.RelPosTesto.Pedice)
               Else
                  .Inserisci("k", RelStileTes.RelPosTesto.Pedice)
               End If
               .Inserisci(" " & "sono ")
               For irs = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                  If irs > 0 Then
                     .Inserisci(", ")
                  End If
                  ' In the list, each value is written with osp.OpzioniNumero, and the unit
                  ' follows once with osp.OpzioniSimbolo.
                  .Inserisci(su(irs), UMisConvenzioni.Tipologia.Tensioni, _
                             rel.UMConvenzioni, osp.OpzioniNumero)
               Next
               .Inserisci(" ")
               .Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                          rel.UMConvenzioni, osp.OpzioniSimbolo)
               .Inserisci(".")

               ' The With block still targets the first paragraph object, captured when the block
               ' began. The second paragraph is therefore filled through explicit rp calls; a
               ' leading-dot call here would write into the first paragraph.
               rp = New RelEParagrafo(rel.Relazione)
               rp.Inserisci("I valori di attrito laterale calcolati sono: ")
               For irs = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                  If irs > 0 Then
                     rp.Inserisci(", ")
                  End If
                  rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(irs, iqc), _
                               UMisConvenzioni.Tipologia.Tensioni, _
                               rel.UMConvenzioni, osp.OpzioniNumero)
               Next
               rp.Inserisci(" ")
               rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                            rel.UMConvenzioni, osp.OpzioniSimbolo)
               rp.Inserisci(".")
            End If
         End With
      End If

      Return True
   End Function

   '''<summary>Calcola i valori delle resistenze laterali.</summary>
   ''' <param name="dp">Dati del palo.</param>
   ''' <param name="ist">Indice dello strato.</param>
   ''' <param name="fsic">Opzioni per il calcolo.</param>
   ''' <param name="orel">Opzioni per le relazioni.</param>
   ''' <param name="eer">Ascoltatore degli errori.</param>
   Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                                       ByVal ist As Integer, _
                                       ByVal fsic As GeoPalo.OpzCalcolo, _
                                       ByVal orel As GeoPalo.OpzRelazione, _
                                       ByVal eer As IErrAscoltatoreEsteso) As Boolean
      ' CalcolaQsConSommaFs1 returns the Qc layer index, or a negative value on failure. Steps 2
      ' and 3 need that index, so the three calls must run in this order and stop at the first
      ' failure.
      Dim iqc As Integer = Me.CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.MetodoAlfa, 2, fsic, orel, eer)
      If iqc < 0 Then
         Return False
      End If
      If Not Me.CalcolaQsConSommaFs2(dp, ist, iqc, fsic, orel, eer) Then
         Return False
      End If
      If Not Me.CalcolaQsConSommaFs3(dp, ist, iqc, fsic, orel, eer) Then
         Return False
      End If
      Return True
   End Function

   '''<summary>Verifica se è indicato l'utilizzo del metodo.</summary>
   ''' <param name="dp">Dati del palo.</param>
   ''' <param name="ist">Indice dello strato.</param>
   ''' <param name="cdd">Devono essere definiti dati?</param>
   ''' <param name="rl">Gli elementi vengono aggiunti qui.</param>
   Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                      ByVal cdd As Boolean, ByVal rl As IRelInsElementi) _
                                      As Geo.MCalIndicazione

      ' The method name is written to rl before any check, so every outcome, errors included,
      ' carries its label.
      GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

      Dim trr As GeoTerreno
      trr = dp.StTerreno(ist)
      If trr Is Nothing Then
         ' The layer is numbered from 1 for the user, while ist counts from 0.
         GeoPalo.AggiungiTestoRelErrore( _
            String.Format("Terreno non definito per lo strato {0}.", ist + 1), _
            rl)
         Return Geo.MCalIndicazione.NonIndicato
      End If
      ' Only terrain of type Terreno goes on; any other type stops here with an error.
      If trr.Tipo <> Geo.TipoTerreno.Terreno Then
         GeoPalo.AggiungiTestoRelErrore( _
            "Metodo applicabile solo ai terreni sciolti.", _
            rl)
         Return Geo.MCalIndicazione.NonIndicato
      End If

      ' Classification by pile type and soil class. The suitability text is added even when the
      ' strength check below then returns NonIndicato.
      Dim ind As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, trr.ClasseTerreno)
      GeoPalo.AggiungiTestoRelIdoneita(ind, rl)

      ' With cdd False, a layer with no undrained strength values can still be judged suitable.
      If cdd AndAlso trr.SuNumero <= 0 Then
         GeoPalo.AggiungiTestoRelErrore( _
            "Non sono definiti valori di resistenza al taglio non drenata.", _
            rl)
         Return Geo.MCalIndicazione.NonIndicato
      End If

      Return ind
   End Function

   '''<summary>Imposta i parametri per il calcolo al valore <paramref name="liv"/>.</summary>
   ''' <param name="dp">Dati del palo.</param>
   ''' <param name="ist">Indice dello strato "Terreno".</param>
   ''' <param name="liv">Livello.</param>
   Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                ByVal liv As Util.Scala5Valori)
      ' Resets both correlation choices to their defaults and derives the parameters from liv
      ' through Util.CalcolaLivello. The user alfas use the Skempton range 0.3–0.6, the Skempton
      ' factor uses 0–1, and the pressure is fixed at 1.
      Me.m_mi = MetodoInfisso.OlsonEDennis
      Me.m_mt = MetodoTrivellato.Skempton
      Me.m_mi0a = Util.CalcolaLivello(0.3, 0.6, liv)
      Me.m_mt0a = Util.CalcolaLivello(0.3, 0.6, liv)
      Me.m_mt1a = Util.CalcolaLivello(0.0, 1.0, liv)
      Me.m_mt2p = 1.0
      ' The per-material tables go back to the constructor defaults, whatever the level.
      Me.m_mi2a = 0.45
      Me.m_mt3a = 0.45
      Me.m_mi2acp = 0.45
      Me.m_mt3acp = 0.45
      Me.m_mi2aco = 0.45
      Me.m_mt3aco = 0.45
      Me.m_mi2aa = 0.75
      Me.m_mt3aa = 0.75
      Me.m_mi2al = 0.45
      Me.m_mt3al = 0.45
      Me.m_mi2asa = 1
      Me.m_mt3asa = 1
   End Sub

   '''<summary>Nome del metodo.</summary>
   ''' <param name="ns">Nome semplice.</param>
   Public Overrides Function Nome(ByVal ns As Boolean) As String
      ' True gives the bare name, used as the method label and error prefix; False wraps it in a
      ' sentence.
      If ns Then
         Return Nome()
      Else
         Return String.Format("Metodo ""{0}"".", Nome())
      End If
   End Function

   '''<summary>Descrizione del metodo.</summary>
   ''' <param name="ino">Include il nome.</param>
   Public Overrides Function Descrizione(ByVal ino As Boolean) As String
      ' With ino True the result reads "Metodo Alfa. " followed by the plain description.
      If ino Then
         Return "Metodo " & Nome() & ". " & Descrizione()
      Else
         Return Descrizione()
      End If
   End Function

   '''<summary>Controlla se i dati sono validi.</summary>
   ''' <param name="aee">Ricevitore degli errori.</param>
   ''' <returns>Numero di errori trovati.</returns>
   Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
      ' Counts only the errors this call adds, by taking the difference of the listener's total,
      ' so errors already present are not counted.
      Dim n As Integer = aee.NumeroErrori

      ' The user alfas must lie within [0, 1]. The per-material values below are only required to
      ' be non-negative, with no upper bound. The correlation choices m_mi and m_mt are not
      ' checked.
      If Me.m_mi0a < 0 OrElse _
         Me.m_mi0a > 1 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" utente non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt0a < 0 OrElse _
         Me.m_mt0a > 1 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" utente non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt1a < 0 OrElse _
         Me.m_mt1a > 1 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente per ""alfa"" di Skempton non valido", _
                                     Nothing, _
                                     aee)
      End If

      ' Only a positive pressure passes; zero and negative values are reported.
      If Me.m_mt2p <= 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Pressione atmosferica nulla", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2a < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per altro materiale, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3a < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per altro materiale, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2acp < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per cls prefabbricato, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3acp < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per cls prefabbricato, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2aco < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per cls in opera, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3aco < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per cls in opera, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2aa < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per acciaio, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3aa < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per acciaio, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2al < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per legno, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3al < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per legno, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mi2asa < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per spira vite acciaio, palo infisso non valido", _
                                     Nothing, _
                                     aee)
      End If

      If Me.m_mt3asa < 0 Then
         GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                     "Coefficiente ""alfa"" per spira vite acciaio, palo trivellato non valido", _
                                     Nothing, _
                                     aee)
      End If

      Return aee.NumeroErrori - n
   End Function

   '''<summary>Copia.</summary>
   Public Overrides Function Clone() As GeoPaloMetQs
      Return New GeoPaloMetQsAlfa(Me)
   End Function

   '''<summary>Uguaglianza.</summary>
   Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' The base fields are compared first, then the type, then each field in turn. Doubles are
      ' compared exactly, so values that differ only by rounding are unequal.
      If Not MyBase.Equals(obj) Then
         Return False
      End If
      If obj Is Nothing Then
         Return False
      End If
      If Not TypeOf obj Is GeoPaloMetQsAlfa Then
         Return False
      End If
      Dim a As GeoPaloMetQsAlfa = DirectCast(obj, GeoPaloMetQsAlfa)
      If Me.m_mi <> a.m_mi Then
         Return False
      End If
      If Me.m_mt <> a.m_mt Then
         Return False
      End If
      If Me.m_mi0a <> a.m_mi0a Then
         Return False
      End If
      If Me.m_mt0a <> a.m_mt0a Then
         Return False
      End If
      If Me.m_mt1a <> a.m_mt1a Then
         Return False
      End If
      If Me.m_mt2p <> a.m_mt2p Then
         Return False
      End If
      If Me.m_mi2a <> a.m_mi2a Then
         Return False
      End If
      If Me.m_mt3a <> a.m_mt3a Then
         Return False
      End If
      If Me.m_mi2acp <> a.m_mi2acp Then
         Return False
      End If
      If Me.m_mt3acp <> a.m_mt3acp Then
         Return False
      End If
      If Me.m_mi2aco <> a.m_mi2aco Then
         Return False
      End If
      If Me.m_mt3aco <> a.m_mt3aco Then
         Return False
      End If
      If Me.m_mi2aa <> a.m_mi2aa Then
         Return False
      End If
      If Me.m_mt3aa <> a.m_mt3aa Then
         Return False
      End If
      If Me.m_mi2al <> a.m_mi2al Then
         Return False
      End If
      If Me.m_mt3al <> a.m_mt3al Then
         Return False
      End If
      If Me.m_mi2asa <> a.m_mi2asa Then
         Return False
      End If
      If Me.m_mt3asa <> a.m_mt3asa Then
         Return False
      End If
      Return True
   End Function

   '''<summary>Uguaglianza.</summary>
   Public Shared Operator =(ByVal a As GeoPaloMetQsAlfa, ByVal b As GeoPaloMetQsAlfa) _
                           As Boolean
      ' A Nothing left operand equals only a Nothing right operand. As a
      ' result, Nothing <> Nothing is False.
      If a Is Nothing Then
         Return b Is Nothing
      End If
      Return a.Equals(b)
   End Operator

   '''<summary>Uguaglianza.</summary>
   Public Shared Operator <>(ByVal a As GeoPaloMetQsAlfa, ByVal b As GeoPaloMetQsAlfa) _
                           As Boolean
      ' Defined through the = operator, so Nothing operands are handled as that operator handles
      ' them.
      Return Not a = b
   End Operator

   '''<summary>Scrive le caratteristiche specifiche dell'oggetto in XML.</summary>
   Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
      ' The version attribute is written first because ConvertiDaXml requires it to be the first
      ' attribute.
      wrt.WriteStartElement("GeoPaloMetQsAlfa", ns_uri)

      wrt.WriteAttributeString("versione", ns_uri, "1.0")

      ' Enums are stored as integers, so reordering or inserting enum members changes the meaning
      ' of saved files.
      wrt.WriteAttributeString("mi", ns_uri, XmlConvert.ToString(CInt(Me.m_mi)))
      wrt.WriteAttributeString("mt", ns_uri, XmlConvert.ToString(CInt(Me.m_mt)))
      wrt.WriteAttributeString("mi0a", ns_uri, XmlConvert.ToString(Me.m_mi0a))
      wrt.WriteAttributeString("mt0a", ns_uri, XmlConvert.ToString(Me.m_mt0a))
      wrt.WriteAttributeString("mt1a", ns_uri, XmlConvert.ToString(Me.m_mt1a))
      wrt.WriteAttributeString("mt2p", ns_uri, XmlConvert.ToString(Me.m_mt2p))
      ' The driven-pile per-material fields are written under attribute names starting with mi3,
      ' not mi2. ConvertiDaXml reads the same names, so the two lists must change together.
      wrt.WriteAttributeString("mi3a", ns_uri, XmlConvert.ToString(Me.m_mi2a))
      wrt.WriteAttributeString("mt3a", ns_uri, XmlConvert.ToString(Me.m_mt3a))
      wrt.WriteAttributeString("mi3acp", ns_uri, XmlConvert.ToString(Me.m_mi2acp))
      wrt.WriteAttributeString("mt3acp", ns_uri, XmlConvert.ToString(Me.m_mt3acp))
      wrt.WriteAttributeString("mi3aco", ns_uri, XmlConvert.ToString(Me.m_mi2aco))
      wrt.WriteAttributeString("mt3aco", ns_uri, XmlConvert.ToString(Me.m_mt3aco))
      wrt.WriteAttributeString("mi3aa", ns_uri, XmlConvert.ToString(Me.m_mi2aa))
      wrt.WriteAttributeString("mt3aa", ns_uri, XmlConvert.ToString(Me.m_mt3aa))
      wrt.WriteAttributeString("mi3al", ns_uri, XmlConvert.ToString(Me.m_mi2al))
      wrt.WriteAttributeString("mt3al", ns_uri, XmlConvert.ToString(Me.m_mt3al))
      wrt.WriteAttributeString("mi3asa", ns_uri, XmlConvert.ToString(Me.m_mi2asa))
      wrt.WriteAttributeString("mt3asa", ns_uri, XmlConvert.ToString(Me.m_mt3asa))

      ' The base class writes its content inside this element, after the attributes; ConvertiDaXml
      ' hands the first child element it finds to the base reader.
      MyBase.ConvertiInXml(wrt, ns_uri)

      wrt.WriteEndElement()
   End Sub

   '''<summary>Legge le caratteristiche specifiche dell'oggetto in XML.</summary>
   Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, _
                                      ByVal ns_uri As String)
      ' The element name is checked by local name only; the namespace is not compared.
      If rdr.NodeType <> XmlNodeType.Element OrElse _
         rdr.LocalName <> "GeoPaloMetQsAlfa" Then
         Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsAlfa", rdr.LocalName)
      End If
      ' "versione" must be the first attribute; in any other position the reader throws even if
      ' the attribute is present.
      If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
         Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsAlfa", "versione")
      End If
      If rdr.Value <> "1.0" Then
         Throw New ErrXmlConvVersioneException("GeoPaloMetQsAlfa", rdr.Value)
      End If

      ' The per-material fields are reset to the defaults first, so a file without these
      ' attributes loads the same values a new instance has. The other six fields are not reset
      ' and keep their current values when their attribute is absent.
      Me.m_mi2a = 0.45
      Me.m_mt3a = 0.45
      Me.m_mi2acp = 0.45
      Me.m_mt3acp = 0.45
      Me.m_mi2aco = 0.45
      Me.m_mt3aco = 0.45
      Me.m_mi2aa = 0.75
      Me.m_mt3aa = 0.75
      Me.m_mi2al = 0.45
      Me.m_mt3al = 0.45
      Me.m_mi2asa = 1
      Me.m_mt3asa = 1

      ' Unknown attributes are ignored. XmlConvert throws on malformed text, and any fields
      ' already read by then stay changed.
      While rdr.MoveToNextAttribute
         Select Case rdr.LocalName
            Case "mi"
               Me.m_mi = CType(XmlConvert.ToInt32(rdr.Value), MetodoInfisso)
            Case "mt"
               Me.m_mt = CType(XmlConvert.ToInt32(rdr.Value), MetodoTrivellato)
            Case "mi0a"
               Me.m_mi0a = XmlConvert.ToDouble(rdr.Value)
            Case "mt0a"
               Me.m_mt0a = XmlConvert.ToDouble(rdr.Value)
            Case "mt1a"
               Me.m_mt1a = XmlConvert.ToDouble(rdr.Value)
            Case "mt2p"
               Me.m_mt2p = XmlConvert.ToDouble(rdr.Value)
            Case "mi3a"
               Me.m_mi2a = XmlConvert.ToDouble(rdr.Value)
            Case "mt3a"
               Me.m_mt3a = XmlConvert.ToDouble(rdr.Value)
            Case "mi3acp"
               Me.m_mi2acp = XmlConvert.ToDouble(rdr.Value)
            Case "mt3acp"
               Me.m_mt3acp = XmlConvert.ToDouble(rdr.Value)
            Case "mi3aco"
               Me.m_mi2aco = XmlConvert.ToDouble(rdr.Value)
            Case "mt3aco"
               Me.m_mt3aco = XmlConvert.ToDouble(rdr.Value)
            Case "mi3aa"
               Me.m_mi2aa = XmlConvert.ToDouble(rdr.Value)
            Case "mt3aa"
               Me.m_mt3aa = XmlConvert.ToDouble(rdr.Value)
            Case "mi3al"
               Me.m_mi2al = XmlConvert.ToDouble(rdr.Value)
            Case "mt3al"
               Me.m_mt3al = XmlConvert.ToDouble(rdr.Value)
            Case "mi3asa"
               Me.m_mi2asa = XmlConvert.ToDouble(rdr.Value)
            Case "mt3asa"
               Me.m_mt3asa = XmlConvert.ToDouble(rdr.Value)
         End Select
      End While
      ' Returns from the attributes to the element so its depth can be recorded. Reading one node
      ' further then tells an empty element, where depth does not grow, from one that has content.
      rdr.MoveToElement()
      Dim p_depth As Integer = rdr.Depth
      rdr.Read()
      If rdr.Depth <= p_depth Then
         Exit Sub
      End If

      ' Skips text, whitespace and other non-element nodes until the first child element or the
      ' end of this element.
      While True
         If rdr.NodeType = XmlNodeType.Element Then
            ' Only the first child element goes to the base class reader; the loop ends after it.
            MyBase.ConvertiDaXml(rdr, ns_uri)
         Else
            rdr.Read()
            If rdr.Depth <= p_depth Then
               Exit While
            End If
            Continue While
         End If

         ' Called with the depth of this element once the base class has read its child.
         XmlConv.XmlEsciDaElemento(rdr, p_depth)
         Exit While
      End While
   End Sub

   '''<summary>Nome dell'elemento XML che contiene i dati.</summary>
   ''' <param name="ns_prefix">Prefisso associato al namespace.</param>
   Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
      ' A null or empty prefix gives the unqualified name, which is the name ConvertiInXml writes.
      If String.IsNullOrEmpty(ns_prefix) Then
         Return "GeoPaloMetQsAlfa"
      Else
         Return ns_prefix & ":" & "GeoPaloMetQsAlfa"
      End If
   End Function
End Class
