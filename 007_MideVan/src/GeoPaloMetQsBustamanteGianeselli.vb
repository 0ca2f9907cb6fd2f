Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' Classe che implementa il metodo di calcolo della portata laterale
''' per pali secondo Bustamante e Gianeselli.
''' </summary>
Public Class GeoPaloMetQsBustamanteGianeselli
  Inherits GeoPaloMetQs

#Region "Regioni"

  ''' <summary>
  ''' Tipologie di palo
  ''' </summary>
  <Serializable()> _
  Public Enum TipoPalo
    ''' <summary>
    ''' Definito in base dalla classificazione
    ''' </summary>
    DaClassificazione = 0

    ''' <summary>
    ''' Pali trivellati, battuti in argilla molle o sciolte (Cu &lt; 50 kPa o Dr &lt; 33%) e medie
    ''' </summary>
    CategoriaIA

    ''' <summary>
    ''' Pali trivellati, battuti in argilla compatta e rigida (Cu &gt; 50 kPa o Dr &gt; 33%)
    ''' </summary>
    CategoriaIB

    ''' <summary>
    ''' Pali infissi di cls prefabbricato
    ''' </summary>
    CategoriaIIA

    ''' <summary>
    ''' PAli infissi in acciaio
    ''' </summary>
    CategoriaIIB

    ''' <summary>
    ''' Micropali ad alta pressione, valori plafonati secondo Bustamante e Gianeselli (2006), e Puzrin (2012)
    ''' </summary>
    CategoriaIIIA

    ''' <summary>
    ''' Micropali a bassa pressione, valori plafonati secondo Bustamante e Gianeselli (2006), e Puzrin (2012)
    ''' </summary>
    CategoriaIIIB
  End Enum

  ''' <summary>
  ''' Tipologie di terreno
  ''' </summary>
  <Serializable()> _
  Public Enum TipoTerreno
    ''' <summary>
    ''' Definito in base dalla classificazione
    ''' </summary>
    DaClassificazione = 0

    ''' <summary>
    ''' Terreno sabbioso
    ''' </summary>
    Sabbia

    ''' <summary>
    ''' Terreno argilloso
    ''' </summary>
    Argilla
  End Enum

#End Region

  ''' <summary>
  ''' Restituisce il nome del metodo.
  ''' </summary>
  ''' <returns>Il nome del metodo.</returns>
  Public Overloads Shared Function Nome() As String
    Return "Bustamante e Gianeselli"
  End Function

  ''' <summary>
  ''' Restituisce una descrizione del metodo.
  ''' </summary>
  ''' <returns>La descrizione del metodo.</returns>
  Public Overloads Shared Function Descrizione() As String
    Return "Correlazione empirica con i risultati di prova CPT suggerita da Bustamante e Gianeselli (1982) e rivista da Frank e Magnan (1995). " & _
           "Questo metodo e' applicabile a terreni coesivi e non coesivi, per pali infissi e trivellati."
  End Function

  ''' <summary>
  ''' Genera una relazione riguardo al metodo.
  ''' </summary>
  ''' <param name="rl">La relazione da generare.</param>
  ''' <remarks>Solitamente il titolo non viene generato.</remarks>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim par As New RelEParagrafo(rl)
    par.Inserisci("La capacità portante può essere valutata in base ai risultati di prove penetrometrice statiche. " _
                  & "La correlazione proposta da Bustamante e Gianeselli (1982), e rivista da Frank e Magnan (1995), " _
                  & "e' espressa dalle seguenti correlazioni.")
    par.Inserisci(" Questo metodo e' applicabile a terreni coesivi e non coesivi, per pali infissi e trivellati.")
    RelFormula(rl)
  End Sub

  ''' <summary>
  ''' Builds the report line fs,lim = qc/b, and fs,lim &lt; fs,lim,max, with the text after the
  ''' first letter of each symbol set as a subscript.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim par As New RelEParagrafo
    Dim tes As RelTesto
    tes = New RelTesto : tes.Stringa = "f" : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "s,lim" : tes.StileCrea() : tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = " = " : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "q" : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "c" : tes.StileCrea() : tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "/b, e f" : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "s,lim" : tes.StileCrea() : tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "< f" : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "s,lim,max" : tes.StileCrea() : tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(tes)
    tes = New RelTesto : tes.Stringa = "." : par.Inserisci(tes)
    rl.Aggiungi(par)
  End Sub

  ''' <summary>
  ''' Determina se il metodo viene indicato, date le codizioni specificate.
  ''' </summary>
  ''' <param name="ms">Modalità di esecuzione del palo.</param>
  ''' <param name="ct">Classificazione del terreno.</param>
  ''' <returns>True/False se il metodo viene indicato.</returns>
  ''' <remarks>Se il terreno e' indefinito o altamente organico allora non è indicato.</remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    ' Undefined soils and highly organic soils are the only exclusions. Every other soil class
    ' is indicated, whatever the execution mode.
    If ct.Categoria = GeoClasseTerreno.SUCategoria.Indefinito _
    OrElse ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica _
    Then
      Return Geo.MCalIndicazione.NonIndicato
    End If
    Return Geo.MCalIndicazione.Indicato
  End Function

  ''' <summary>
  ''' Determina se il metodo viene indicato, date le codizioni specificate.
  ''' </summary>
  ''' <param name="ms">Modalità di esecuzione del palo.</param>
  ''' <param name="ct">Classificazione della roccia.</param>
  ''' <returns>True/False se il metodo viene indicato.</returns>
  ''' <remarks>Per le rocce il metodo non è mai indicato.</remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    ' Rock is never indicated, whatever the execution mode.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Trova il tipo di palo in base alla sua modalita di esecuzione e al materiale di attrito.
  ''' </summary>
  ''' <param name="ms">Modalità di esecuzione del palo.</param>
  ''' <param name="ma">Materiale dell'elemento lavorante.</param>
  ''' <returns>la categoria del palo secondo Bustamante e Gianeselli.</returns>
  Public Shared Function TrovaCategoriaPalo(ByVal ms As Geo.ModEsecPalo, ByVal ma As Geo.TipoMatAttrito) As TipoPalo
    Select Case ms

      Case Geo.ModEsecPalo.Infisso
        If ma = Geo.TipoMatAttrito.ClsInOpera Then
          Return TipoPalo.CategoriaIB
        ElseIf ma = Geo.TipoMatAttrito.ClsPrefabbricato Then
          Return TipoPalo.CategoriaIIA
        ElseIf ma = Geo.TipoMatAttrito.Acciaio Then
          Return TipoPalo.CategoriaIIB
        End If
        ' An unmatched friction material for a driven pile falls back to category IA. It is not
        ' left unresolved.
        Return TipoPalo.CategoriaIA

      Case Geo.ModEsecPalo.Trivellato
        Return TipoPalo.CategoriaIA

      Case Geo.ModEsecPalo.ElicaContinua
        Return TipoPalo.CategoriaIA

      Case Geo.ModEsecPalo.Micropalo
        If ma = Geo.TipoMatAttrito.ClsMaltaIGU Then
          Return TipoPalo.CategoriaIIIA
        ElseIf ma = Geo.TipoMatAttrito.ClsMaltaIRS Then
          Return TipoPalo.CategoriaIIIB
        End If
        ' A micropile whose mortar is neither of the two listed types is treated as category IA.
        Return TipoPalo.CategoriaIA

      Case Geo.ModEsecPalo.Avvitato
        If ma = Geo.TipoMatAttrito.Acciaio Then
          Return TipoPalo.CategoriaIIB
        ElseIf ma = Geo.TipoMatAttrito.SpiraViteAcciaio Then
          Return TipoPalo.CategoriaIIB
        End If
        Return TipoPalo.CategoriaIA

      ' Any other execution mode yields DaClassificazione. FsDaQc then returns zero for that
      ' reading.
      Case Else
        Return TipoPalo.DaClassificazione

    End Select
  End Function

  ''' <summary>
  ''' Trova la categoria di un terreno a partire dalla sua classificazione.
  ''' </summary>
  ''' <param name="ct">La classificazione del terreno.</param>
  ''' <returns>La categoria del terreno.</returns>
  Public Shared Function TrovaCategoriaTerreno(ByVal ct As GeoClasseTerreno) As TipoTerreno
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
      Return TipoTerreno.Sabbia
    ElseIf ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
      Return TipoTerreno.Argilla
    End If
    ' Only coarse and fine grained soils map to a category. Every other classification leaves
    ' friction at zero in the calculation.
    Return TipoTerreno.DaClassificazione
  End Function

  ''' <summary>
  ''' Restituisce il valore di Fs/qc
  ''' </summary>
  ''' <param name="tp">Tipo del palo.</param>
  ''' <param name="tt">Categoria di terreno.</param>
  ''' <param name="qc">Resistenza di punta (kg/cm2).</param>
  ''' <param name="coeis">Peso della resistenza minima.</param>
  ''' <returns>Il valore di Fs/qc.</returns>
  ''' <remarks>Restituisce un valore percentuale [0 - 1].</remarks>
  Public Shared Function FsDaQc(ByVal tp As TipoPalo, ByVal tt As TipoTerreno, ByVal qc As Double, ByVal coeis As Double) As Double
    If tt = TipoTerreno.Sabbia Then
      ' Sabbioso
      Select Case tp

        Case TipoPalo.CategoriaIA
          Dim fsmin As Double = FsDaQcSabbia3L(qc)
          Dim fsmax As Double = FsDaQcSabbia3U(qc)
          ' The lower and upper curves are weighted by coeis, with 0 giving the lower curve and
          ' 1 the upper. Curves 3L and 3U coincide up to 10 MPa, so below that the weight has no
          ' effect.
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIB
          Dim fsmin As Double = FsDaQcSabbia1L(qc)
          Dim fsmax As Double = FsDaQcSabbia1U(qc)
          ' Curves 1L and 1U coincide up to 12 MPa. For example, qc = 80 kg/cm2 is 8 MPa, and
          ' both give 28 + 3 * 22 / 7 = 37.43, so 0.374 for any weight.
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIIA
          Dim fsmin As Double = FsDaQcSabbia3L(qc)
          Dim fsmax As Double = FsDaQcSabbia3U(qc)
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIIB
          ' Steel driven piles in sand use a single curve, so coeis is ignored.
          Return FsDaQcSabbia2(qc)

        Case TipoPalo.CategoriaIIIA
          Return FsDaQcSabbia4(qc)

        Case TipoPalo.CategoriaIIIB
          Return FsDaQcSabbia5(qc)

      End Select

    ElseIf tt = TipoTerreno.Argilla Then
      ' Argiloso
      Select Case tp

        Case TipoPalo.CategoriaIA
          Dim fsmin As Double = FsDaQcArgilla1(qc)
          Dim fsmax As Double = FsDaQcArgilla3(qc)
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIB
          Dim fsmin As Double = FsDaQcArgilla1(qc)
          Dim fsmax As Double = FsDaQcArgilla2(qc)
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIIA
          Dim fsmin As Double = FsDaQcArgilla1(qc)
          Dim fsmax As Double = FsDaQcArgilla3(qc)
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

        Case TipoPalo.CategoriaIIB
          Return FsDaQcArgilla1(qc)

        Case TipoPalo.CategoriaIIIA
          Return FsDaQcArgilla3(qc)

        Case TipoPalo.CategoriaIIIB
          Dim fsmin As Double = FsDaQcArgilla3(qc)
          Dim fsmax As Double = FsDaQcArgilla4(qc)
          ' Curves Argilla3 and Argilla4 coincide up to 4.7 MPa, so the weight only matters for
          ' stiffer clay.
          Return Mat.InterpolaLin(coeis, 0.0, fsmin, 1.0, fsmax)

      End Select
    End If

    ' Reached when either category is DaClassificazione, or when a category has no matching
    ' case. Zero friction is the result.
    Return 0
  End Function

  Private Shared Function FsDaQcSabbia1L(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0.0 Then
      fs = 0.0
    ElseIf qc <= 5 Then
      ' l'intervallo di qc da 0 a 5 MPa in fs viane da 0 a 28
      fs = 0.0 + (qc - 0.0) * (28.0 - 0.0) / (5.0 - 0.0)
    ElseIf qc <= 12 Then
      ' l'intervallo di qc da 5 a 12 MPa in fs viane da 28 a 50
      fs = 28.0 + (qc - 5.0) * (50.0 - 28.0) / (12.0 - 5.0)
    ElseIf qc <= 25 Then
      ' l'intervallo di qc da 12 a 25 MPa in fs viane da 50 a 77
      fs = 50.0 + (qc - 12.0) * (77.0 - 50.0) / (25.0 - 12.0)
    Else
      ' per valori maggiori si plafona
      fs = 77.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcSabbia1U(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0.0
    ElseIf qc <= 5 Then
      ' l'intervallo di qc da 0 a 5 MPa in fs viane da 0 a 28
      fs = 0.0 + (qc - 0.0) * (28.0 - 0.0) / (5.0 - 0.0)
    ElseIf qc <= 12 Then
      ' l'intervallo di qc da 5 a 12 MPa in fs viane da 28 a 50
      fs = 28.0 + (qc - 5.0) * (50.0 - 28.0) / (12.0 - 5.0)
    ElseIf qc <= 30 Then
      ' l'intervallo di qc da 12 a 30 MPa in fs viane da 50 a 92
      fs = 50.0 + (qc - 12.0) * (92.0 - 50.0) / (30.0 - 12.0)
    Else
      ' per valori maggiori si plafona
      fs = 92.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcSabbia2(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0.0
    ElseIf qc <= 5 Then
      ' l'intervallo di qc da 0 a 5 MPa in fs viane da 0 a 35
      fs = 0.0 + (qc - 0.0) * (35.0 - 0.0) / (5.0 - 0.0)
    ElseIf qc <= 25 Then
      ' l'intervallo di qc da 5 a 25 MPa in fs viane da 35 a 120
      fs = 35.0 + (qc - 5.0) * (120.0 - 35.0) / (25.0 - 5.0)
    Else
      ' per valori maggiori si plafona
      fs = 120.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function


  Private Shared Function FsDaQcSabbia3L(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0.0
    ElseIf qc <= 2.7 Then
      ' l'intervallo di qc da 0 a 2.7 MPa in fs viane da 0 a 50
      fs = 0.0 + (qc - 0.0) * (50.0 - 0.0) / (2.7 - 0.0)
    ElseIf qc <= 10 Then
      ' l'intervallo di qc da 2.7 a 10 MPa in fs viane da 50 a 83
      fs = 50.0 + (qc - 2.7) * (83.0 - 50.0) / (10.0 - 2.7)
    ElseIf qc <= 20 Then
      ' This segment runs from 83 at 10 MPa to 120 at 20 MPa. At 15 MPa it gives 83 + 5 * 37 /
      ' 10 = 101.5, returned as 1.015.
      fs = 83.0 + (qc - 10.0) * (120.0 - 83.0) / (20.0 - 10.0)
    Else
      ' per valori maggiori si plafona
      fs = 120.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcSabbia3U(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0.0
    ElseIf qc <= 2.7 Then
      ' l'intervallo di qc da 0 a 2.7 MPa in fs viane da 0 a 50
      fs = 0.0 + (qc - 0.0) * (50.0 - 0.0) / (2.7 - 0.0)
    ElseIf qc <= 10 Then
      ' l'intervallo di qc da 2.7 a 10 MPa in fs viane da 50 a 83
      fs = 50.0 + (qc - 2.7) * (83.0 - 50.0) / (10.0 - 2.7)
    ElseIf qc <= 28 Then
      fs = 83.0 + (qc - 10.0) * (150.0 - 83.0) / (28.0 - 10.0)
    Else
      ' per valori maggiori si plafona
      fs = 150.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcSabbia4(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 5 Then
      fs = 0.0 + (qc - 0.0) * (83.0 - 0.0) / (5.0 - 0.0)
    ElseIf qc <= 10 Then
      fs = 83.0 + (qc - 5.0) * (110.0 - 83.0) / (10.0 - 5.0)
    ElseIf qc <= 20 Then
      fs = 110.0 + (qc - 10.0) * (150.0 - 110.0) / (20.0 - 10.0)
    Else
      fs = 150.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcSabbia5(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 2.7 Then
      fs = 0.0 + (qc - 0.0) * (50.0 - 0.0) / (2.7 - 0.0)
    ElseIf qc <= 12 Then
      ' This single segment climbs from 50 at 2.7 MPa to 200 at 12 MPa. The result can therefore
      ' reach 2.0 after scaling.
      fs = 50.0 + (qc - 2.7) * (200.0 - 50.0) / (12.0 - 2.7)
    Else
      fs = 200.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcArgilla1(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 0.5 Then
      fs = 0.0 + (qc - 0.0) * (20.0 - 0.0) / (0.5 - 0.0)
    ElseIf qc <= 1 Then
      fs = 20.0 + (qc - 0.5) * (32.0 - 20.0) / (1.0 - 0.5)
    ElseIf qc <= 2 Then
      fs = 32.0 + (qc - 1.0) * (35.0 - 32.0) / (2.0 - 1.0)
    Else
      fs = 35.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcArgilla2(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 0.5 Then
      fs = 0.0 + (qc - 0.0) * (20.0 - 0.0) / (0.5 - 0.0)
    ElseIf qc <= 1 Then
      fs = 20.0 + (qc - 0.5) * (35.0 - 20.0) / (1.0 - 0.5)
    ElseIf qc <= 2 Then
      fs = 35.0 + (qc - 1.0) * (46.0 - 35.0) / (2.0 - 1.0)
    ElseIf qc <= 4 Then
      fs = 46.0 + (qc - 2.0) * (65.0 - 46.0) / (4.0 - 2.0)
    ElseIf qc <= 6 Then
      fs = 65.0 + (qc - 4.0) * (75.0 - 65.0) / (6.0 - 4.0)
    ElseIf qc <= 9 Then
      fs = 75.0 + (qc - 6.0) * (80.0 - 75.0) / (9.0 - 6.0)
    Else
      fs = 80.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcArgilla3(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 0.5 Then
      fs = 0.0 + (qc - 0.0) * (20.0 - 0.0) / (0.5 - 0.0)
    ElseIf qc <= 1 Then
      fs = 20.0 + (qc - 0.5) * (40.0 - 20.0) / (1.0 - 0.5)
    ElseIf qc <= 2 Then
      fs = 40.0 + (qc - 1.0) * (53.0 - 40.0) / (2.0 - 1.0)
    ElseIf qc <= 4 Then
      fs = 53.0 + (qc - 2.0) * (77.0 - 53.0) / (4.0 - 2.0)
    ElseIf qc <= 4.7 Then
      fs = 77.0 + (qc - 4.0) * (80.0 - 77.0) / (4.7 - 4.0)
    Else
      fs = 80.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

  Private Shared Function FsDaQcArgilla4(ByVal qc As Double) As Double
    ' Trasforma da kg/cm2 a MPa
    qc *= 0.1

    Dim fs As Double = 0
    If qc <= 0 Then
      fs = 0
    ElseIf qc <= 0.5 Then
      fs = 0.0 + (qc - 0.0) * (20.0 - 0.0) / (0.5 - 0.0)
    ElseIf qc <= 1 Then
      fs = 20.0 + (qc - 0.5) * (40.0 - 20.0) / (1.0 - 0.5)
    ElseIf qc <= 2 Then
      fs = 40.0 + (qc - 1.0) * (53.0 - 40.0) / (2.0 - 1.0)
    ElseIf qc <= 4 Then
      fs = 53.0 + (qc - 2.0) * (77.0 - 53.0) / (4.0 - 2.0)
    ElseIf qc <= 4.7 Then
      fs = 77.0 + (qc - 4.0) * (80.0 - 77.0) / (4.7 - 4.0)
    ElseIf qc <= 12 Then
      fs = 80.0 + (qc - 4.7) * (112.0 - 80.0) / (12.0 - 4.7)
    ElseIf qc <= 14 Then
      fs = 112.0 + (qc - 12.0) * (117.0 - 112.0) / (14.0 - 12.0)
    ElseIf qc <= 16 Then
      fs = 117.0 + (qc - 14.0) * (120.0 - 117.0) / (16.0 - 14.0)
    Else
      fs = 120.0
    End If

    ' Trasforma da % a percentuale
    fs *= 0.01

    Return fs
  End Function

#Region "Proprieta'"

  Private m_cp As Double
  Private m_tp As TipoPalo
  Private m_tt As TipoTerreno

  ''' <summary>
  ''' Costruttore di default.
  ''' </summary>
  Public Sub New()
    ' A default weight of 0.5 gives the midpoint between the lower and upper curves. Both
    ' categories are resolved automatically.
    Me.New(0.5, TipoPalo.DaClassificazione, TipoTerreno.DaClassificazione)
  End Sub

  ''' <summary>
  ''' Costruttore secondario.
  ''' </summary>
  ''' <param name="cp">Peso della resistenza minima.</param>
  ''' <param name="tp">Specifica la tipologia di palo.</param>
  ''' <param name="tt">Specifica la tipologia di terreno.</param>
  Public Sub New(ByVal cp As Double, ByVal tp As TipoPalo, ByVal tt As TipoTerreno)
    MyBase.New()

    Me.m_cp = cp
    Me.m_tp = tp
    Me.m_tt = tt
  End Sub

  ''' <summary>
  ''' Costruttore per copia.
  ''' </summary>
  ''' <param name="m">Il metodo da copiare.</param>
  Public Sub New(ByVal m As GeoPaloMetQsBustamanteGianeselli)
    MyBase.New(m)
    m_cp = m.m_cp
    m_tp = m.m_tp
    m_tt = m.m_tt
  End Sub

  ''' <summary>
  ''' Restituisce e imposta il peso per la scelta della portata (inferiore - superiore).
  ''' </summary>
  ''' <value>Peso della resistenza minima (&gt;= 0 - &lt;=1).</value>
  ''' <returns>Il peso della resistenza minima (&gt;= 0 - &lt;=1).</returns>
  Public Property CoeffPortata() As Double
    Get
      Return m_cp
    End Get
    Set(ByVal value As Double)
      m_cp = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce e imposta il tipo di palo.
  ''' </summary>
  ''' <value>Il tipo di palo.</value>
  ''' <returns>Il tipo di palo.</returns>
  Public Property CategoriaPalo() As TipoPalo
    Get
      Return m_tp
    End Get
    Set(ByVal value As TipoPalo)
      m_tp = value
    End Set
  End Property

  ''' <summary>
  ''' Restituisce e imposta la tipologia di terreno.
  ''' </summary>
  ''' <value>Il tipo di terreno.</value>
  ''' <returns>Il tipo di terreno.</returns>
  Public Property CategoriaTerreno() As TipoTerreno
    Get
      Return m_tt
    End Get
    Set(ByVal value As TipoTerreno)
      m_tt = value
    End Set
  End Property

#End Region

#Region "Calcolo"

  ''' <summary>
  ''' Esegue il calcolo della portata laterale del terreno.
  ''' </summary>
  ''' <param name="dp">I dati di calcolo.</param>
  ''' <param name="ida">L'indice stratigrafico al calcolo.</param>
  ''' <param name="iqc">Indice delle prove penetrometriche W.Begemann.</param>
  ''' <param name="fsic">I fattori di sicurezza da usare.</param>
  ''' <param name="rel">La relazione dove inserire il resoconto dell'analisi. Se è nulla non si genera resoconto.</param>
  ''' <param name="eer">Gli errori intercettati durante il calcolo.</param>
  ''' <returns>True in caso di successo, e False altrimenti.</returns>
  ''' <remarks>Il metodo sovrascrive CalcolaFs() sempre per qc per effettuare un calcolo diverso.</remarks>
  Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' Inizializza i dati
    Dim str As GeoTerreno

    ' Inizializza i dati
    If dp.QcStratoInd(iqc) >= 0 Then
      ' Every result slot for this layer is zeroed before any check. If the data checks fail or
      ' the soil liquefies, the method returns early, and zero friction is what callers then
      ' read instead of values from an earlier run. A negative layer index means no layer is
      ' linked to this reading, so there is nothing to clear.
      For icu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = 0
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = 0
      Next
    End If

    ' Controlla l'idoneita' dei dati per le Qs
    If ControllaDatiPerQs(dp, ida, iqc, 4, rel, eer) = False Then Return False

    ' Controlla liquefazione
    If dp.QcLiqOk(iqc) = False Then
      ' Liquefiable soil still counts as success. The friction slots stay at the zeros written
      ' above, and only an explanatory paragraph is added when a report is requested.
      If Not rel Is Nothing Then
        Dim rp As New RelEParagrafo(rel.Relazione)
        rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    ' Inizializza i dati
    str = dp.QcStrato(iqc)

    ' Esegue il calcolo della pressione limite per Qs
    For icu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1

      Dim fsc As Double
      Dim fst As Double

      Dim mz As Geo.TipoMatAttrito
      Dim tp As TipoPalo
      Dim tt As TipoTerreno

      mz = dp.QcMatAttritoQsc(iqc)
      tp = Me.CategoriaPalo
      If tp = TipoPalo.DaClassificazione Then
        ' An explicit pile category set on the method takes precedence. Only the automatic
        ' setting is resolved from the pile execution mode and the friction material of this
        ' reading.
        tp = TrovaCategoriaPalo(dp.Palo.Tipo, mz)
      End If
      tt = Me.CategoriaTerreno
      ' Automatic soil resolution needs a layer that exists and is loose soil. Otherwise the
      ' category stays unresolved and the friction for this reading becomes zero.
      If tt = TipoTerreno.DaClassificazione AndAlso Not (str Is Nothing) AndAlso str.Tipo = Geo.TipoTerreno.Terreno Then
        tt = TrovaCategoriaTerreno(str.ClasseTerreno)
      End If

      fsc = 0
      ' If either the pile category or the soil category is still unresolved, friction stays
      ' zero and no error is raised. This happens with an unrecognised execution mode, a missing
      ' layer, a layer that is not loose soil, or a soil that is neither coarse nor fine
      ' grained.
      If tt <> TipoTerreno.DaClassificazione AndAlso tp <> TipoPalo.DaClassificazione Then
        fsc = FsDaQc(tp, tt, dp.QcQcCpt(icu, iqc), Me.CoeffPortata)
      End If
      ' La portata è in trazione!
      fst = fsc * fsic.QsCoeffTraz

      dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = fsc
      dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = fst

    Next

    ' Esegue la relazione
    If Not rel Is Nothing Then

      ' Inizializza uno stile predefinito
      Dim sp As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim rp As New RelEParagrafo(rel.Relazione)

      ' With a single reading, each value is written together with its unit. With several
      ' readings, only the numbers are listed and the unit symbol is appended once after the
      ' list.
      If (dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero) = 1 Then
        rp.Inserisci("Alla quota di interesse si ha una resistenza alla punta q")
        rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" di ")
        rp.Inserisci(dp.QcQcCpt(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp)
      Else
        rp.Inserisci("Alla quota di interesse si riscontrano i seguenti valori di resistenza alla punta q")
        rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
        For k As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If k > 0 Then rp.Inserisci(", ")
          rp.Inserisci(dp.QcQcCpt(k, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp.OpzioniSimbolo)
      End If
      rp.Inserisci(". L'attrito palo-terreno è valutato come una frazione di questo valore, a cui " _
                   & "è applicato un limite superiore. ")
      If (dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero) = 1 Then
        rp.Inserisci("L'attrito laterale calcolato è ")
        rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp)
      Else
        rp.Inserisci("I valori di attrito laterale calcolati sono: ")
        For k As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If k > 0 Then rp.Inserisci(", ")
          rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(k, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, sp.OpzioniSimbolo)
      End If
      rp.Inserisci(".")

    End If

    Return True
  End Function

  ''' <summary>
  ''' Esegue il calcolo della portata laterale secondo il metodo.
  ''' </summary>
  ''' <param name="dp">I dati geotecnici.</param>
  ''' <param name="ist">L'indice dello strato.</param>
  ''' <param name="fsic">I fattori di sicurezza da usare.</param>
  ''' <param name="orel">Le opzioni per la relazione. Può essere nullo per non generare resoconti.</param>
  ''' <param name="eer">Gestore degli errori.</param>
  ''' <returns>True in caso di successo, e False altrimenti.</returns>
  Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim n As Integer

    ' Adatta l'indice Qc
    n = Me.CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.BustamanteGianeselli, 4, fsic, orel, eer)
    ' A negative count from the first step signals failure. The same count is then passed to the
    ' summing and reporting steps.
    If n < 0 Then Return False

    ' Somma i contributi
    If Me.CalcolaQsConSommaFs2(dp, ist, n, fsic, orel, eer) = False Then Return False

    ' Mostra il calcolo 
    Return Me.CalcolaQsConSommaFs3(dp, ist, n, fsic, orel, eer)
  End Function

#End Region

#Region "IGeoRegola"

  ''' <summary>
  ''' Determina se il metodo viene indicato, date le codizioni specificate.
  ''' </summary>
  ''' <param name="dp">Dati geotecnici.</param>
  ''' <param name="ist">Strato da controllare.</param>
  ''' <param name="cdd">True se deve controllare la disponibilita' dei dati.</param>
  ''' <param name="rl">Relazione in cui inserire i dettagli.</param>
  ''' <returns>True/False se il metodo viene indicato.</returns>
  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

    ' The method name is written to the report first, so every later message follows it.
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

    Dim t As Geo.MCalIndicazione

    'controllo sul terreno da caricare correttamente
    Dim terreno As GeoTerreno = dp.StTerreno(ist)
    If (terreno Is Nothing) Then
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' Rock and other non-loose materials are rejected here, before the classification based
    ' check runs.
    If terreno.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' Determina se il metodo viene indicato in base alla classificazione del terreno
    t = Indicato(dp.Palo.Tipo, terreno.ClasseTerreno)

    ' Mostra un messaggio nella relazione
    GeoPalo.AggiungiTestoRelIdoneita(t, rl)

    ' Controlla che siano definite delle prove penetrometriche
    If cdd AndAlso dp.ProvaCPTNumero <= 0 Then
      GeoPalo.AggiungiTestoRelErrore("Non sono definite prove CPT.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    Return t
  End Function

  ''' <summary>
  ''' Imposta il metodo sulla base di una valutazione "qualitativa" nell'intervallo 0 -5
  ''' </summary>
  ''' <param name="dp">Dati geotecnici.</param>
  ''' <param name="ist">Strato da controllare.</param>
  ''' <param name="liv">Il livello qualitativo di analisi</param>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    ' The quality level is mapped onto the 0 to 1 weight range. Both categories go back to
    ' automatic resolution from the classification.
    Me.m_cp = Util.CalcolaLivello(0, 1, liv)
    Me.m_tp = TipoPalo.DaClassificazione
    Me.m_tt = TipoTerreno.DaClassificazione
  End Sub

  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' When ns is True, the bare method name is returned. Otherwise the name is quoted inside a
    ' sentence.
    If ns Then
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", Nome())
    End If
  End Function

  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    ' When ino is True, the method name is prefixed to the description.
    If ino Then
      Return "Metodo " & Nome() & ". " & Descrizione()
    Else
      Return Descrizione()
    End If
  End Function

#End Region

#Region "IConErrori"

  ''' <summary>
  ''' Controlla la correttezza dei parametri geotecnici.
  ''' </summary>
  ''' <param name="aee">Gestore degli errori.</param>
  ''' <returns>Il numero di errori riscontrati.</returns>
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' Only errors added by this check are counted, by taking the difference with the count that
    ' existed before it.
    Dim nerr As Integer = aee.NumeroErrori

    ' Controlla il peso della resistenza minima
    If m_cp < 0 OrElse m_cp > 1 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Peso portata (inferiore-superiore) non valido", Nothing, aee)
    End If

    Return aee.NumeroErrori - nerr
  End Function

#End Region

#Region "ICloneable"

  Public Overrides Function Clone() As GeoPaloMetQs
    Return New GeoPaloMetQsBustamanteGianeselli(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    ' Base state is compared first, then the weight and both categories.
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoPaloMetQsBustamanteGianeselli Then Return False

    Dim mp As GeoPaloMetQsBustamanteGianeselli = DirectCast(obj, GeoPaloMetQsBustamanteGianeselli)

    If m_cp <> mp.m_cp Then Return False
    If m_tp <> mp.m_tp Then Return False
    If m_tt <> mp.m_tt Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsBustamanteGianeselli, ByVal b As GeoPaloMetQsBustamanteGianeselli) As Boolean
    ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is False.
    If a Is Nothing Then
      Return b Is Nothing
    Else
      Return a.Equals(b)
    End If
  End Operator

  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsBustamanteGianeselli, ByVal b As GeoPaloMetQsBustamanteGianeselli) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "IXmlSerializzabile"

  ''' <summary>
  ''' Inserisce le informazioni dell'oggetto nel flusso XML specificato.
  ''' </summary>
  ''' <param name="wrt">Il flusso dove inserire le informazioni.</param>
  ''' <param name="ns_uri">Il namespace dell'elemento.</param>
  Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetQsBustamanteGianeselli", ns_uri)

    ' The version must be the first attribute written, because reading requires it as the first
    ' attribute.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteAttributeString("cp", ns_uri, XmlConvert.ToString(m_cp))
    ' Categories are stored as integer values. Renumbering or reordering either enum changes the
    ' meaning of files already saved.
    wrt.WriteAttributeString("tp", ns_uri, XmlConvert.ToString(CInt(m_tp)))
    wrt.WriteAttributeString("tt", ns_uri, XmlConvert.ToString(CInt(m_tt)))

    ' Base data is nested as a child element inside this element. It is written after the
    ' attributes and read back from the first child element.
    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Estrae le informazioni dell'oggetto dal flusso XML specificato.
  ''' </summary>
  ''' <param name="rdr">Il flusso da cui estrarre le informazioni.</param>
  ''' <param name="ns_uri">Il namespace dell'elemento.</param>
  Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    If (rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsBustamanteGianeselli") Then
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsBustamanteGianeselli", rdr.LocalName)
    End If

    ' Reading requires the version as the first attribute and accepts only 1.0.
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsBustamanteGianeselli", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("GeoPaloMetQsBustamanteGianeselli", rdr.Value)
    End If

    ' The loop starts on the version attribute, which no case matches. Unknown attributes are
    ' skipped, and missing ones leave the current values unchanged.
    Do
      Select Case rdr.LocalName
        Case "cp" : m_cp = XmlConvert.ToDouble(rdr.Value)
        Case "tp" : m_tp = CType(XmlConvert.ToInt32(rdr.Value), TipoPalo)
        Case "tt" : m_tt = CType(XmlConvert.ToInt32(rdr.Value), TipoTerreno)
      End Select
    Loop While rdr.MoveToNextAttribute

    'passa al primo elemento "padre"
    rdr.MoveToElement()

    Dim p As Integer = rdr.Depth
    rdr.Read()
    ' An element with no content returns here, and the base data is not read.
    If rdr.Depth <= p Then
      Exit Sub
    End If

    Do
      If rdr.NodeType = XmlNodeType.Element Then
        ' Only the first child element is handed to the base class. The reader is then moved out
        ' to the depth of this element.
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, p)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > p
  End Sub

  ''' <summary>
  ''' Restituisce il nome dell'elemento XML legato alla classe.
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso per il namespace.</param>
  ''' <returns>Il nome dell'elemento associato alla classe.</returns>
  Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' The returned name must match the element name written and checked during serialisation.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQsBustamanteGianeselli"
    Else
      Return ns_prefix & ":GeoPaloMetQsBustamanteGianeselli"
    End If
  End Function

#End Region

End Class
