' Collects the pile-design helpers that the calculation methods share. Enum-keyed dispatchers
' return the name, description, report text and suitability of each base, shaft, transverse,
' reaction-modulus and anchorage method. Option classes hold report settings, calculation
' coefficients and seismic parameters, and each can check itself. Calculation routines drive
' per-layer method objects over a GeoDatiPalo: ImpostaMetodi chooses the methods per layer,
' CalcolaPortate fills dp.Portate, and CalcolaCurvaDiMobilitazione then reads the partial
' capacities and s/D ratios left by that step. Report output goes into orel.Relazione when an
' OpzRelazione is supplied and is skipped when orel is Nothing, while small Friend helpers format
' report text and pick the least favourable computed value.
Imports System.Drawing

''' <summary>
''' As a Module, every member is shared and callable without qualification. The module declares no
''' fields of its own, so all state lives in the option objects and in the GeoDatiPalo passed in.
''' </summary>
Public Module GeoPalo
#Region "Metodi"
#Region "Metodi Qb"
  ''' <summary>Notifica il nome di un metodo.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  Public Function QbNome(ByVal mqb As Geo.MCalPaloQb) As String
    'QB
    Select Case mqb
      ' Maps the base-capacity enum onto the static Nome of the matching method type. Any value
      ' not listed, including a disabled choice, falls to GeoPaloMetQbDisattivo, so a new enum
      ' member shows as the disabled method until a case is added for it.
      Case Geo.MCalPaloQb.Assegnato
        Return GeoPaloMetQbAssegnato.Nome
      Case Geo.MCalPaloQb.Vesic
        Return GeoPaloMetQbVesic.Nome
      Case Geo.MCalPaloQb.ProvaSPT
        Return GeoPaloMetQbProvaSPT.Nome
      Case Geo.MCalPaloQb.ProvaCPT
        Return GeoPaloMetQbProvaCPT.Nome
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta
        Return GeoPaloMetQbJamLan.Nome
      Case Geo.MCalPaloQb.ReeseONeill
        Return GeoPaloMetQbReeseONeill.Nome
      Case Geo.MCalPaloQb.Berezantzev
        Return GeoPaloMetQbBerezantzev.Nome
      Case Geo.MCalPaloQb.Coesivo
        Return GeoPaloMetQbCoesivo.Nome
      Case Geo.MCalPaloQb.AGI
        Return GeoPaloMetQbAgi.Nome
      Case Geo.MCalPaloQb.Roccia
        Return GeoPaloMetQbRoccia.Nome
      Case Geo.MCalPaloQb.Avvitato
        Return GeoPaloMetQbAvvitato.Nome
      Case Else
        Return GeoPaloMetQbDisattivo.Nome
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  Public Function QbDescrizione(ByVal mqb As Geo.MCalPaloQb) As String
    'QB
    Select Case mqb
      ' Uses the same mapping as QbNome but returns the plain-text description. Keep both case
      ' lists aligned so a method's name and description always come from the same type.
      Case Geo.MCalPaloQb.Assegnato
        Return GeoPaloMetQbAssegnato.Descrizione
      Case Geo.MCalPaloQb.Vesic
        Return GeoPaloMetQbVesic.Descrizione
      Case Geo.MCalPaloQb.ProvaSPT
        Return GeoPaloMetQbProvaSPT.Descrizione
      Case Geo.MCalPaloQb.ProvaCPT
        Return GeoPaloMetQbProvaCPT.Descrizione
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta
        Return GeoPaloMetQbJamLan.Descrizione
      Case Geo.MCalPaloQb.ReeseONeill
        Return GeoPaloMetQbReeseONeill.Descrizione
      Case Geo.MCalPaloQb.Berezantzev
        Return GeoPaloMetQbBerezantzev.Descrizione
      Case Geo.MCalPaloQb.Coesivo
        Return GeoPaloMetQbCoesivo.Descrizione
      Case Geo.MCalPaloQb.AGI
        Return GeoPaloMetQbAgi.Descrizione
      Case Geo.MCalPaloQb.Roccia
        Return GeoPaloMetQbRoccia.Descrizione
      Case Geo.MCalPaloQb.Avvitato
        Return GeoPaloMetQbAvvitato.Descrizione
      Case Else
        Return GeoPaloMetQbDisattivo.Descrizione
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="rl">Relazione.</param>
  Public Sub QbDescrizione(ByVal mqb As Geo.MCalPaloQb, ByVal rl As IRelInsElementi)
    'QB
    Select Case mqb
      ' This overload writes the description straight into the report target rl instead of
      ' returning text. The selected method type decides which elements it appends.
      Case Geo.MCalPaloQb.Assegnato
        GeoPaloMetQbAssegnato.Descrizione(rl)
      Case Geo.MCalPaloQb.Vesic
        GeoPaloMetQbVesic.Descrizione(rl)
      Case Geo.MCalPaloQb.ProvaSPT
        GeoPaloMetQbProvaSPT.Descrizione(rl)
      Case Geo.MCalPaloQb.ProvaCPT
        GeoPaloMetQbProvaCPT.Descrizione(rl)
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta
        GeoPaloMetQbJamLan.Descrizione(rl)
      Case Geo.MCalPaloQb.ReeseONeill
        GeoPaloMetQbReeseONeill.Descrizione(rl)
      Case Geo.MCalPaloQb.Berezantzev
        GeoPaloMetQbBerezantzev.Descrizione(rl)
      Case Geo.MCalPaloQb.Coesivo
        GeoPaloMetQbCoesivo.Descrizione(rl)
      Case Geo.MCalPaloQb.AGI
        GeoPaloMetQbAgi.Descrizione(rl)
      Case Geo.MCalPaloQb.Roccia
        GeoPaloMetQbRoccia.Descrizione(rl)
      Case Geo.MCalPaloQb.Avvitato
        GeoPaloMetQbAvvitato.Descrizione(rl)
      Case Else
        GeoPaloMetQbDisattivo.Descrizione(rl)
    End Select
  End Sub
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="ct">Tipo di terreno.</param>
  Public Function QbIndicato(ByVal mqb As Geo.MCalPaloQb, ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    'QB
    Select Case mqb
      ' Suitability is judged from the pile execution mode and the soil class. The resulting
      ' MCalIndicazione is what AggiungiTestoIdoneita renders as Indicato, Cautela or Non
      ' indicato.
      Case Geo.MCalPaloQb.Assegnato
        Return GeoPaloMetQbAssegnato.Indicato(ms, ct)
      Case Geo.MCalPaloQb.Vesic
        Return GeoPaloMetQbVesic.Indicato(ms, ct)
      Case Geo.MCalPaloQb.ProvaSPT
        ' The SPT and CPT checks take extra arguments. Here the soil typology is fixed to
        ' DaClassificazione, because this overload has only a GeoClasseTerreno to go on.
        Return GeoPaloMetQbProvaSPT.Indicato(ms, ct, GeoPaloMetQbProvaSPT.TipologiaTerreno.DaClassificazione)
      Case Geo.MCalPaloQb.ProvaCPT
        ' The CPT check also receives the fixed value 1.0 as its third argument. A caller that
        ' needs a different value must call GeoPaloMetQbProvaCPT.Indicato directly.
        Return GeoPaloMetQbProvaCPT.Indicato(ms, ct, 1.0#, GeoPaloMetQbProvaCPT.TipologiaTerreno.DaClassificazione)
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta
        Return GeoPaloMetQbJamLan.Indicato(ms, ct)
      Case Geo.MCalPaloQb.ReeseONeill
        Return GeoPaloMetQbReeseONeill.Indicato(ms, ct)
      Case Geo.MCalPaloQb.Berezantzev
        Return GeoPaloMetQbBerezantzev.Indicato(ms, ct)
      Case Geo.MCalPaloQb.Coesivo
        Return GeoPaloMetQbCoesivo.Indicato(ms, ct)
      Case Geo.MCalPaloQb.AGI
        Return GeoPaloMetQbAgi.Indicato(ms, ct)
      Case Geo.MCalPaloQb.Roccia
        Return GeoPaloMetQbRoccia.Indicato(ms, ct)
      Case Geo.MCalPaloQb.Avvitato
        Return GeoPaloMetQbAvvitato.Indicato(ms, ct)
      Case Else
        Return GeoPaloMetQbDisattivo.Indicato(ms, ct)
    End Select
  End Function
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="cr">Tipo di roccia.</param>
  Public Function QbIndicato(ByVal mqb As Geo.MCalPaloQb, ByVal ms As Geo.ModEsecPalo, ByVal cr As GeoClasseRoccia) As Geo.MCalIndicazione
    'QB
    Select Case mqb
      ' In the rock overload every method, SPT and CPT included, takes just the execution mode and
      ' the rock class, so no typology argument is passed.
      Case Geo.MCalPaloQb.Assegnato
        Return GeoPaloMetQbAssegnato.Indicato(ms, cr)
      Case Geo.MCalPaloQb.Vesic
        Return GeoPaloMetQbVesic.Indicato(ms, cr)
      Case Geo.MCalPaloQb.ProvaSPT
        Return GeoPaloMetQbProvaSPT.Indicato(ms, cr)
      Case Geo.MCalPaloQb.ProvaCPT
        Return GeoPaloMetQbProvaCPT.Indicato(ms, cr)
      Case Geo.MCalPaloQb.JamiolkowskiLancellotta
        Return GeoPaloMetQbJamLan.Indicato(ms, cr)
      Case Geo.MCalPaloQb.ReeseONeill
        Return GeoPaloMetQbReeseONeill.Indicato(ms, cr)
      Case Geo.MCalPaloQb.Berezantzev
        Return GeoPaloMetQbBerezantzev.Indicato(ms, cr)
      Case Geo.MCalPaloQb.Coesivo
        Return GeoPaloMetQbCoesivo.Indicato(ms, cr)
      Case Geo.MCalPaloQb.AGI
        Return GeoPaloMetQbAgi.Indicato(ms, cr)
      Case Geo.MCalPaloQb.Roccia
        Return GeoPaloMetQbRoccia.Indicato(ms, cr)
      Case Geo.MCalPaloQb.Avvitato
        Return GeoPaloMetQbAvvitato.Indicato(ms, cr)
      Case Else
        Return GeoPaloMetQbDisattivo.Indicato(ms, cr)
    End Select
  End Function
#End Region
#Region "Metodi Qs"
  ''' <summary>Notifica il nome di un metodo.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  Public Function QsNome(ByVal mqs As Geo.MCalPaloQs) As String
    'QS
    Select Case mqs
      ' Shaft-friction counterpart of QbNome, covering fifteen named methods. Any unlisted value
      ' maps to GeoPaloMetQsDisattivo.
      Case Geo.MCalPaloQs.Assegnato
        Return GeoPaloMetQsAssegnato.Nome
      Case Geo.MCalPaloQs.Generale
        Return GeoPaloMetQsGenerale.Nome
      Case Geo.MCalPaloQs.Kulhavy
        Return GeoPaloMetQsKulhavy.Nome
      Case Geo.MCalPaloQs.Meyerhof
        Return GeoPaloMetQsMeyerhof.Nome
      Case Geo.MCalPaloQs.DeBeer
        Return GeoPaloMetQsDeBeer.Nome
      Case Geo.MCalPaloQs.Reese
        Return GeoPaloMetQsReese.Nome
      Case Geo.MCalPaloQs.ReeseONeill
        Return GeoPaloMetQsReeseONeill.Nome
      Case Geo.MCalPaloQs.Meardi
        Return GeoPaloMetQsMeardi.Nome
      Case Geo.MCalPaloQs.MetodoAlfa
        Return GeoPaloMetQsAlfa.Nome
      Case Geo.MCalPaloQs.MetodoBeta
        Return GeoPaloMetQsBeta.Nome
      Case Geo.MCalPaloQs.BustamanteDoix
        Return GeoPaloMetQsBustamanteDoix.Nome
      Case Geo.MCalPaloQs.AGI
        Return GeoPaloMetQsAgi.Nome
      Case Geo.MCalPaloQs.Roccia
        Return GeoPaloMetQsRoccia.Nome
      Case Geo.MCalPaloQs.Avvitato
        Return GeoPaloMetQsAvvitato.Nome
      Case Geo.MCalPaloQs.BustamanteGianeselli
        Return GeoPaloMetQsBustamanteGianeselli.Nome
      Case Else
        Return GeoPaloMetQsDisattivo.Nome
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  Public Function QsDescrizione(ByVal mqs As Geo.MCalPaloQs) As String
    'QS
    Select Case mqs
      ' The case order differs from QsNome (BustamanteGianeselli comes before Avvitato). This has
      ' no effect, because Select Case matches by value, not by position.
      Case Geo.MCalPaloQs.Assegnato
        Return GeoPaloMetQsAssegnato.Descrizione
      Case Geo.MCalPaloQs.Generale
        Return GeoPaloMetQsGenerale.Descrizione
      Case Geo.MCalPaloQs.Kulhavy
        Return GeoPaloMetQsKulhavy.Descrizione
      Case Geo.MCalPaloQs.Meyerhof
        Return GeoPaloMetQsMeyerhof.Descrizione
      Case Geo.MCalPaloQs.DeBeer
        Return GeoPaloMetQsDeBeer.Descrizione
      Case Geo.MCalPaloQs.Reese
        Return GeoPaloMetQsReese.Descrizione
      Case Geo.MCalPaloQs.ReeseONeill
        Return GeoPaloMetQsReeseONeill.Descrizione
      Case Geo.MCalPaloQs.Meardi
        Return GeoPaloMetQsMeardi.Descrizione
      Case Geo.MCalPaloQs.MetodoAlfa
        Return GeoPaloMetQsAlfa.Descrizione
      Case Geo.MCalPaloQs.MetodoBeta
        Return GeoPaloMetQsBeta.Descrizione
      Case Geo.MCalPaloQs.BustamanteDoix
        Return GeoPaloMetQsBustamanteDoix.Descrizione
      Case Geo.MCalPaloQs.AGI
        Return GeoPaloMetQsAgi.Descrizione
      Case Geo.MCalPaloQs.Roccia
        Return GeoPaloMetQsRoccia.Descrizione
      Case Geo.MCalPaloQs.BustamanteGianeselli
        Return GeoPaloMetQsBustamanteGianeselli.Descrizione
      Case Geo.MCalPaloQs.Avvitato
        Return GeoPaloMetQsAvvitato.Descrizione
      Case Else
        Return GeoPaloMetQsDisattivo.Descrizione
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="rl">Relazione.</param>
  Public Sub QsDescrizione(ByVal mqs As Geo.MCalPaloQs, ByVal rl As IRelInsElementi)
    'QS
    Select Case mqs
      ' Writes the chosen shaft method's description into rl. The type is selected exactly as in
      ' the string-returning QsDescrizione.
      Case Geo.MCalPaloQs.Assegnato
        GeoPaloMetQsAssegnato.Descrizione(rl)
      Case Geo.MCalPaloQs.Generale
        GeoPaloMetQsGenerale.Descrizione(rl)
      Case Geo.MCalPaloQs.Kulhavy
        GeoPaloMetQsKulhavy.Descrizione(rl)
      Case Geo.MCalPaloQs.Meyerhof
        GeoPaloMetQsMeyerhof.Descrizione(rl)
      Case Geo.MCalPaloQs.DeBeer
        GeoPaloMetQsDeBeer.Descrizione(rl)
      Case Geo.MCalPaloQs.Reese
        GeoPaloMetQsReese.Descrizione(rl)
      Case Geo.MCalPaloQs.ReeseONeill
        GeoPaloMetQsReeseONeill.Descrizione(rl)
      Case Geo.MCalPaloQs.Meardi
        GeoPaloMetQsMeardi.Descrizione(rl)
      Case Geo.MCalPaloQs.MetodoAlfa
        GeoPaloMetQsAlfa.Descrizione(rl)
      Case Geo.MCalPaloQs.MetodoBeta
        GeoPaloMetQsBeta.Descrizione(rl)
      Case Geo.MCalPaloQs.BustamanteDoix
        GeoPaloMetQsBustamanteDoix.Descrizione(rl)
      Case Geo.MCalPaloQs.AGI
        GeoPaloMetQsAgi.Descrizione(rl)
      Case Geo.MCalPaloQs.Roccia
        GeoPaloMetQsRoccia.Descrizione(rl)
      Case Geo.MCalPaloQs.Avvitato
        GeoPaloMetQsAvvitato.Descrizione(rl)
      Case Geo.MCalPaloQs.BustamanteGianeselli
        GeoPaloMetQsBustamanteGianeselli.Descrizione(rl)
      Case Else
        GeoPaloMetQsDisattivo.Descrizione(rl)
    End Select
  End Sub
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="ct">Tipo di terreno.</param>
  Public Function QsIndicato(ByVal mqs As Geo.MCalPaloQs, ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    'QS
    Select Case mqs
      ' Each shaft method judges itself from the execution mode and the soil class alone. Unlike
      ' the base SPT/CPT checks, no extra argument is supplied here.
      Case Geo.MCalPaloQs.Assegnato
        Return GeoPaloMetQsAssegnato.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Generale
        Return GeoPaloMetQsGenerale.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Kulhavy
        Return GeoPaloMetQsKulhavy.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Meyerhof
        Return GeoPaloMetQsMeyerhof.Indicato(ms, ct)
      Case Geo.MCalPaloQs.DeBeer
        Return GeoPaloMetQsDeBeer.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Reese
        Return GeoPaloMetQsReese.Indicato(ms, ct)
      Case Geo.MCalPaloQs.ReeseONeill
        Return GeoPaloMetQsReeseONeill.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Meardi
        Return GeoPaloMetQsMeardi.Indicato(ms, ct)
      Case Geo.MCalPaloQs.MetodoAlfa
        Return GeoPaloMetQsAlfa.Indicato(ms, ct)
      Case Geo.MCalPaloQs.MetodoBeta
        Return GeoPaloMetQsBeta.Indicato(ms, ct)
      Case Geo.MCalPaloQs.BustamanteDoix
        Return GeoPaloMetQsBustamanteDoix.Indicato(ms, ct)
      Case Geo.MCalPaloQs.AGI
        Return GeoPaloMetQsAgi.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Roccia
        Return GeoPaloMetQsRoccia.Indicato(ms, ct)
      Case Geo.MCalPaloQs.Avvitato
        Return GeoPaloMetQsAvvitato.Indicato(ms, ct)
      Case Geo.MCalPaloQs.BustamanteGianeselli
        Return GeoPaloMetQsBustamanteGianeselli.Indicato(ms, ct)
      Case Else
        Return GeoPaloMetQsDisattivo.Indicato(ms, ct)
    End Select
  End Function
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="cr">Tipo di roccia.</param>
  Public Function QsIndicato(ByVal mqs As Geo.MCalPaloQs, ByVal ms As Geo.ModEsecPalo, ByVal cr As GeoClasseRoccia) As Geo.MCalIndicazione
    'QS
    Select Case mqs
      ' Takes a GeoClasseRoccia instead of a soil class. Overload resolution on the type of the
      ' third argument picks this version.
      Case Geo.MCalPaloQs.Assegnato
        Return GeoPaloMetQsAssegnato.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Generale
        Return GeoPaloMetQsGenerale.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Kulhavy
        Return GeoPaloMetQsKulhavy.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Meyerhof
        Return GeoPaloMetQsMeyerhof.Indicato(ms, cr)
      Case Geo.MCalPaloQs.DeBeer
        Return GeoPaloMetQsDeBeer.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Reese
        Return GeoPaloMetQsReese.Indicato(ms, cr)
      Case Geo.MCalPaloQs.ReeseONeill
        Return GeoPaloMetQsReeseONeill.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Meardi
        Return GeoPaloMetQsMeardi.Indicato(ms, cr)
      Case Geo.MCalPaloQs.MetodoAlfa
        Return GeoPaloMetQsAlfa.Indicato(ms, cr)
      Case Geo.MCalPaloQs.MetodoBeta
        Return GeoPaloMetQsBeta.Indicato(ms, cr)
      Case Geo.MCalPaloQs.BustamanteDoix
        Return GeoPaloMetQsBustamanteDoix.Indicato(ms, cr)
      Case Geo.MCalPaloQs.AGI
        Return GeoPaloMetQsAgi.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Roccia
        Return GeoPaloMetQsRoccia.Indicato(ms, cr)
      Case Geo.MCalPaloQs.Avvitato
        Return GeoPaloMetQsAvvitato.Indicato(ms, cr)
      Case Geo.MCalPaloQs.BustamanteGianeselli
        Return GeoPaloMetQsBustamanteGianeselli.Indicato(ms, cr)
      Case Else
        Return GeoPaloMetQsDisattivo.Indicato(ms, cr)
    End Select
  End Function
#End Region
#Region "Metodi Tr"
  ''' <summary>Notifica il nome di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  Public Function TrNome(ByVal mpl As Geo.MCalPaloTr) As String
    'Tr
    Select Case mpl
      ' The transverse-resistance methods are Assegnato, Coesivo, BrinchHansen and Broms. Any
      ' other value, including a disabled one, reports the name of GeoPaloMetTrDisattivo.
      Case Geo.MCalPaloTr.Assegnato
        Return GeoPaloMetTrAssegnato.Nome
      Case Geo.MCalPaloTr.Coesivo
        Return GeoPaloMetTrCoesivo.Nome
      Case Geo.MCalPaloTr.BrinchHansen
        Return GeoPaloMetTrBrinchHansen.Nome
      Case Geo.MCalPaloTr.Broms
        Return GeoPaloMetTrBroms.Nome
      Case Else
        Return GeoPaloMetTrDisattivo.Nome
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  Public Function TrDescrizione(ByVal mpl As Geo.MCalPaloTr) As String
    'Tr
    Select Case mpl
      ' Returns the description text. Keep these cases in step with TrNome.
      Case Geo.MCalPaloTr.Assegnato
        Return GeoPaloMetTrAssegnato.Descrizione
      Case Geo.MCalPaloTr.Coesivo
        Return GeoPaloMetTrCoesivo.Descrizione
      Case Geo.MCalPaloTr.BrinchHansen
        Return GeoPaloMetTrBrinchHansen.Descrizione
      Case Geo.MCalPaloTr.Broms
        Return GeoPaloMetTrBroms.Descrizione
      Case Else
        Return GeoPaloMetTrDisattivo.Descrizione
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="rl">Relazione.</param>
  Public Sub TrDescrizione(ByVal mpl As Geo.MCalPaloTr, ByVal rl As IRelInsElementi)
    'Tr
    Select Case mpl
      ' Report overload: the selected type appends its own description to rl.
      Case Geo.MCalPaloTr.Assegnato
        GeoPaloMetTrAssegnato.Descrizione(rl)
      Case Geo.MCalPaloTr.Coesivo
        GeoPaloMetTrCoesivo.Descrizione(rl)
      Case Geo.MCalPaloTr.BrinchHansen
        GeoPaloMetTrBrinchHansen.Descrizione(rl)
      Case Geo.MCalPaloTr.Broms
        GeoPaloMetTrBroms.Descrizione(rl)
      Case Else
        GeoPaloMetTrDisattivo.Descrizione(rl)
    End Select
  End Sub
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="ct">Tipo di terreno.</param>
  Public Function TrIndicato(ByVal mpl As Geo.MCalPaloTr, ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    'Tr
    Select Case mpl
      ' Gives the transverse suitability for a soil class. Out-of-range values defer to the
      ' disabled method's own verdict instead of raising an error.
      Case Geo.MCalPaloTr.Assegnato
        Return GeoPaloMetTrAssegnato.Indicato(ms, ct)
      Case Geo.MCalPaloTr.Coesivo
        Return GeoPaloMetTrCoesivo.Indicato(ms, ct)
      Case Geo.MCalPaloTr.BrinchHansen
        Return GeoPaloMetTrBrinchHansen.Indicato(ms, ct)
      Case Geo.MCalPaloTr.Broms
        Return GeoPaloMetTrBroms.Indicato(ms, ct)
      Case Else
        Return GeoPaloMetTrDisattivo.Indicato(ms, ct)
    End Select
  End Function
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="cr">Tipo di roccia.</param>
  Public Function TrIndicato(ByVal mpl As Geo.MCalPaloTr, ByVal ms As Geo.ModEsecPalo, ByVal cr As GeoClasseRoccia) As Geo.MCalIndicazione
    'Tr
    Select Case mpl
      ' Same dispatch as the soil overload, but against a rock class.
      Case Geo.MCalPaloTr.Assegnato
        Return GeoPaloMetTrAssegnato.Indicato(ms, cr)
      Case Geo.MCalPaloTr.Coesivo
        Return GeoPaloMetTrCoesivo.Indicato(ms, cr)
      Case Geo.MCalPaloTr.BrinchHansen
        Return GeoPaloMetTrBrinchHansen.Indicato(ms, cr)
      Case Geo.MCalPaloTr.Broms
        Return GeoPaloMetTrBroms.Indicato(ms, cr)
      Case Else
        Return GeoPaloMetTrDisattivo.Indicato(ms, cr)
    End Select
  End Function
#End Region
#Region "Metodi Ks"
  ''' <summary>Notifica il nome di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  Public Function KsNome(ByVal mpl As Geo.MCalPaloKs) As String
    'KS
    Select Case mpl
      ' The reaction-modulus methods are Assegnato, Lineare and PalmerThompson. The fallback is
      ' GeoPaloMetKsDisattivo.
      Case Geo.MCalPaloKs.Assegnato
        Return GeoPaloMetKsAssegnato.Nome
      Case Geo.MCalPaloKs.Lineare
        Return GeoPaloMetKsLineare.Nome
      Case Geo.MCalPaloKs.PalmerThompson
        Return GeoPaloMetKsPalmerThompson.Nome
      Case Else
        Return GeoPaloMetKsDisattivo.Nome
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  Public Function KsDescrizione(ByVal mpl As Geo.MCalPaloKs) As String
    'KS
    Select Case mpl
      ' Returns the description text of the reaction-modulus method, selected as in KsNome.
      Case Geo.MCalPaloKs.Assegnato
        Return GeoPaloMetKsAssegnato.Descrizione
      Case Geo.MCalPaloKs.Lineare
        Return GeoPaloMetKsLineare.Descrizione
      Case Geo.MCalPaloKs.PalmerThompson
        Return GeoPaloMetKsPalmerThompson.Descrizione
      Case Else
        Return GeoPaloMetKsDisattivo.Descrizione
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="rl">Relazione.</param>
  Public Sub KsDescrizione(ByVal mpl As Geo.MCalPaloKs, ByVal rl As IRelInsElementi)
    'KS
    Select Case mpl
      ' Writes the reaction-modulus description into rl.
      Case Geo.MCalPaloKs.Assegnato
        GeoPaloMetKsAssegnato.Descrizione(rl)
      Case Geo.MCalPaloKs.Lineare
        GeoPaloMetKsLineare.Descrizione(rl)
      Case Geo.MCalPaloKs.PalmerThompson
        GeoPaloMetKsPalmerThompson.Descrizione(rl)
      Case Else
        GeoPaloMetKsDisattivo.Descrizione(rl)
    End Select
  End Sub
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="ct">Tipo di terreno.</param>
  Public Function KsIndicato(ByVal mpl As Geo.MCalPaloKs, ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    'KS
    Select Case mpl
      ' Gives the suitability of the reaction-modulus method for a soil class.
      Case Geo.MCalPaloKs.Assegnato
        Return GeoPaloMetKsAssegnato.Indicato(ms, ct)
      Case Geo.MCalPaloKs.Lineare
        Return GeoPaloMetKsLineare.Indicato(ms, ct)
      Case Geo.MCalPaloKs.PalmerThompson
        Return GeoPaloMetKsPalmerThompson.Indicato(ms, ct)
      Case Else
        Return GeoPaloMetKsDisattivo.Indicato(ms, ct)
    End Select
  End Function
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="cr">Tipo di roccia.</param>
  Public Function KsIndicato(ByVal mpl As Geo.MCalPaloKs, ByVal ms As Geo.ModEsecPalo, ByVal cr As GeoClasseRoccia) As Geo.MCalIndicazione
    'KS
    Select Case mpl
      ' Gives the reaction-modulus suitability for a rock class.
      Case Geo.MCalPaloKs.Assegnato
        Return GeoPaloMetKsAssegnato.Indicato(ms, cr)
      Case Geo.MCalPaloKs.Lineare
        Return GeoPaloMetKsLineare.Indicato(ms, cr)
      Case Geo.MCalPaloKs.PalmerThompson
        Return GeoPaloMetKsPalmerThompson.Indicato(ms, cr)
      Case Else
        Return GeoPaloMetKsDisattivo.Indicato(ms, cr)
    End Select
  End Function
#End Region
#Region "Metodi Ra"
  ''' <summary>Notifica il nome di un metodo.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  Public Function RaNome(ByVal mra As Geo.MCalPaloRa) As String
    'Ra
    Select Case mra
      ' Anchorage methods. The enum member GhalyClemence maps to the type GeoPaloMetRaGhaly, so
      ' search by the type name when tracing it.
      Case Geo.MCalPaloRa.Assegnato
        Return GeoPaloMetRaAssegnato.Nome
      Case Geo.MCalPaloRa.MeyerhofAdams
        Return GeoPaloMetRaMeyerhofAdams.Nome
      Case Geo.MCalPaloRa.GhalyClemence
        Return GeoPaloMetRaGhaly.Nome
      Case Else
        Return GeoPaloMetRaDisattivo.Nome
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  Public Function RaDescrizione(ByVal mra As Geo.MCalPaloRa) As String
    'Ra
    Select Case mra
      ' Returns the description text, with the same mapping as RaNome.
      Case Geo.MCalPaloRa.Assegnato
        Return GeoPaloMetRaAssegnato.Descrizione
      Case Geo.MCalPaloRa.MeyerhofAdams
        Return GeoPaloMetRaMeyerhofAdams.Descrizione
      Case Geo.MCalPaloRa.GhalyClemence
        Return GeoPaloMetRaGhaly.Descrizione
      Case Else
        Return GeoPaloMetRaDisattivo.Descrizione
    End Select
  End Function
  ''' <summary>Notifica la descrizione completa di un metodo.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="rl">Relazione.</param>
  Public Sub RaDescrizione(ByVal mra As Geo.MCalPaloRa, ByVal rl As IRelInsElementi)
    'Ra
    Select Case mra
      ' Writes the anchorage description into rl.
      Case Geo.MCalPaloRa.Assegnato
        GeoPaloMetRaAssegnato.Descrizione(rl)
      Case Geo.MCalPaloRa.MeyerhofAdams
        GeoPaloMetRaMeyerhofAdams.Descrizione(rl)
      Case Geo.MCalPaloRa.GhalyClemence
        GeoPaloMetRaGhaly.Descrizione(rl)
      Case Else
        GeoPaloMetRaDisattivo.Descrizione(rl)
    End Select
  End Sub
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="ct">Tipo di terreno.</param>
  Public Function RaIndicato(ByVal mra As Geo.MCalPaloRa, ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    'Ra
    Select Case mra
      ' Gives the anchorage suitability for a soil class.
      Case Geo.MCalPaloRa.Assegnato
        Return GeoPaloMetRaAssegnato.Indicato(ms, ct)
      Case Geo.MCalPaloRa.MeyerhofAdams
        Return GeoPaloMetRaMeyerhofAdams.Indicato(ms, ct)
      Case Geo.MCalPaloRa.GhalyClemence
        Return GeoPaloMetRaGhaly.Indicato(ms, ct)
      Case Else
        Return GeoPaloMetRaDisattivo.Indicato(ms, ct)
    End Select
  End Function
  ''' <summary>Notifica il grado di idoneità del metodo.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="ms">Tipo di palo.</param>
  ''' <param name="cr">Tipo di roccia.</param>
  Public Function RaIndicato(ByVal mra As Geo.MCalPaloRa, ByVal ms As Geo.ModEsecPalo, ByVal cr As GeoClasseRoccia) As Geo.MCalIndicazione
    'Ra
    Select Case mra
      ' Gives the anchorage suitability for a rock class.
      Case Geo.MCalPaloRa.Assegnato
        Return GeoPaloMetRaAssegnato.Indicato(ms, cr)
      Case Geo.MCalPaloRa.MeyerhofAdams
        Return GeoPaloMetRaMeyerhofAdams.Indicato(ms, cr)
      Case Geo.MCalPaloRa.GhalyClemence
        Return GeoPaloMetRaGhaly.Indicato(ms, cr)
      Case Else
        Return GeoPaloMetRaDisattivo.Indicato(ms, cr)
    End Select
  End Function
#End Region
#End Region
#Region "Funzioni per relazioni"
#Region "Classi di impostazione"
  ''' <summary>Impostazioni per le relazioni.</summary>
  <Serializable()> _
  Public NotInheritable Class OpzRelazione
    ''' <summary>Riferimento alla relazione.</summary>
    Private m_rel As IRelInsElementi
    ''' <summary>Convenzioni ed unità di misura utilizzate per compilare i dati.</summary>
    Private m_umc As UMisConvenzioni
    ''' <summary>Unità di misura utilizzate.</summary>
    Private m_usp As UMisSistema
    ''' <summary>Dimensione delle immagini generate in relazione.</summary>
    Private m_dip As Int32
#Region "Costruttore"
#Region "Inizializza"
    ''' <summary>Inizializza la classe.</summary>
    Public Sub New(ByVal rel As IRelInsElementi)
      ' The report reference is stored as given, Nothing included. The routines in this module
      ' test orel for Nothing and then use orel.Relazione without a second check, so an
      ' OpzRelazione passed in is expected to carry a usable report.
      m_rel = rel
      'Convenzioni e unità predefinite
      m_umc = UMisConvenzioni.Predefinito
      ' Both unit settings start from their Predefinito values, and generated images default to
      ' 800 pixels. UMConvenzioni drives most formatted quantities, while UMSistema formats angles
      ' such as the friction angle in DescrizioneTerreno.
      m_usp = UMisSistema.Predefinito
      'Dimensione immagini
      m_dip = 800
    End Sub
#End Region
#End Region
#Region "Proprieta"
#Region "Relazione"
    ''' <summary>Riferimento alla relazione.</summary>
    Public Property Relazione() As IRelInsElementi
      Get
        Return m_rel
      End Get
      Set(ByVal value As IRelInsElementi)
        m_rel = value
      End Set
    End Property
#End Region
#Region "UMConvenzioni"
    ''' <summary>Convenzioni ed unità di misura utilizzate per compilare i dati.</summary>
    Public Property UMConvenzioni() As UMisConvenzioni
      Get
        Return m_umc
      End Get
      Set(ByVal value As UMisConvenzioni)
        m_umc = value
      End Set
    End Property
#End Region
#Region "UMSistema"
    ''' <summary>Unità di misura utilizzate per compilare i dati.</summary>
    Public Property UMSistema() As UMisSistema
      Get
        Return m_usp
      End Get
      Set(ByVal value As UMisSistema)
        m_usp = value
      End Set
    End Property
#End Region
#Region "PixelImmagini"
    ''' <summary>Dimensione delle immagini generate in relazione.</summary>
    Public Property PixelImmagini() As Int32
      Get
        ' No range check is applied. Any Int32, including zero or a negative value, is stored as
        ' given.
        Return m_dip
      End Get
      Set(ByVal value As Int32)
        m_dip = value
      End Set
    End Property
#End Region
#End Region
  End Class
  ''' <summary>Impostazioni che controllano i risultati del calcolo.</summary>
  <Serializable()> Public NotInheritable Class OpzCalcolo
    Implements IErrAutoDiagnosi
#Region "Variabili"
#Region "Attrito laterale in trazione"
    ''' <summary>Rapporto tra portata di attrito laterale per trazione e per compressione.</summary>
    Private m_qscit As Double
#End Region
#Region "Profondità massima di ogni punto"
    ''' <summary>Distanza massima tra le quote.</summary>
    Private m_dzmax As Double
#End Region
#Region "Coefficienti e correlazione per zona di influenza e disturbo"
    ''' <summary>Coefficiente superiore di zona di influenza della portata a compressione di base.</summary>
    Private m_qdnds As Double
    ''' <summary>Coefficiente inferiore di zona di influenza della portata a compressione di base.</summary>
    Private m_qdndi As Double
    ''' <summary>Coefficiente superiore di zona di influenza delle portate a compressione degli allargamenti anulari.</summary>
    Private m_qacnds As Double
    ''' <summary>Coefficiente inferiore di zona di influenza delle portate a compressione degli allargamenti anulari.</summary>
    Private m_qacndi As Double
    ''' <summary>Coefficiente di zona di disturbo delle portate a compressione degli allargamenti anulari.</summary>
    Private m_qanddsc As Double
    ''' <summary>Coefficiente di zona di disturbo delle resistenze ad estrazione degli allargamenti anulari.</summary>
    Private m_qanddst As Double
#End Region
#Region "Rapporto s/D per la completa mobilitazione"
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata di base dei pali (terreno non coesivo).</summary>
    Private m_sdbin0, m_sdbin1, m_sdbin2, m_sdbin3, m_sdbin4 As Double
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata di base dei pali (terreno coesivo).</summary>
    Private m_sdbic0, m_sdbic1, m_sdbic2, m_sdbic3, m_sdbic4 As Double
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata di base dei pali (roccia).</summary>
    Private m_sdbir0, m_sdbir1, m_sdbir2, m_sdbir3, m_sdbir4 As Double
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali (terreno non coesivo).</summary>
    Private m_sdsin0, m_sdsin1, m_sdsin2, m_sdsin3, m_sdsin4 As Double
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali (terreno coesivo).</summary>
    Private m_sdsic0, m_sdsic1, m_sdsic2, m_sdsic3, m_sdsic4 As Double
    ''' <summary>Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali (roccia).</summary>
    Private m_sdsir0, m_sdsir1, m_sdsir2, m_sdsir3, m_sdsir4 As Double
#End Region
#Region "Coefficienti parziali"
    ''' <summary>
    ''' Each Usa flag (m_aa, m_at, m_ai, m_ap, m_aia, m_ara) pairs with the coefficient set declared
    ''' just after it. A set is validated by Controlla and described by DescrizioneCoeffSicurezza
    ''' only while its flag is True.
    ''' </summary>
    Private m_aa As Boolean
    Private m_fa As Geo.FsAzioni
    Private m_at As Boolean
    Private m_ft As Geo.FsTerreno
    Private m_ai As Boolean
    Private m_fi As Geo.FsProve
    Private m_ap As Boolean
    Private m_fp As Geo.FsPalo
    Private m_aia As Boolean
    Private m_fia As Geo.FsProve
    Private m_ara As Boolean
    Private m_fra As Geo.FsAncoraggio
    ''' <summary>
    ''' Selects how CalcolaCurvaDiMobilitazione builds the curve: piecewise-linear from the s/D
    ''' ratios when False, or from each method's transfer curve when True. It defaults to False.
    ''' </summary>
    Private m_cta As Boolean
#End Region
#Region "Condizione sismiche"
    ''' <summary>Condizioni sismiche.</summary>
    Private m_as As Boolean
    ''' <summary>Parametri sismici.</summary>
    Private m_os As OpzSisma
#End Region
#End Region
#Region "Costruttori"
#Region "New"
    ''' <summary>Crea una nuova classe.</summary>
    Public Sub New()
      'Attrito laterale in trazione
      m_qscit = 0.7
      'Profondità massima di ogni punto
      m_dzmax = 5
      'Coefficienti e correlazione per zona di influenza
      m_qdnds = 2
      ' Influence-zone defaults are 2 for the upper and 1 for the lower coefficient, both for the
      ' base and for annular enlargements. Disturbance defaults are 3 for compression and 6 for
      ' extraction.
      m_qdndi = 1
      m_qacnds = 2
      m_qacndi = 1
      m_qanddsc = 3
      m_qanddst = 6
      'Rapporto s/D per la completa mobilitazione
      'Terreni non coesivi
      m_sdbin0 = 0.1
      ' Base s/D defaults for non-cohesive soil. The suffixes 0 to 4 correspond, in the indexed
      ' properties, to Infisso, Trivellato, ElicaContinua, Micropalo and Avvitato, giving 0.1,
      ' 0.3, 0.3, 0.1 and 0.1.
      m_sdbin1 = 0.3
      m_sdbin2 = 0.3
      m_sdbin3 = 0.1
      m_sdbin4 = 0.1
      'Terreni coesivi
      m_sdbic0 = 0.1
      ' The cohesive base ratios default to the same five values as the non-cohesive ones.
      m_sdbic1 = 0.3
      m_sdbic2 = 0.3
      m_sdbic3 = 0.1
      m_sdbic4 = 0.1
      'Rocce
      m_sdbir0 = 0.005
      ' The rock base ratio defaults to 0.005 for every execution mode.
      m_sdbir1 = 0.005
      m_sdbir2 = 0.005
      m_sdbir3 = 0.005
      m_sdbir4 = 0.005
      'Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali
      'Terreni non coesivi
      m_sdsin0 = 0.003
      ' Shaft s/D defaults follow the same mode order: 0.003, 0.005, 0.005, 0.004 and 0.003, for
      ' both non-cohesive and cohesive soil.
      m_sdsin1 = 0.005
      m_sdsin2 = 0.005
      m_sdsin3 = 0.004
      m_sdsin4 = 0.003
      'Terreni coesivi
      m_sdsic0 = 0.003
      m_sdsic1 = 0.005
      m_sdsic2 = 0.005
      m_sdsic3 = 0.004
      m_sdsic4 = 0.003
      'Rocce
      m_sdsir0 = 0.001
      ' The rock shaft ratio defaults to 0.001 for every execution mode.
      m_sdsir1 = 0.001
      m_sdsir2 = 0.001
      m_sdsir3 = 0.001
      m_sdsir4 = 0.001
      'Coefficienti parziali
      m_aa = False
      ' Each coefficient set is created with its default constructor and left disabled. Turning on
      ' a Usa flag later uses whatever values that set then holds.
      m_fa = New Geo.FsAzioni
      m_at = False
      m_ft = New Geo.FsTerreno
      m_ai = False
      m_fi = New Geo.FsProve
      m_ap = False
      m_fp = New Geo.FsPalo
      m_aia = False
      m_fia = New Geo.FsProve
      m_ara = False
      m_fra = New Geo.FsAncoraggio
      m_cta = False
      'Condizioni sismiche
      m_as = False
      ' The seismic options start as a fresh OpzSisma with no liquefaction method. They are
      ' ignored by Controlla while m_as is False.
      m_os = New OpzSisma
    End Sub
    ''' <summary>Crea una nuova classe copiando un'altra.</summary>
    ''' <param name="o">Classe da copiare.</param>
    Public Sub New(ByVal o As OpzCalcolo)
      'Attrito laterale in trazione
      m_qscit = o.m_qscit
      'Profondità massima di ogni punto
      m_dzmax = o.m_dzmax
      'Coefficienti e correlazione per zona di influenza
      m_qdnds = o.m_qdnds
      ' Scalar settings are copied field by field from o, so o must not be Nothing.
      m_qdndi = o.m_qdndi
      m_qacnds = o.m_qacnds
      m_qacndi = o.m_qacndi
      m_qanddsc = o.m_qanddsc
      m_qanddst = o.m_qanddst
      'Rapporto s/D per la completa mobilitazione
      'Terreni non coesivi
      m_sdbin0 = o.m_sdbin0
      m_sdbin1 = o.m_sdbin1
      m_sdbin2 = o.m_sdbin2
      m_sdbin3 = o.m_sdbin3
      m_sdbin4 = o.m_sdbin4
      'Terreni coesivi
      m_sdbic0 = o.m_sdbic0
      m_sdbic1 = o.m_sdbic1
      m_sdbic2 = o.m_sdbic2
      m_sdbic3 = o.m_sdbic3
      m_sdbic4 = o.m_sdbic4
      'Rocce
      m_sdbir0 = o.m_sdbir0
      m_sdbir1 = o.m_sdbir1
      m_sdbir2 = o.m_sdbir2
      m_sdbir3 = o.m_sdbir3
      m_sdbir4 = o.m_sdbir4
      'Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali
      'Terreni non coesivi
      m_sdsin0 = o.m_sdsin0
      m_sdsin1 = o.m_sdsin1
      m_sdsin2 = o.m_sdsin2
      m_sdsin3 = o.m_sdsin3
      m_sdsin4 = o.m_sdsin4
      'Terreni coesivi
      m_sdsic0 = o.m_sdsic0
      m_sdsic1 = o.m_sdsic1
      m_sdsic2 = o.m_sdsic2
      m_sdsic3 = o.m_sdsic3
      m_sdsic4 = o.m_sdsic4
      'Rocce
      m_sdsir0 = o.m_sdsir0
      m_sdsir1 = o.m_sdsir1
      m_sdsir2 = o.m_sdsir2
      m_sdsir3 = o.m_sdsir3
      m_sdsir4 = o.m_sdsir4
      'Coefficienti parziali
      m_aa = o.m_aa
      ' Coefficient sets are rebuilt through their copying constructors instead of sharing o's
      ' references. Changes made later through the copy's set instances therefore do not reach o's
      ' instances.
      m_fa = New Geo.FsAzioni(o.FsAzioni)
      m_at = o.m_at
      m_ft = New Geo.FsTerreno(o.FsTerreno)
      m_ai = o.m_ai
      m_fi = New Geo.FsProve(o.FsProve)
      m_ap = o.m_ap
      m_fp = New Geo.FsPalo(o.FsPalo)
      m_aia = o.m_aia
      m_fia = New Geo.FsProve(o.FsProveAncoraggio)
      m_ara = o.m_ara
      m_fra = New Geo.FsAncoraggio(o.FsAncoraggio)
      m_cta = o.m_cta
      'Condizioni sismiche
      m_as = o.m_as
      ' OpzSisma is copied the same way, through the constructor that takes another OpzSisma.
      m_os = New OpzSisma(o.m_os)
    End Sub
#End Region
#End Region
#Region "Proprieta"
#Region "Attrito laterale in trazione"
    ''' <summary>Rapporto tra portata di attrito laterale per trazione e per compressione.</summary>
    Public Property QsCoeffTraz() As Double
      Get
        ' Defaults to 0.7. Controlla rejects zero and negative values, but no upper bound is
        ' enforced.
        Return m_qscit
      End Get
      Set(ByVal value As Double)
        m_qscit = value
      End Set
    End Property
#End Region
#Region "Profondità massima di ogni punto"
    ''' <summary>Distanza massima tra le quote.</summary>
    Public Property DzMax() As Double
      Get
        ' Defaults to 5 and must be strictly positive for Controlla to pass.
        Return m_dzmax
      End Get
      Set(ByVal value As Double)
        m_dzmax = value
      End Set
    End Property
#End Region
#Region "Coefficienti e correlazione per zona di influenza e disturbo"
    ''' <summary>Coefficiente superiore di zona di influenza della portata a compressione di base.</summary>
    Public Property QbNDInfluSup As Double
      Get
        ' The influence-zone and disturbance coefficients may be zero, because Controlla rejects
        ' only negatives. By contrast, the s/D ratios must be strictly positive.
        Return m_qdnds
      End Get
      Set(ByVal value As Double)
        m_qdnds = value
      End Set
    End Property
    ''' <summary>Coefficiente inferiore di zona di influenza della portata a compressione di base.</summary>
    Public Property QbNDInfluInf As Double
      Get
        Return m_qdndi
      End Get
      Set(ByVal value As Double)
        m_qdndi = value
      End Set
    End Property
    ''' <summary>Coefficiente superiore di zona di influenza delle portate a compressione degli allargamenti anulari.</summary>
    Public Property QaacNDInfluSup As Double
      Get
        Return m_qacnds
      End Get
      Set(ByVal value As Double)
        m_qacnds = value
      End Set
    End Property
    ''' <summary>Coefficiente inferiore di zona di influenza delle portate a compressione degli allargamenti anulari.</summary>
    Public Property QaacNDInfluInf As Double
      Get
        Return m_qacndi
      End Get
      Set(ByVal value As Double)
        m_qacndi = value
      End Set
    End Property
    ''' <summary>Coefficiente di zona di disturbo delle portate a compressione degli allargamenti anulari.</summary>
    Public Property QaacNDDistuQc As Double
      Get
        Return m_qanddsc
      End Get
      Set(ByVal value As Double)
        m_qanddsc = value
      End Set
    End Property
    ''' <summary>Coefficiente di zona di disturbo delle resistenze ad estrazione degli allargamenti anulari.</summary>
    Public Property QaatNDDistuQt As Double
      Get
        Return m_qanddst
      End Get
      Set(ByVal value As Double)
        m_qanddst = value
      End Set
    End Property
#End Region
#Region "Rapporto s/D per la completa mobilitazione"
    ''' <summary>S/D di mobilitazione della portata di base dei pali non coesivi.</summary>
    Default Public Property SDbMobilNon(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' This is the class's default indexed property, so opzioni(tp) reads the non-cohesive base
        ' s/D for that execution mode.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdbin0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdbin1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdbin2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdbin3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdbin4
          ' Any execution mode without a stored ratio reads back as 1.0. Controlla never sees this
          ' fallback, because it checks the fields directly.
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        ' Setting an unlisted mode is silently ignored, so a later read of that mode still returns
        ' the 1.0 fallback.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdbin0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdbin1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdbin2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdbin3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdbin4 = value
        End Select
      End Set
    End Property
    ''' <summary>S/D di mobilitazione della portata laterale dei pali non coesivi.</summary>
    Public Property SDsMobilNon(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' Uses the same five-way mapping, here onto the non-cohesive shaft fields m_sdsin0 to
        ' m_sdsin4.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdsin0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdsin1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdsin2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdsin3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdsin4
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdsin0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdsin1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdsin2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdsin3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdsin4 = value
        End Select
      End Set
    End Property
    ''' <summary>S/D di mobilitazione della portata di base dei pali coesivi.</summary>
    Public Property SDbMobilCoe(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' Cohesive base ratios, fields m_sdbic0 to m_sdbic4, with the same fallback and
        ' ignored-setter rules.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdbic0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdbic1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdbic2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdbic3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdbic4
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdbic0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdbic1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdbic2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdbic3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdbic4 = value
        End Select
      End Set
    End Property
    ''' <summary>S/D di mobilitazione della portata laterale dei pali coesivi.</summary>
    Public Property SDsMobilCoe(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' Cohesive shaft ratios, fields m_sdsic0 to m_sdsic4.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdsic0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdsic1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdsic2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdsic3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdsic4
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdsic0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdsic1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdsic2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdsic3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdsic4 = value
        End Select
      End Set
    End Property
    ''' <summary>S/D di mobilitazione della portata di base dei pali su roccia.</summary>
    Public Property SDbMobilRoc(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' Rock base ratios, fields m_sdbir0 to m_sdbir4.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdbir0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdbir1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdbir2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdbir3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdbir4
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdbir0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdbir1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdbir2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdbir3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdbir4 = value
        End Select
      End Set
    End Property
    ''' <summary>S/D di mobilitazione della portata laterale dei pali su roccia.</summary>
    Public Property SDsMobilRoc(ByVal tp As Geo.ModEsecPalo) As Double
      Get
        ' Rock shaft ratios, fields m_sdsir0 to m_sdsir4.
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            Return m_sdsir0
          Case Geo.ModEsecPalo.Trivellato
            Return m_sdsir1
          Case Geo.ModEsecPalo.ElicaContinua
            Return m_sdsir2
          Case Geo.ModEsecPalo.Micropalo
            Return m_sdsir3
          Case Geo.ModEsecPalo.Avvitato
            Return m_sdsir4
          Case Else
            Return 1.0#
        End Select
      End Get
      Set(ByVal value As Double)
        Select Case tp
          Case Geo.ModEsecPalo.Infisso
            m_sdsir0 = value
          Case Geo.ModEsecPalo.Trivellato
            m_sdsir1 = value
          Case Geo.ModEsecPalo.ElicaContinua
            m_sdsir2 = value
          Case Geo.ModEsecPalo.Micropalo
            m_sdsir3 = value
          Case Geo.ModEsecPalo.Avvitato
            m_sdsir4 = value
        End Select
      End Set
    End Property
#End Region
#Region "Coefficienti parziali"
    ''' <summary>
    ''' Enables the action partial factors. DescrizioneCoeffSicurezza prints the six action factors
    ''' only while this is True.
    ''' </summary>
    Public Property UsaFsAzioni() As Boolean
      Get
        Return m_aa
      End Get
      Set(ByVal value As Boolean)
        m_aa = value
      End Set
    End Property
    ''' <summary>
    ''' Stores the reference as given. A Nothing here must not be combined with UsaFsAzioni = True,
    ''' because Controlla and DescrizioneCoeffSicurezza dereference it.
    ''' </summary>
    Public Property FsAzioni() As Geo.FsAzioni
      Get
        Return m_fa
      End Get
      Set(ByVal value As Geo.FsAzioni)
        m_fa = value
      End Set
    End Property
    ''' <summary>
    ''' Enables the soil partial factors that DescrizioneCoeffSicurezza prints: unit weight,
    ''' friction angle, cohesion, su and qu.
    ''' </summary>
    Public Property UsaFsTerreno() As Boolean
      Get
        Return m_at
      End Get
      Set(ByVal value As Boolean)
        m_at = value
      End Set
    End Property
    Public Property FsTerreno() As Geo.FsTerreno
      Get
        Return m_ft
      End Get
      Set(ByVal value As Geo.FsTerreno)
        m_ft = value
      End Set
    End Property
    ''' <summary>
    ''' Enables the factors that depend on the number of investigated verticals, printed as the mean
    ''' and minimum table.
    ''' </summary>
    Public Property UsaFsProve() As Boolean
      Get
        Return m_ai
      End Get
      Set(ByVal value As Boolean)
        m_ai = value
      End Set
    End Property
    Public Property FsProve() As Geo.FsProve
      Get
        Return m_fi
      End Get
      Set(ByVal value As Geo.FsProve)
        m_fi = value
      End Set
    End Property
    ''' <summary>
    ''' Enables the per-execution-mode factors applied to the computed capacities.
    ''' </summary>
    Public Property UsaFsPalo() As Boolean
      Get
        Return m_ap
      End Get
      Set(ByVal value As Boolean)
        m_ap = value
      End Set
    End Property
    Public Property FsPalo() As Geo.FsPalo
      Get
        Return m_fp
      End Get
      Set(ByVal value As Geo.FsPalo)
        m_fp = value
      End Set
    End Property
    ''' <summary>
    ''' Enables the separate test-count factors for anchors. They are described only when
    ''' DescrizioneCoeffSicurezza is called with dca = True.
    ''' </summary>
    Public Property UsaFsProveAncoraggio() As Boolean
      Get
        Return m_aia
      End Get
      Set(ByVal value As Boolean)
        m_aia = value
      End Set
    End Property
    Public Property FsProveAncoraggio() As Geo.FsProve
      Get
        Return m_fia
      End Get
      Set(ByVal value As Geo.FsProve)
        m_fia = value
      End Set
    End Property
    ''' <summary>
    ''' Enables the anchor resistance factors, printed in a temporary column and a permanent column.
    ''' </summary>
    Public Property UsaFsAncoraggio() As Boolean
      Get
        Return m_ara
      End Get
      Set(ByVal value As Boolean)
        m_ara = value
      End Set
    End Property
    Public Property FsAncoraggio() As Geo.FsAncoraggio
      Get
        Return m_fra
      End Get
      Set(ByVal value As Geo.FsAncoraggio)
        m_fra = value
      End Set
    End Property
    ''' <summary>Usa o meno le curve di trasferimento per la definizione della curva di mobilitazione.</summary>
    Public Property CurMobUsaCTr() As Boolean
      Get
        Return m_cta
      End Get
      Set(ByVal value As Boolean)
        m_cta = value
      End Set
    End Property
#End Region
#Region "Condizione sismiche"
    ''' <summary>Condizioni sismiche.</summary>
    Public Property OpzSisma() As OpzSisma
      Get
        ' The reference is stored as given. Controlla calls m_os.Controlla only while UsaOpzSisma
        ' is True.
        Return m_os
      End Get
      Set(ByVal value As OpzSisma)
        m_os = value
      End Set
    End Property
    ''' <summary>Usa le condizioni sismiche.</summary>
    Public Property UsaOpzSisma() As Boolean
      Get
        Return m_as
      End Get
      Set(ByVal value As Boolean)
        m_as = value
      End Set
    End Property
#End Region
#End Region
#Region "Metodi"
#Region "Controllo"
    ''' <summary>Controllo dei valori e del progetto, notifica del numero di errori.</summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
      ' The parameterless form runs the full check against a fresh ErrAscoltaEccezione built with
      ' (Nothing, False) and returns that listener's count.
      Dim aee As New ErrAscoltaEccezione(Nothing, False)
      Return Controlla(aee)
    End Function
    ''' <summary>Controllo dei valori e del progetto, notifica del numero di errori.</summary>
    ''' <param name="aee">Riferimento agli errori.</param>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
      ' Errors are counted as the growth of aee.NumeroErrori during this call. A listener that
      ' already holds earlier errors can therefore be shared across several checks, and each call
      ' still returns only its own count: for example, 3 errors before and 5 after returns 2.
      Dim ner As Integer
      'Predispone il numero di errori
      ner = aee.NumeroErrori
      'Attrito laterale in trazione
      If m_qscit <= 0.0# Then
        ' A ratio of exactly zero is rejected as well as a negative one, because the test is <= 0.
        aee.Errore("Rapporto attrito laterale in trazione/in compressione minore di 0.", Err.LivelloErrore.Critico)
      End If
      'Profondità massima di ogni punto
      If m_dzmax <= 0.0# Then
        ' A spacing of zero is critical as well as a negative one, since the calculation
        ' elevations need a positive maximum distance between them.
        aee.Errore("Distanza massima tra le quote di calcolo infinitesima.", Err.LivelloErrore.Critico)
      End If
      'Coefficienti e correlazione per zona di influenza
      If m_qdnds < 0.0# Then
        ' The influence and disturbance coefficients fail only below zero, so 0 is accepted. Each
        ' upper/lower pair shares one message, which leaves the text unable to tell which of the
        ' two failed.
        aee.Errore("Coefficiente per zona di influenza della portata di base minore di 0.", Err.LivelloErrore.Critico)
      End If
      If m_qdndi < 0.0# Then
        aee.Errore("Coefficiente per zona di influenza della portata di base minore di 0.", Err.LivelloErrore.Critico)
      End If
      If m_qacnds < 0.0# Then
        aee.Errore("Coefficiente per zona di influenza degli allargamenti anulari minore di 0.", Err.LivelloErrore.Critico)
      End If
      If m_qacndi < 0.0# Then
        aee.Errore("Coefficiente per zona di influenza degli allargamenti anulari minore di 0.", Err.LivelloErrore.Critico)
      End If
      If m_qanddsc < 0.0# Then
        aee.Errore("Coefficiente per zona di disturbo degli allargamenti anulari minore di 0.", Err.LivelloErrore.Critico)
      End If
      If m_qanddst < 0.0# Then
        aee.Errore("Coefficiente per zona di disturbo degli allargamenti anulari minore di 0.", Err.LivelloErrore.Critico)
      End If
      'Rapporto s/D per la completa mobilitazione
      If m_sdbin0 <= 0.0# Then
        ' All thirty s/D ratios (base and shaft, three material groups, five execution modes) must
        ' be strictly positive. A failure is reported through ErroreNumeroOltreLimiteInf with the
        ' offending value and the bound 0, as a dimensionless quantity.
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno non coesivo - per palo infisso) minore di 0.0.", m_sdbin0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbin1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno non coesivo - per palo trivellato) minore di 0.0.", m_sdbin1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbin2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno non coesivo - per palo a elica continua) minore di 0.0.", m_sdbin2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbin3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno non coesivo - per micropalo) minore di 0.0.", m_sdbin3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbin4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno non coesivo - per palo avvitato) minore di 0.0.", m_sdbin4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbic0 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno coesivo - per palo infisso) minore di 0.0.", m_sdbic0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbic1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno coesivo - per palo trivellato) minore di 0.0.", m_sdbic1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbic2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno coesivo - per palo a elica continua) minore di 0.0.", m_sdbic2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbic3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno coesivo - per micropalo) minore di 0.0.", m_sdbic3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbic4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (terreno coesivo - per palo avvitato) minore di 0.0.", m_sdbic4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbir0 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (roccia - per palo infisso) minore di 0.0.", m_sdbir0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbir1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (roccia - per palo trivellato) minore di 0.0.", m_sdbir1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbir2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (roccia - per palo a elica continua) minore di 0.0.", m_sdbir2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbir3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (roccia - per micropalo) minore di 0.0.", m_sdbir3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdbir4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata di base (roccia - per palo avvitato) minore di 0.0.", m_sdbir4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      'Set di coefficienti s/D per la definizione dello S-D di mobilitazione della portata laterale dei pali
      If m_sdsin0 <= 0.0# Then
        ' The shaft-ratio checks follow the same pattern and order: non-cohesive, then cohesive,
        ' then rock, each for execution modes 0 to 4.
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno non coesivo - per palo infisso) minore di 0.0.", m_sdsin0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsin1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno non coesivo - per palo trivellato) minore di 0.0.", m_sdsin1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsin2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno non coesivo - per palo a elica continua) minore di 0.0.", m_sdsin2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsin3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno non coesivo - per micropalo) minore di 0.0.", m_sdsin3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsin4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno non coesivo - per palo avvitato) minore di 0.0.", m_sdsin4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsic0 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno coesivo - per palo infisso) minore di 0.0.", m_sdsic0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsic1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno coesivo - per palo trivellato) minore di 0.0.", m_sdsic1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsic2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno coesivo - per palo a elica continua) minore di 0.0.", m_sdsic2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsic3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno coesivo - per micropalo) minore di 0.0.", m_sdsic3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsic4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (terreno coesivo - per palo avvitato) minore di 0.0.", m_sdsic4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsir0 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (roccia - per palo infisso) minore di 0.0.", m_sdsir0, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsir1 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (roccia - per palo trivellato) minore di 0.0.", m_sdsir1, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsir2 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (roccia - per palo a elica continua) minore di 0.0.", m_sdsir2, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsir3 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (roccia - per micropalo) minore di 0.0.", m_sdsir3, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      If m_sdsir4 <= 0.0# Then
        aee.ErroreNumeroOltreLimiteInf("Rapporto s/D INDICATIVO per la completa mobilitazione della portata laterale (roccia - per palo avvitato) minore di 0.0.", m_sdsir4, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
      End If
      'Coefficienti parziali
      If m_aa Then m_fa.Controlla(aee)
      ' Each partial-coefficient set, starting with the actions set on the line above, validates
      ' itself into the same listener only when its Usa flag is on. A disabled set holding bad
      ' values therefore adds no errors.
      If m_at Then m_ft.Controlla(aee)
      If m_ai Then m_fi.Controlla(aee)
      If m_ap Then m_fp.Controlla(aee)
      If m_aia Then m_fia.Controlla(aee)
      If m_ara Then m_fra.Controlla(aee)
      'Condizioni sismiche
      If m_as Then m_os.Controlla(aee)
      ' The difference includes the errors added by the delegated sub-checks, because they write
      ' into the same aee.
      Return aee.NumeroErrori - ner
    End Function
#End Region
#End Region
  End Class
  ''' <summary>Parametri sismici e di verifica a liquefazione.</summary>
  <Serializable()> Public NotInheritable Class OpzSisma
    Implements IErrAutoDiagnosi
#Region "Variabili"
    ''' <summary>
    ''' The fields hold the peak ground acceleration, the moment magnitude, the liquefaction method,
    ''' the verification depth and the minimum safety factor. Two Boolean flags, exposed as
    ''' LiquIdriBouCrrdaSpt and LiquIdriBouCrrdaCpt, are both True by default.
    ''' </summary>
    Private m_amaxs As Double
    Private m_mw As Double
    Private m_liq As Geo.MCalLiquefazione
    Private m_liq_z As Double
    Private m_liq_fsmin As Double
    Private m_liq_1_crr_spt As Boolean
    Private m_liq_1_crr_cpt As Boolean
#End Region
#Region "Costruttori"
#Region "New"
    ''' <summary>Crea una nuova classe.</summary>
    Public Sub New()
      ' By default the acceleration and magnitude are zero and no liquefaction method is set. This
      ' still passes Controlla, because those values are checked only once a method is chosen.
      m_amaxs = 0.0#
      m_mw = 0.0#
      m_liq = Geo.MCalLiquefazione.Nessuno
      ' The verification depth defaults to 2000, with no unit conversion applied here. Controlla
      ' requires it to be positive whenever a method is active.
      m_liq_z = 2000.0#
      ' The minimum safety factor defaults to 1.25. A value below 1.0 fails Controlla when a
      ' liquefaction method is active.
      m_liq_fsmin = 1.25#
      m_liq_1_crr_spt = True
      m_liq_1_crr_cpt = True
    End Sub
    ''' <summary>Crea una nuova classe copiando un'altra.</summary>
    ''' <param name="o">Classe da copiare.</param>
    Public Sub New(ByVal o As OpzSisma)
      ' A plain field copy. Every field is a Double, a Boolean or an enum, all value types, so the
      ' copy holds no references into o.
      m_amaxs = o.m_amaxs
      m_mw = o.m_mw
      m_liq = o.m_liq
      m_liq_z = o.m_liq_z
      m_liq_fsmin = o.m_liq_fsmin
      m_liq_1_crr_spt = o.m_liq_1_crr_spt
      m_liq_1_crr_cpt = o.m_liq_1_crr_cpt
    End Sub
#End Region
#End Region
#Region "Proprieta"
#Region "Amax,s"
    Public Property Amaxs() As Double
      Get
        Return m_amaxs
      End Get
      Set(ByVal value As Double)
        m_amaxs = value
      End Set
    End Property
#End Region
#Region "Mw"
    Public Property Mw() As Double
      Get
        Return m_mw
      End Get
      Set(ByVal value As Double)
        m_mw = value
      End Set
    End Property
#End Region
#Region "Liq_Metodo"
    Public Property LiquMetodo() As Geo.MCalLiquefazione
      Get
        Return m_liq
      End Get
      Set(ByVal value As Geo.MCalLiquefazione)
        m_liq = value
      End Set
    End Property
#End Region
#Region "Liq_Zmax"
    Public Property LiquZmax() As Double
      Get
        Return m_liq_z
      End Get
      Set(ByVal value As Double)
        m_liq_z = value
      End Set
    End Property
#End Region
#Region "Liq_FsMin"
    Public Property LiquFsmin() As Double
      Get
        Return m_liq_fsmin
      End Get
      Set(ByVal value As Double)
        m_liq_fsmin = value
      End Set
    End Property
#End Region
#Region "Liq_1_Crr_SPT"
    Public Property LiquIdriBouCrrdaSpt() As Boolean
      Get
        Return m_liq_1_crr_spt
      End Get
      Set(ByVal value As Boolean)
        m_liq_1_crr_spt = value
      End Set
    End Property
#End Region
#Region "Liq_1_Crr_CPT"
    Public Property LiquIdriBouCrrdaCpt() As Boolean
      Get
        Return m_liq_1_crr_cpt
      End Get
      Set(ByVal value As Boolean)
        m_liq_1_crr_cpt = value
      End Set
    End Property
#End Region
#End Region
#Region "Metodi"
#Region "Controllo"
    ''' <summary>Controllo dei valori e del progetto, notifica del numero di errori.</summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
      ' Same parameterless wrapper as in OpzCalcolo: it checks against a fresh ErrAscoltaEccezione
      ' and returns its count.
      Dim aee As New ErrAscoltaEccezione(Nothing, False)
      Return Controlla(aee)
    End Function
    ''' <summary>Controllo dei valori e del progetto, notifica del numero di errori.</summary>
    ''' <param name="aee">Riferimento agli errori.</param>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
      ' Counts errors as the difference before and after, like OpzCalcolo.Controlla, so it can
      ' report into a listener it shares with its owner.
      Dim ner As Integer
      'Predispone il numero di errori
      ner = aee.NumeroErrori
      'Parametri per la verifica a liquefazione
      If m_liq <> Geo.MCalLiquefazione.Nessuno Then
        ' With a liquefaction method selected, both the acceleration and the magnitude must be
        ' strictly positive.
        If m_amaxs <= 0.0# Then
          aee.Errore("Sisma: accelerazione di picco al piano campagna nulla o negativa.", Err.LivelloErrore.Critico)
        End If
        If m_mw <= 0.0# Then
          aee.Errore("Sisma: magnitudo momento del sisma nulla o negativa.", Err.LivelloErrore.Critico)
        End If
        If m_liq_z <= 0.0# Then
          aee.Errore("Liquefazione: approfondimento di verifica nullo.", Err.LivelloErrore.Critico)
        End If
        If m_liq_z <= 0.0# Then
          aee.Errore("Liquefazione: approfondimento di verifica nullo.", Err.LivelloErrore.Critico)
        End If
        ' A safety factor of exactly 1.0 is accepted; only values below it are critical.
        If m_liq_fsmin < 1.0# Then
          aee.Errore("Liquefazione: coefficiente di sicurezza minimo minore di 1.0.", Err.LivelloErrore.Critico)
        End If
      End If
      ' Returns 0 whenever LiquMetodo is Nessuno, whatever the other fields hold.
      Return aee.NumeroErrori - ner
    End Function
#End Region
#End Region
  End Class
#End Region
#Region "Funzioni"
  'Funzioni Relazioni
#Region "Funzioni per le descrizioni di varie parti della relazione"
#Region "Sezione gestione della grafica"
  ''' <summary>Notifica la distanza della proiezione ortogonale di una quota su un palo.</summary>
  ''' <param name="pa">Riferimento al palo.</param>
  ''' <param name="z">Quota [nello spazio].</param>
  Public Function DistanzaLungoPalo(ByVal pa As IGeoPalo, ByVal z As MatCoordLim) As MatCoordLim
    'Punto compreso nel segmento
    Dim u As Double = (pa.P0.z - z.Coordinata) / (pa.P0.z - pa.P1.z)
    'Punto
    Dim q As G3dPunto = G3d.PuntoMedio(pa.P0, pa.P1, u)
    'Distanza della quota dalla testa del palo
    Dim d As Double = G3d.DistanzaPuntoPunto(pa.P0, q)
    'Restituisce la coordinata
    Select Case z.Posizione
      ' u is the fraction of the way from P0 to P1 at which the pile reaches elevation z; for
      ' example, P0.z = 0, P1.z = -10 and z = -4 give u = 0.4. q is the point there and d its
      ' distance from P0. When P0 lies above P1, distance grows as elevation falls, so an inner
      ' lower limit becomes an inner upper limit and vice versa. Any other position becomes
      ' BilaDentro.
      Case MatCoordLim.TipoPosizione.InfDentro
        Return New MatCoordLim(d, MatCoordLim.TipoPosizione.SupDentro)
      Case MatCoordLim.TipoPosizione.SupDentro
        Return New MatCoordLim(d, MatCoordLim.TipoPosizione.InfDentro)
      Case Else
        Return New MatCoordLim(d, MatCoordLim.TipoPosizione.BilaDentro)
    End Select
  End Function
#End Region
#Region "Calcolo Parziale e totale della portata"
  ''' <summary>Calcola la resistenza ed il cedimento del palo all'ultimo stato limite ultimo di palo col metodo indicato.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaPortata(ByVal mqb As GeoPaloMetQb, ByVal dp As GeoDatiPalo, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcolo della resistenza per punta
    Dim calcolato As Boolean = mqb.CalcolaQb(dp, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.QbDatiNumero = 1 Then
      ' Values are copied only when the method produced exactly one data set. Each capacity is
      ' divided by its CoeffCuC factor, so Plc 1200 with CoeffCuC 1.2 gives 1000, while the s/D
      ' ratio is divided by CoeffCuCPalo instead.
      dp.Portate.Plc = dp.Portate.QbDati(0).Plc / dp.Portate.QbDati(0).CoeffCuC
      dp.Portate.Qbc = dp.Portate.QbDati(0).Qbc / dp.Portate.QbDati(0).CoeffCuC
      dp.Portate.QbSDc = dp.Portate.QbDati(0).SDc / dp.Portate.QbDati(0).CoeffCuCPalo
      Return True
    Else
      ' On failure, or with zero or several data sets, the design values are reset to 0 so no
      ' result from an earlier run survives. The Boolean result tells the caller which case
      ' occurred.
      dp.Portate.Plc = 0.0#
      dp.Portate.Qbc = 0.0#
      dp.Portate.QbSDc = 0.0#
      Return False
    End If
  End Function
  ''' <summary>Calcola la resistenza ed il cedimento dell'allargamento anulare all'ultimo stato limite ultimo di palo col metodo indicato.</summary>
  ''' <param name="mqb">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="iaac">Indice di allargamento anulare.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaPortata(ByVal mqb As GeoPaloMetQb, ByVal dp As GeoDatiPalo, ByVal iaac As Int32, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcolo della resistenza dell'allargamento anulare
    Dim calcolato As Boolean = mqb.CalcolaQaac(dp, iaac, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.QaacDatiNumero(iaac) = 1 Then
      ' Annular enlargement iaac follows the same rule: exactly one data set copies Plc, Qbc and
      ' SDc, each divided by its own coefficient.
      dp.Portate.PlaacParz(iaac) = dp.Portate.QaacDati(iaac, 0).Plc / dp.Portate.QaacDati(iaac, 0).CoeffCuC
      dp.Portate.QaacParz(iaac) = dp.Portate.QaacDati(iaac, 0).Qbc / dp.Portate.QaacDati(iaac, 0).CoeffCuC
      dp.Portate.QaacSDcParz(iaac) = dp.Portate.QaacDati(iaac, 0).SDc / dp.Portate.QaacDati(iaac, 0).CoeffCuCPalo
      Return True
    Else
      ' Otherwise only this enlargement's entries are zeroed; the other enlargements are left
      ' untouched.
      dp.Portate.PlaacParz(iaac) = 0.0#
      dp.Portate.QaacParz(iaac) = 0.0#
      dp.Portate.QaacSDcParz(iaac) = 0.0#
      Return False
    End If
  End Function
  ''' <summary>Calcola la resistenza ed il cedimento laterale del palo, in rapporto allo strato, all'ultimo stato limite ultimo di palo col metodo indicato.</summary>
  ''' <param name="mqs">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="ist">Indice dello strato di cui si richiede la risposta.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaPortata(ByVal mqs As GeoPaloMetQs, ByVal dp As GeoDatiPalo, ByVal ist As Int32, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcolo della resistenza laterale
    Dim calcolato As Boolean = mqs.CalcolaQs(dp, ist, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.QsDatiNumero(ist) = 1 Then
      ' For shaft layer ist, compression values are divided by CoeffCuC and tension values by
      ' CoeffCuT, so the two directions can carry different factors.
      dp.Portate.QscParz(ist) = dp.Portate.QsDati(ist, 0).Qsc / dp.Portate.QsDati(ist, 0).CoeffCuC
      dp.Portate.QstParz(ist) = dp.Portate.QsDati(ist, 0).Qst / dp.Portate.QsDati(ist, 0).CoeffCuT
      ' The per-element friction arrays are copied over the element range the method reported,
      ' QcIndice0 to QcIndice1. This range may differ from the layer's own StQc0 to StQc1, which
      ' is used when zeroing below.
      For i As Int32 = dp.Portate.QsDati(ist, 0).QcIndice0 To dp.Portate.QsDati(ist, 0).QcIndice1
        dp.Portate.QcFsc(i) = dp.Portate.QsDati(ist, 0).QcFsc(i) / dp.Portate.QsDati(ist, 0).CoeffCuC
        dp.Portate.QcFst(i) = dp.Portate.QsDati(ist, 0).QcFst(i) / dp.Portate.QsDati(ist, 0).CoeffCuT
      Next
      ' The mobilisation ratios are divided by the pile-specific coefficients CoeffCuCPalo and
      ' CoeffCuTPalo, not by the capacity coefficients.
      dp.Portate.QsSDcParz(ist) = dp.Portate.QsDati(ist, 0).SDc / dp.Portate.QsDati(ist, 0).CoeffCuCPalo
      dp.Portate.QsSDtParz(ist) = dp.Portate.QsDati(ist, 0).SDt / dp.Portate.QsDati(ist, 0).CoeffCuTPalo
      Return True
    Else
      ' On failure the layer's capacities, ratios and element range StQc0 to StQc1 are cleared.
      ' CalcolaCurvaDiMobilitazione then sees zero capacity and a zero ratio for this layer.
      dp.Portate.QscParz(ist) = 0.0#
      dp.Portate.QstParz(ist) = 0.0#
      For i As Int32 = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcFsc(i) = 0.0#
        dp.Portate.QcFst(i) = 0.0#
      Next
      dp.Portate.QsSDcParz(ist) = 0.0#
      dp.Portate.QsSDtParz(ist) = 0.0#
      Return False
    End If
  End Function
  '''<summary>Calcola la resistenza all'ancoraggio dell'allargamento anulare all'ultimo stato limite ultimo di palo col metodo indicato.</summary>
  ''' <param name="mra">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="iaat">Indice di allargamento anulare.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaAncoraggio(ByVal mra As GeoPaloMetRa, ByVal dp As GeoDatiPalo, ByVal iaat As Int32, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcolo della resistenza di ancoraggio
    Dim calcolato As Boolean = mra.CalcolaRaat(dp, iaat, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.RaatDatiNumero(iaat) = 1 Then
      ' Anchorage keeps only a tension value: Rat divided by CoeffCuT, and SDt divided by
      ' CoeffCuTAncoraggio.
      dp.Portate.RaatParz(iaat) = dp.Portate.RaatDati(iaat, 0).Rat / dp.Portate.RaatDati(iaat, 0).CoeffCuT
      dp.Portate.RaatSDtParz(iaat) = dp.Portate.RaatDati(iaat, 0).SDt / dp.Portate.RaatDati(iaat, 0).CoeffCuTAncoraggio
      Return True
    Else
      ' Cleared on failure, which CalcolaCurvaDiMobilitazione then treats as a zero pull-out
      ' contribution from this enlargement.
      dp.Portate.RaatParz(iaat) = 0.0#
      dp.Portate.RaatSDtParz(iaat) = 0.0#
      Return False
    End If
  End Function
  ''' <summary>Calcola la resistenza laterale trasversale del palo, in rapporto allo strato, all'ultimo stato limite di palo col metodo indicato.</summary>
  ''' <param name="mpl">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="ist">Indice dello strato di cui si richiede la risposta.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaResistenza(ByVal mpl As GeoPaloMetTr, ByVal dp As GeoDatiPalo, ByVal ist As Int32, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' CalcolaTr fills dp.Portate.TrDati for layer ist. Its Boolean result is combined with the
    ' data-set count on the next test.
    Dim calcolato As Boolean = mpl.CalcolaTr(dp, ist, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.TrDatiNumero(ist) = 1 Then
      ' The layer's transverse capacity and its per-element QcPlc values are divided by CoeffCuC
      ' only; there is no tension counterpart.
      dp.Portate.TrcParz(ist) = dp.Portate.TrDati(ist, 0).Trc / dp.Portate.TrDati(ist, 0).CoeffCuC
      ' dp.Portate.QcPlc holds the values that CalcolaPortate multiplies by π times the diameter
      ' for the rotation mechanism.
      For i As Int32 = dp.Portate.TrDati(ist, 0).QcIndice0 To dp.Portate.TrDati(ist, 0).QcIndice1
        dp.Portate.QcPlc(i) = dp.Portate.TrDati(ist, 0).QcPlc(i) / dp.Portate.TrDati(ist, 0).CoeffCuC
      Next
      Return True
    Else
      ' Failure clears the layer's transverse capacity and the element values over StQc0 to StQc1.
      dp.Portate.TrcParz(ist) = 0.0#
      For i As Int32 = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcPlc(i) = 0.0#
      Next
      Return False
    End If
  End Function
  ''' <summary>Calcola il modulo di reazione orizzontale indotto dal palo in un mezzo limite elastico.</summary>
  ''' <param name="mks">Metodo per cui si richiede il riferimento.</param>
  ''' <param name="dp">Interfaccia al modello del palo.</param>
  ''' <param name="ist">Indice dello strato di cui si richiede la risposta.</param>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori da rilanciare.</param>
  ''' <remarks>Il calcolo va fatto dopo aver calcolato la geometria del palo e la classificazione dei terreni.</remarks>
  Public Function CalcolaRigidezza(ByVal mks As GeoPaloMetKs, ByVal dp As GeoDatiPalo, ByVal ist As Int32, ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' CalcolaKsMed supplies a mean modulus for the layer plus per-element values.
    Dim calcolato As Boolean = mks.CalcolaKsMed(dp, ist, osic, orel, eer)
    'Copia i dati dal calcolo alle strutture dei dati di verifica
    If calcolato AndAlso dp.Portate.KsDatiNumero(ist) = 1 Then
      ' Reaction moduli are copied without any coefficient division, unlike the capacities in the
      ' other wrappers.
      dp.Portate.KsoMed(ist) = dp.Portate.KsDati(ist, 0).KsoMed
      For i As Int32 = dp.Portate.KsDati(ist, 0).QcIndice0 To dp.Portate.KsDati(ist, 0).QcIndice1
        dp.Portate.QcKso(i) = dp.Portate.KsDati(ist, 0).QcKso(i)
      Next
      Return True
    Else
      ' The layer and its elements get a zero modulus when the method fails or does not yield
      ' exactly one data set.
      dp.Portate.KsoMed(ist) = 0.0#
      For i As Int32 = dp.Portate.StQc0(ist) To dp.Portate.StQc1(ist)
        dp.Portate.QcKso(i) = 0.0#
      Next
      Return False
    End If
  End Function
#End Region
#Region "Calcolo di tutti i parametri per il palo semplice"
  ''' <summary>Calcola tutte le portate per un tipo di palo semplice.</summary>
  ''' <param name="dp">Dati realativi al palo.</param>
  ''' <param name="mqb">Metodi per la portata di base.</param>
  ''' <param name="mqs">Metodi per la portata laterale.</param>
  ''' <param name="mra">Metodi per la resistenza ad ancoraggio.</param>
  ''' <param name="mks">Metodi per il modulo di reazione orizzontale.</param>
  ''' <param name="mtr">Metodi per la resistenza trasversale laterale.</param>
  ''' <param name="ocal">Opzioni di calcolo dei dati.</param>
  ''' <param name="orel">Opzioni di impostazione della relazione.</param>
  ''' <param name="eer">Errori da rilanciare.</param>
  Public Function CalcolaPortate(ByVal dp As GeoDatiPalo, _
                                 ByVal mqb As System.Collections.Generic.IList(Of GeoPaloInsMetQb), _
                                 ByVal mqs As System.Collections.Generic.IList(Of GeoPaloInsMetQs), _
                                 ByVal mra As System.Collections.Generic.IList(Of GeoPaloInsMetRa), _
                                 ByVal mks As System.Collections.Generic.IList(Of GeoPaloInsMetKs), _
                                 ByVal mtr As System.Collections.Generic.IList(Of GeoPaloInsMetTr), _
                                 ByVal ocal As OpzCalcolo, _
                                 ByVal orel As OpzRelazione, _
                                 ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcola i dati del palo, verticali, stratigrafia, geometria
    dp.CalcolaSoloValori(ocal, eer)
    '--------- QB ---------------
    'Calcola portata alla base palo
    Dim cid As Int32 = dp.PaQc1
    ' dp.CalcolaSoloValori above refreshes geometry and stratigraphy first. PaQc1 is then the
    ' element index at the pile base, and a negative index, here or after conversion, is reported
    ' as a base not embedded in the ground.
    If cid >= 0 Then
      ' QcStratoInd turns the element index into a layer index, which also indexes mqb. The method
      ' lists are therefore per layer, not per element.
      cid = dp.QcStratoInd(cid)
    End If
    ' A layer index past the end of mqb is handled like a missing method: no calculation runs, and
    ' with a report a paragraph states that the capacity is taken as 0.
    If cid >= 0 AndAlso cid < mqb.Count Then
      Dim rtd As RelETitolo
      If Not orel Is Nothing Then
        ' The title is built with orel.Relazione as its parent and the local is never read again.
        ' This pattern is used for every RelETitolo and RelEParagrafo below.
        rtd = New RelETitolo("Calcolo della portata di base.", 1, orel.Relazione)
      End If
      ' The result of CalcolaQb is not checked here. Success or failure shows only in what the
      ' method object writes to dp.Portate and eer.
      mqb(cid).CalcolaQb(dp, ocal, orel, eer)
    Else
      If Not orel Is Nothing Then
        Dim rpaq As New RelEParagrafo(orel.Relazione)
        ' The two zero-capacity messages distinguish a base outside the ground (negative index)
        ' from a layer that has no method in mqb.
        If cid < 0 Then
          rpaq.Inserisci("La base del palo non immorsa nel terreno, la portata è perciò assunta pari a 0.")
        Else
          rpaq.Inserisci("Non è stato definito un metodo di calcolo per la portata di base, che è perciò assunta pari a 0.")
        End If
      End If
    End If
    '--------- QA ---------------
    'Calcola portate agli allargamenti anulari
    For iaa As Int32 = 0 To dp.QaacNumero - 1
      ' QaacQc gives the element index of enlargement iaa, converted to a layer index as for the
      ' base. The base-capacity methods in mqb are reused for the compression capacity of
      ' enlargements.
      Dim chk As Int32 = dp.QaacQc(iaa) 'Numero strato
      If chk >= 0 Then chk = dp.QcStratoInd(chk)
      If chk >= 0 AndAlso chk < mqb.Count Then
        Dim rtd As RelETitolo
        If Not orel Is Nothing Then
          rtd = New RelETitolo(String.Format("Calcolo della portata dell' allargamento anulare {0}.", iaa + 1), 1, orel.Relazione)
        End If
        ' The enlargement index iaa is passed so the method writes into that enlargement's slots
        ' in dp.Portate.
        mqb(chk).CalcolaQaac(dp, iaa, ocal, orel, eer)
      Else
        If Not orel Is Nothing Then
          Dim rpaq As New RelEParagrafo(orel.Relazione)
          If chk < 0 Then
            rpaq.Inserisci("L'allargamento anulare non immorsa nel terreno, la portata è perciò assunta pari a 0.")
          Else
            rpaq.Inserisci("Non è stato definito un metodo di calcolo per la portata dell'allargamento anulare, che è perciò assunta pari a 0.")
          End If
        End If
      End If
    Next
    ' Anchorages are optional: a Nothing mra skips them entirely, with no report text. mqb and
    ' mqs, by contrast, are used without such a test.
    If Not mra Is Nothing Then
      'Ancoraggi
      '--------- RA ---------------
      For iaat As Int32 = 0 To dp.RaatNumero - 1
        ' Each anchoring enlargement gets the same element-to-layer conversion, checked against
        ' mra.Count.
        Dim chk As Int32 = dp.RaatQc(iaat) 'Numero strato
        If chk >= 0 Then chk = dp.QcStratoInd(chk)
        If chk >= 0 AndAlso chk < mra.Count Then
          Dim rtd As RelETitolo
          If Not orel Is Nothing Then
            rtd = New RelETitolo(String.Format("Calcolo della resistenza di ancoraggio dell' allargamento anulare {0}.", iaat + 1), 1, orel.Relazione)
          End If
          mra(chk).CalcolaRaat(dp, iaat, ocal, orel, eer)
        Else
          If Not orel Is Nothing Then
            Dim rpaq As New RelEParagrafo(orel.Relazione)
            If chk < 0 Then
              rpaq.Inserisci("L'allargamento anulare non immorsa nel terreno, la resistenza di ancoraggio è perciò assunta pari a 0.")
            Else
              rpaq.Inserisci("Non è stato definito un metodo di calcolo per la resistenza di ancoraggio dell'allargamento anulare, che è perciò assunta pari a 0.")
            End If
          End If
        End If
      Next
    End If
    '--------- QS ---------------
    Dim pit0 As Int32 = dp.PaQcTer0
    ' PaQcTer0 and PaQcTer1 bound the shaft elements that lie in the ground. Both must be
    ' non-negative for any lateral, reaction-modulus or transverse calculation to run.
    Dim pit1 As Int32 = dp.PaQcTer1
    'Calcola portate laterali
    If pit0 >= 0 AndAlso pit1 >= 0 Then
      ' The bounds are converted to the first and last layer crossed. With its0 = 2 and its1 = 4
      ' the report states 3 layers and calls mqs(2), mqs(3) and mqs(4).
      Dim its0 As Int32 = dp.QcStratoInd(pit0)
      Dim its1 As Int32 = dp.QcStratoInd(pit1)
      If Not orel Is Nothing Then
        Dim rtd As New RelETitolo("Calcolo della portata laterale.", 1, orel.Relazione)
        Dim rpaq As New RelEParagrafo(orel.Relazione)
        rpaq.Inserisci(String.Format("Il fusto del palo attraversa {0} strati.", its1 - its0 + 1))
      End If
      For ist As Int32 = its0 To its1
        ' Layers past the end of mqs are skipped silently, without any report text.
        If ist >= 0 AndAlso ist < mqs.Count Then
          If Not orel Is Nothing Then
            Dim txt As String = String.Format("Strato {0}", ist + 1)
            ' StTerreno may be Nothing for a layer. The title then says the soil is absent, but
            ' the method is still called.
            If Not dp.StTerreno(ist) Is Nothing Then
              txt &= String.Format(": {0}", dp.StTerreno(ist).Nome)
            Else
              txt &= ": terreno assente per questo strato"
            End If
            Dim rtd As New RelETitolo(txt, 2, orel.Relazione)
          End If
          mqs(ist).CalcolaQs(dp, ist, ocal, orel, eer)
        End If
      Next
      If Not orel Is Nothing Then
        ' Qsc and Qst are read from dp.Portate after the loop as totals kept by that object. This
        ' routine does no summing of its own for the lateral capacities.
        Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim rtd As New RelETitolo("Portata laterale totale", 2, orel.Relazione)
        Dim rpaq As New RelEParagrafo(orel.Relazione)
        rpaq.Inserisci("La portata di calcolo Q")
        rpaq.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
        rpaq.Inserisci(" è ")
        rpaq.Inserisci(dp.Portate.Qsc, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
        rpaq.Inserisci(", Q")
        rpaq.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
        rpaq.Inserisci(" è ")
        rpaq.Inserisci(dp.Portate.Qst, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
        rpaq.Inserisci(".")
      End If
    ElseIf Not orel Is Nothing Then
      ' Reached only when a report is given and the shaft has no element in the ground.
      Dim rpaq As New RelEParagrafo(orel.Relazione)
      rpaq.Inserisci("Il fusto del palo non interseca alcuno strato di terreno, perciò la portata laterale è assunta pari a 0.")
    End If
    '--------- QT ---------------
    'Portata totale
    If Not orel Is Nothing Then
      ' The total-capacity section is written whenever a report is given, even if some parts were
      ' skipped. Its title mentions annular enlargements when there is at least one compression or
      ' anchoring enlargement.
      Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      If dp.QaacNumero > 0 OrElse dp.RaatNumero > 0 Then
        Dim rtd As New RelETitolo("Portata totale (base + allargamenti anulari + laterale)", 1, orel.Relazione)
      Else
        Dim rtd As New RelETitolo("Portata totale (base + laterale)", 1, orel.Relazione)
      End If
      Dim rps As New RelEParagrafo(orel.Relazione)
      rps.Inserisci("La portata di calcolo Q")
      rps.Inserisci("tc,d", RelStileTes.RelPosTesto.Pedice)
      rps.Inserisci(" è ")
      rps.Inserisci(dp.Portate.Qtc, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
      rps.Inserisci(", Q")
      rps.Inserisci("tt,d", RelStileTes.RelPosTesto.Pedice)
      rps.Inserisci(" è ")
      rps.Inserisci(dp.Portate.Qtt, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
      rps.Inserisci(".")
    End If
    '--------- KSO ---------------
    If Not mks Is Nothing Then
      'Calcola i moduli di reazione orizzontale
      If pit0 >= 0 AndAlso pit1 >= 0 Then
        ' The reaction moduli reuse the shaft bounds pit0 and pit1, so they cover the same layers
        ' as the lateral capacity, and they run only when mks is supplied.
        Dim its0 As Int32 = dp.QcStratoInd(pit0)
        Dim its1 As Int32 = dp.QcStratoInd(pit1)
        If Not orel Is Nothing Then
          Dim rtd As New RelETitolo("Calcolo del modulo di reazione orizzontale.", 1, orel.Relazione)
          Dim rpaq As New RelEParagrafo(orel.Relazione)
          rpaq.Inserisci(String.Format("Il fusto del palo attraversa {0} strati.", its1 - its0 + 1))
        End If
        For ist As Int32 = its0 To its1
          If ist >= 0 AndAlso ist < mks.Count Then
            If Not orel Is Nothing Then
              Dim txt As String = String.Format("Strato {0}", ist + 1)
              If Not dp.StTerreno(ist) Is Nothing Then
                txt &= String.Format(": {0}", dp.StTerreno(ist).Nome)
              Else
                txt &= ": terreno assente per questo strato"
              End If
              Dim rtd As New RelETitolo(txt, 2, orel.Relazione)
            End If
            ' Calls CalcolaKs on the per-layer object, not this module's CalcolaRigidezza wrapper.
            mks(ist).CalcolaKs(dp, ist, ocal, orel, eer)
          End If
        Next
      ElseIf Not orel Is Nothing Then
        Dim rpaq As New RelEParagrafo(orel.Relazione)
        rpaq.Inserisci("Il fusto del palo non interseca alcuno strato di terreno, perciò il modulo di reazione orizzontale è assunto pari a 0.")
      End If
    End If
    '--------- TR ---------------
    'Calcola resistenza trasversale
    If Not mtr Is Nothing Then
      ' Transverse resistance needs both mtr and an embedded shaft. Without them this routine
      ' leaves TrcTrasl and TrcRotaz untouched.
      If pit0 >= 0 AndAlso pit1 >= 0 Then
        Dim its0 As Int32 = dp.QcStratoInd(pit0)
        Dim its1 As Int32 = dp.QcStratoInd(pit1)
        If Not orel Is Nothing Then
          Dim rtd As New RelETitolo("Calcolo della resistenza trasversale laterale.", 1, orel.Relazione)
          Dim rpaq As New RelEParagrafo(orel.Relazione)
          rpaq.Inserisci(String.Format("Il fusto del palo attraversa {0} strati.", its1 - its0 + 1))
        End If
        For ist As Int32 = its0 To its1
          If ist >= 0 AndAlso ist < mtr.Count Then
            If Not orel Is Nothing Then
              Dim txt As String = String.Format("Strato {0}", ist + 1)
              If Not dp.StTerreno(ist) Is Nothing Then
                txt &= String.Format(": {0}", dp.StTerreno(ist).Nome)
              Else
                txt &= ": terreno assente per questo strato"
              End If
              Dim rtd As New RelETitolo(txt, 2, orel.Relazione)
            End If
            mtr(ist).CalcolaTr(dp, ist, ocal, orel, eer)
          End If
        Next
        'Calcola resistenza trasversale totale
        dp.Portate.TrcTrasl = 0.0#
        ' Translation mechanism: TrcTrasl is the sum of the per-layer transverse capacities over
        ' the in-range layers, starting from 0. For example, layers giving 40, 25 and 60 yield
        ' 125.
        For ist As Int32 = its0 To its1
          If ist >= 0 AndAlso ist < mtr.Count Then
            dp.Portate.TrcTrasl += dp.Portate.TrcParz(ist)
          End If
        Next
        'Calcola resistenza trasversale, meccanismo di rotazione, mediante iterazione
        dp.Portate.TrcRotaz = 0.0#
        ' The rotation mechanism runs only with a positive translational resistance and at least
        ' two embedded elements; otherwise TrcRotaz stays 0.
        If dp.Portate.TrcTrasl > 0.0# AndAlso pit1 > pit0 Then
          Dim ind As New MatFunIntTrapezi(0.001#, 20, False, 0.01#)
          ' pid is a polyline with one point per embedded element, held constant beyond both ends.
          Dim pid As New MatFunLineaSpezzata(pit1 - pit0 + 1, _
                                             MatFunLineaSpezzata.OpzioniEstremo.Costante, _
                                             MatFunLineaSpezzata.OpzioniEstremo.Costante)
          For iqc As Int32 = pit0 To pit1
            ' Coordinates are negated, and y is the resistance per unit length: QcPlc times the
            ' perimeter π·D. For example, QcPlc 20 on D = 0.5 gives 20 × 1.571 ≈ 31.4.
            Dim qu As Double = -dp.Portate(iqc).Coordinata
            Dim sf As Double = dp.Portate.QcPlc(iqc) * (Math.PI * dp.Valori.QcDiamPaloTr(iqc))
            pid.Punto(iqc - pit0) = New GenCoppiaStr(Of Double, Double)(qu, sf)
          Next
          ' A zero-valued point 0.001 beyond each end makes the constant extension zero, so the
          ' integrals pick up no resistance outside the embedded length.
          pid.PuntoInserisci(0, pid.PuntoX(0) - 1.0E-03#, 0.0#)
          pid.PuntoAggiungi(pid.PuntoX(pid.Numero - 1) + 1.0E-03#, 0.0#)
          ' pdm multiplies the resistance polyline by a MatFunBinomio built from PaZ0. The result
          ' is the weighted integrand that the loop below balances.
          Dim blc As New MatFunBinomio(dp.PaZ0)
          Dim pdm As New MatFunOpMoltiplica(blc, pid)
          ' zr0 and z00 are the negated elevations PaZ0 and PaZ1. The search starts from their
          ' midpoint, with z01 and zr1 as the moving ends of the bracket.
          Dim zr0 As Double = -dp.PaZ0 'In teoria si dovrebbe partire dalla metà
          Dim z00 As Double = -dp.PaZ1
          Dim zri As Double = 0.5 * (zr0 + z00)
          Dim zr1 As Double = zr0
          Dim z01 As Double = z00
          ' This is a bisection of up to 101 steps. It compares the weighted integrals from z00 to
          ' zri and from zri to zr0, and stops once they differ by no more than 1% of their sum:
          ' 49.6 against 50.4 stops it, 45 against 55 does not.
          For i As Int32 = 0 To 100
            Dim mfu As Double = Math.Abs(ind.Integra(z00, zri, pdm))
            Dim mfd As Double = Math.Abs(ind.Integra(zri, zr0, pdm))
            If Math.Abs(mfu - mfd) <= (mfu + mfd) / 100.0# Then
              Exit For
            ElseIf mfu > mfd Then
              ' When the part between z00 and zri is larger, the bracket end zr1 moves to zri;
              ' otherwise z01 does. The next zri is then the midpoint of z01 and zr1.
              zr1 = zri
            Else
              z01 = zri
            End If
            zri = 0.5 * (z01 + zr1)
            ' After each move the unweighted resistance on either side of zri is integrated, and
            ' TrcRotaz becomes their absolute difference, so the last completed step's value is
            ' kept. If the very first comparison already balances, TrcRotaz stays 0.
            Dim mru As Double = ind.Integra(zri, z00, pid)
            Dim mrd As Double = ind.Integra(zr0, zri, pid)
            dp.Portate.TrcRotaz = Math.Abs(mrd - mru)
          Next
        End If
        If Not orel Is Nothing Then
          Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
          Dim rtd As New RelETitolo("Resistenza laterale totale", 2, orel.Relazione)
          Dim rpaq As New RelEParagrafo(orel.Relazione)
          ' The report gives both mechanisms, rigid translation and head rotation, side by side
          ' and makes no choice between them.
          rpaq.Inserisci("Per palo in grado di traslare rigidamente (meccanismo di palo ""corto"", assumendo che non via sia rottura strutturale), la resistenza laterale di calcolo R")
          rpaq.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
          rpaq.Inserisci(" è ")
          rpaq.Inserisci(dp.Portate.TrcTrasl, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
          rpaq.Inserisci(". Per palo che ruota in testa (meccanismo di palo ""intermedio"" o ""lungo"", assumendo che non via sia rottura strutturale), la resistenza laterale di calcolo R")
          rpaq.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
          rpaq.Inserisci(" è ")
          rpaq.Inserisci(dp.Portate.TrcRotaz, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous, New RelStileTes(False, True))
          rpaq.Inserisci(".")
        End If
      ElseIf Not orel Is Nothing Then
        Dim rpaq As New RelEParagrafo(orel.Relazione)
        rpaq.Inserisci("Il fusto del palo non interseca alcuno strato di terreno, perciò la resistenza trasversale laterale è assunta pari a 0.")
      End If
    End If
    ' Returns True on every path. Failures of individual methods are visible only through eer and
    ' the values stored in dp.Portate.
    Return True
  End Function
  ''' <summary>Calcola la curva di mobilitazione del palo.</summary>
  ''' <param name="dp">Dati realativi al palo.</param>
  ''' <param name="mqb">Metodi per la portata di base.</param>
  ''' <param name="mqs">Metodi per la portata laterale.</param>
  ''' <param name="mra">Metodi per la resistenza ad estrazione.</param>
  ''' <param name="ocal">Opzioni di calcolo.</param>
  ''' <param name="orel">Opzioni di impostazione della relazione.</param>
  ''' <param name="eer">Errori da rilanciare.</param>
  ''' <remarks>Questa funzione presuppone che siano calcolate le portate prima di calcolare la curva di mobilitazione.</remarks>
  Public Function CalcolaCurvaDiMobilitazione(ByVal dp As GeoDatiPalo, _
                                              ByVal mqb As System.Collections.Generic.IList(Of GeoPaloInsMetQb), _
                                              ByVal mqs As System.Collections.Generic.IList(Of GeoPaloInsMetQs), _
                                              ByVal mra As System.Collections.Generic.IList(Of GeoPaloInsMetRa), _
                                              ByVal ocal As OpzCalcolo, _
                                              ByVal orel As OpzRelazione, _
                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Expects the partial capacities and s/D ratios in dp.Portate to be filled already. The curve
    ' maps settlement to axial force, negative for compression and positive for tension.
    Dim rcm As RelETitolo
    If Not orel Is Nothing Then
      rcm = New RelETitolo("Curva di mobilitazione verticale", 1, orel.Relazione)
    End If
    ' Chooses between the two constructions: piecewise-linear from the s/D ratios when
    ' CurMobUsaCTr is False, otherwise from each method's transfer curve.
    If Not ocal.CurMobUsaCTr Then
      'Curva di mobilitazione lineare a tratti, dai rapporti s/D
      'Diametri di riferimento
      Dim dst(dp.StNumero - 1) As Double 'Diametro per la portata laterale a trazione dell'i-esimo strato
      ' Each layer gets two reference diameters, the values QcMedPalQsc and QcMedPalQst return
      ' over the layer's element range: one for compression, one for tension.
      Dim dsc(dp.StNumero - 1) As Double 'Diametro per la portata laterale a compressione dell'i-esimo strato
      ' Both arrays are indexed by layer, the same indexing used for QsSDcParz and QsSDtParz.
      For i As Int32 = 0 To dp.Portate.StNumero - 1
        dsc(i) = dp.QcMedPalQsc(dp.StQc0(i), dp.StQc1(i))
        dst(i) = dp.QcMedPalQst(dp.StQc0(i), dp.StQc1(i))
      Next
      ' The base uses the pile base diameter and each enlargement its outer diameter QaacDe. With
      ' no enlargements the arrays have upper bound -1 and are empty.
      Dim dqb As Double = dp.QcDiamPaloQb 'Diametro alla base
      Dim daac(dp.QaacNumero - 1) As Double 'Diametri degli allargamenti anulari a compressione
      For i As Int32 = 0 To dp.QaacNumero - 1
        daac(i) = dp.QaacDe(i)
      Next
      Dim draat(dp.RaatNumero - 1) As Double 'Diametri degli allargamenti anulari di ancoraggio
      For i As Int32 = 0 To dp.RaatNumero - 1
        draat(i) = dp.RaatDe(i)
      Next
      'Calcola il vettore dei cedimenti che definiscono la curva di mobilitazione
      Dim vst As New List(Of Double)
      ' The breakpoints start at zero settlement. Each component adds the settlement at which it
      ' becomes fully mobilised, s/D × D, positive for tension and negative for compression.
      vst.Add(0.0#)
      For i As Int32 = 0 To dp.Portate.StNumero - 1
        vst.Add(+dp.Portate.QsSDtParz(i) * dst(i))
        vst.Add(-dp.Portate.QsSDcParz(i) * dsc(i))
      Next
      For i As Int32 = 0 To dp.QaacNumero - 1
        vst.Add(-dp.Portate.QaacSDcParz(i) * daac(i))
      Next
      For i As Int32 = 0 To dp.RaatNumero - 1
        vst.Add(+dp.Portate.RaatSDtParz(i) * draat(i))
      Next
      ' For example, QbSDc = 0.1 with dqb = 0.6 adds -0.06, and a layer with QsSDcParz 0.005 and
      ' dsc 0.6 adds -0.003.
      vst.Add(-dp.Portate.QbSDc * dqb)
      ' Sorting and then removing consecutive equal values leaves unique breakpoints in ascending
      ' order, so the curve gets one point per distinct settlement.
      vst.Sort()
      Sda.VetEliminaUgualiConsecutivi(Of Double)(vst)
      'Calcola le portate relative ai vari cedimenti
      Dim fst As New MatFunLineaSpezzata
      ' Beyond the first and last breakpoints the curve stays constant, holding full mobilisation
      ' in both directions.
      fst.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.Costante
      fst.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.Costante
      For i As Int32 = 0 To vst.Count - 1
        Dim sdi As Double
        Dim qig As Double = 0.0# 'Resistenza totale
        ' In compression each component grows linearly with |s| up to its mobilisation settlement
        ' and then stays at its full value. A zero ratio counts as fully mobilised from the start.
        If vst(i) < 0.0# Then
          'Portate a compressione
          For j As Int32 = 0 To dp.Portate.StNumero - 1
            ' The test -(ratio·D) < s means s has not yet reached the mobilisation settlement.
            ' With a layer at -0.003, a base at -0.06 and s = -0.03, the layer contributes its
            ' full Qsc and the base Qbc·0.03/0.06, which is half.
            If dp.Portate.QsSDcParz(j) > 0.0# AndAlso -(dp.Portate.QsSDcParz(j) * dsc(j)) < vst(i) Then
              qig -= dp.Portate.QscParz(j) * -vst(i) / (dp.Portate.QsSDcParz(j) * dsc(j))
            Else
              qig -= dp.Portate.QscParz(j)
            End If
          Next
          For j As Int32 = 0 To dp.QaacNumero - 1
            If dp.Portate.QaacSDcParz(j) > 0.0# AndAlso -(dp.Portate.QaacSDcParz(j) * daac(j)) < vst(i) Then
              qig -= dp.Portate.QaacParz(j) * -vst(i) / (dp.Portate.QaacSDcParz(j) * daac(j))
            Else
              qig -= dp.Portate.QaacParz(j)
            End If
          Next
          'Portata di base
          If dp.Portate.QbSDc > 0.0# AndAlso -(dp.Portate.QbSDc * dqb) < vst(i) Then
            ' The base follows the same linear-then-constant rule. Compression terms are
            ' subtracted so the total force comes out negative.
            qig -= dp.Portate.Qbc * -vst(i) / (dp.Portate.QbSDc * dqb)
          Else
            qig -= dp.Portate.Qbc
          End If
        ElseIf vst(i) > 0.0# Then
          'Portate a trazione
          For j As Int32 = 0 To dp.Portate.StNumero - 1
            ' Tension mirrors compression for positive settlements, summing shaft tension
            ' capacities and anchorage resistances only. The base contributes nothing in tension.
            If dp.Portate.QsSDtParz(j) > 0.0# AndAlso dp.Portate.QsSDtParz(j) * dst(j) > vst(i) Then
              qig += dp.Portate.QstParz(j) * vst(i) / (dp.Portate.QsSDtParz(j) * dst(j))
            Else
              qig += dp.Portate.QstParz(j)
            End If
          Next
          For j As Int32 = 0 To dp.RaatNumero - 1
            If dp.Portate.RaatSDtParz(j) > 0.0# AndAlso dp.Portate.RaatSDtParz(j) * draat(j) > vst(i) Then
              qig += dp.Portate.RaatParz(j) * vst(i) / (dp.Portate.RaatSDtParz(j) * draat(j))
            Else
              qig += dp.Portate.RaatParz(j)
            End If
          Next
        End If
        ' At s = 0 neither branch runs, so the curve passes through (0, 0).
        sdi = vst(i)
        fst.PuntoAggiungi(sdi, qig)
      Next
      ' The new curve replaces any earlier one on dp.CurvaDiMobilitazione.
      dp.CurvaDiMobilitazione.Curva = fst
    Else
      'Curva di mobilitazione dalle curve di trasferimento
      '--------- QB ---------------
      Dim cqb As MatFunLineaSpezzata = Nothing
      ' On the transfer-curve route the base is located as in CalcolaPortate. Its method's
      ' DatiCurvaTrasferimento, when present, is scaled by CalcolaCurvaReale using capacity Qbc,
      ' mobilisation settlement QbSDc × D and diameter D.
      Dim cid As Int32 = dp.PaQc1
      If cid >= 0 Then
        cid = dp.QcStratoInd(cid)
      End If
      If cid >= 0 AndAlso cid < mqb.Count Then
        Dim ctb As GeoPaloCurvaTrasf = mqb(cid).DatiCurvaTrasferimento(dp, cid)
        If ctb IsNot Nothing Then
          cqb = ctb.CalcolaCurvaReale(dp.Portate.Qbc, dp.Portate.QbSDc * dp.QcDiamPaloQb, dp.QcDiamPaloQb)
        End If
        ' A missing curve is reported and then ignored, so that component contributes nothing to
        ' the total.
        If orel IsNot Nothing AndAlso cqb Is Nothing Then
          Dim rpar As New RelEParagrafo(orel.Relazione)
          rpar.Inserisci("La curva di trasferimento per la portata di base non è definita, ed è perciò trascurata.")
        End If
      ElseIf orel IsNot Nothing Then
        Dim rpar As New RelEParagrafo(orel.Relazione)
        rpar.Inserisci("La base del palo non immorsa nel terreno, e perciò la curva di trasferimento per la portata di base non è definita.")
      End If
      '--------- QA ---------------
      Dim caac As MatFunLineaSpezzata() = New MatFunLineaSpezzata(dp.QaacNumero - 1) {}
      For iaa As Int32 = 0 To dp.QaacNumero - 1
        ' The enlargement width, outer minus inner diameter, replaces D both in the mobilisation
        ' settlement and in the scaling. For example, De 1.2 and Di 0.6 give 0.6.
        Dim daa As Double = dp.QaacDe(iaa) - dp.QaacDi(iaa)
        Dim chk As Int32 = dp.QaacQc(iaa) 'Numero strato
        If chk >= 0 Then chk = dp.QcStratoInd(chk)
        If chk >= 0 AndAlso chk < mqb.Count Then
          Dim cta As GeoPaloCurvaTrasf = mqb(chk).DatiCurvaTrasferimento(dp, chk)
          If cta IsNot Nothing Then
            caac(iaa) = cta.CalcolaCurvaReale(dp.Portate.QaacParz(iaa), dp.Portate.QaacSDcParz(iaa) * daa, daa)
          End If
          If orel IsNot Nothing AndAlso caac(iaa) Is Nothing Then
            Dim txt As String = String.Format("Allargamento anulare {0}: ", iaa + 1)
            Dim rpar As New RelEParagrafo(orel.Relazione)
            rpar.Inserisci(txt & " la curva di trasferimento per la portata in compressione non è definita, ed è perciò trascurata.")
          End If
        Else
          ' The entry stays Nothing when the enlargement is outside the ground or has no method,
          ' and is skipped when summing.
          caac(iaa) = Nothing
          If orel IsNot Nothing Then
            Dim txt As String = String.Format("Allargamento anulare {0}: ", iaa + 1)
            Dim rpar As New RelEParagrafo(orel.Relazione)
            rpar.Inserisci(txt & " l'allargamento anulare non immorsa nel terreno, e perciò la curva di trasferimento per la portata in compressione non è definita.")
          End If
        End If
      Next
      '--------- RA ---------------
      Dim craat As MatFunLineaSpezzata() = Nothing
      ' With mra Nothing, craat stays Nothing, and every later use tests for that.
      If mra IsNot Nothing Then
        craat = New MatFunLineaSpezzata(dp.RaatNumero - 1) {}
        For iaat As Int32 = 0 To dp.RaatNumero - 1
          Dim daa As Double = dp.RaatDe(iaat) - dp.RaatDi(iaat)
          Dim chk As Int32 = dp.RaatQc(iaat) 'Numero strato
          If chk >= 0 Then chk = dp.QcStratoInd(chk)
          If chk >= 0 AndAlso chk < mra.Count Then
            Dim ctr As GeoPaloCurvaTrasf = mra(chk).DatiCurvaTrasferimento(dp, chk)
            If ctr IsNot Nothing Then
              craat(iaat) = ctr.CalcolaCurvaReale(dp.Portate.RaatParz(iaat), dp.Portate.RaatSDtParz(iaat) * daa, daa)
            End If
            If orel IsNot Nothing AndAlso craat(iaat) Is Nothing Then
              Dim txt As String = String.Format("Allargamento anulare {0}: ", iaat + 1)
              Dim rpar As New RelEParagrafo(orel.Relazione)
              rpar.Inserisci(txt & " la curva di trasferimento per la resistenza dell'ancoraggio a trazione non è definita, ed è perciò trascurata.")
            End If
          Else
            craat(iaat) = Nothing
            If orel IsNot Nothing Then
              Dim txt As String = String.Format("Allargamento anulare {0}: ", iaat + 1)
              Dim rpar As New RelEParagrafo(orel.Relazione)
              rpar.Inserisci(txt & " l'allargamento anulare non immorsa nel terreno, e perciò la curva di trasferimento per la resistenza dell'ancoraggio a trazione non è definita.")
            End If
          End If
        Next
      End If
      '--------- QS ---------------
      Dim cqsc As MatFunLineaSpezzata() = Nothing
      Dim cqst As MatFunLineaSpezzata() = Nothing
      Dim pit0 As Int32 = dp.PaQcTer0
      Dim pit1 As Int32 = dp.PaQcTer1
      If pit0 >= 0 AndAlso pit1 >= 0 Then
        Dim its0 As Int32 = dp.QcStratoInd(pit0)
        Dim its1 As Int32 = dp.QcStratoInd(pit1)
        ' The arrays are offset by its0, with one slot per crossed layer. Layers 2 to 4, for
        ' example, give three slots addressed as ist - its0.
        cqsc = New MatFunLineaSpezzata(its1 - its0) {}
        cqst = New MatFunLineaSpezzata(its1 - its0) {}
        For ist As Int32 = its0 To its1
          If ist >= 0 AndAlso ist < mqs.Count Then
            Dim cts As GeoPaloCurvaTrasf = mqs(ist).DatiCurvaTrasferimento(dp, ist)
            If cts IsNot Nothing Then
              ' Every layer uses the same diameter, the average of the shaft diameters at the
              ' bounding elements pit0 and pit1. The linear route instead uses a value per layer.
              Dim dmc As Double = 0.5 * (dp.QcDiamPaloQsc(pit0) + dp.QcDiamPaloQsc(pit1))
              Dim dmt As Double = 0.5 * (dp.QcDiamPaloQst(pit0) + dp.QcDiamPaloQst(pit1))
              ' One transfer-curve shape serves both directions: it is scaled with QscParz and
              ' QsSDcParz for compression, and with QstParz and QsSDtParz for tension.
              cqsc(ist - its0) = cts.CalcolaCurvaReale(dp.Portate.QscParz(ist), dp.Portate.QsSDcParz(ist) * dmc, dmc)
              cqst(ist - its0) = cts.CalcolaCurvaReale(dp.Portate.QstParz(ist), dp.Portate.QsSDtParz(ist) * dmt, dmt)
            End If
            ' When cts is Nothing both slots stay Nothing, so both messages are written.
            If orel IsNot Nothing AndAlso cqsc(ist - its0) Is Nothing Then
              Dim txt As String = String.Format("Strato {0} ", ist + 1)
              If dp.StTerreno(ist) IsNot Nothing Then
                txt &= String.Format("{0}: ", dp.StTerreno(ist).Nome)
              End If
              Dim rpar As New RelEParagrafo(orel.Relazione)
              rpar.Inserisci(txt & "la curva di trasferimento per la portata laterale in compressione non è definita, ed è perciò trascurata.")
            End If
            If orel IsNot Nothing AndAlso cqst(ist - its0) Is Nothing Then
              Dim txt As String = String.Format("Strato {0} ", ist + 1)
              If dp.StTerreno(ist) IsNot Nothing Then
                txt &= String.Format("{0}: ", dp.StTerreno(ist).Nome)
              End If
              Dim rpar As New RelEParagrafo(orel.Relazione)
              rpar.Inserisci(txt & "la curva di trasferimento per la portata laterale in trazione non è definita, ed è perciò trascurata.")
            End If
          Else
            cqsc(ist - its0) = Nothing
            cqst(ist - its0) = Nothing
          End If
        Next
      ElseIf orel IsNot Nothing Then
        Dim rpar As New RelEParagrafo(orel.Relazione)
        rpar.Inserisci("Il fusto del palo non interseca alcuno strato di terreno, perciò la curva di trasferimento per la portata laterale non è definita.")
      End If
      'Calcola il vettore dei cedimenti che definiscono la curva di mobilitazione
      Dim vst As New List(Of Double)
      ' The breakpoints are zero plus every x value of every available curve. Compression
      ' components are negated so their settlements come out negative.
      vst.Add(0.0#)
      If cqsc IsNot Nothing Then
        For k As Int32 = 0 To cqsc.Length - 1
          If cqsc(k) IsNot Nothing Then
            For j As Int32 = 0 To cqsc(k).Numero - 1
              vst.Add(-cqsc(k).PuntoX(j))
            Next
          End If
        Next
      End If
      If cqst IsNot Nothing Then
        For k As Int32 = 0 To cqst.Length - 1
          If cqst(k) IsNot Nothing Then
            For j As Int32 = 0 To cqst(k).Numero - 1
              vst.Add(cqst(k).PuntoX(j))
            Next
          End If
        Next
      End If
      If caac IsNot Nothing Then
        For k As Int32 = 0 To caac.Length - 1
          If caac(k) IsNot Nothing Then
            For j As Int32 = 0 To caac(k).Numero - 1
              vst.Add(-caac(k).PuntoX(j))
            Next
          End If
        Next
      End If
      If craat IsNot Nothing Then
        For k As Int32 = 0 To craat.Length - 1
          If craat(k) IsNot Nothing Then
            For j As Int32 = 0 To craat(k).Numero - 1
              vst.Add(craat(k).PuntoX(j))
            Next
          End If
        Next
      End If
      If cqb IsNot Nothing Then
        For j As Int32 = 0 To cqb.Numero - 1
          vst.Add(-cqb.PuntoX(j))
        Next
      End If
      ' The list is sorted and de-duplicated as on the linear route.
      vst.Sort()
      Sda.VetEliminaUgualiConsecutivi(Of Double)(vst)
      'Calcola le portate relative ai vari cedimenti
      Dim fst As New MatFunLineaSpezzata
      fst.OpzEstremoSuperiore = MatFunLineaSpezzata.OpzioniEstremo.Costante
      fst.OpzEstremoInferiore = MatFunLineaSpezzata.OpzioniEstremo.Costante
      For i As Int32 = 0 To vst.Count - 1
        Dim qig As Double = 0.0# 'Resistenza totale
        If vst(i) < 0.0# Then
          'Portate a compressione
          If cqsc IsNot Nothing Then
            For j As Int32 = 0 To cqsc.Length - 1
              If cqsc(j) IsNot Nothing Then
                ' Each component curve is evaluated at the positive settlement magnitude -s.
                ' Compression results are subtracted and tension results added.
                qig -= cqsc(j).Valore(-vst(i))
              End If
            Next
          End If
          If caac IsNot Nothing Then
            For j As Int32 = 0 To caac.Length - 1
              If caac(j) IsNot Nothing Then
                qig -= caac(j).Valore(-vst(i))
              End If
            Next
          End If
          'Portata di base
          If cqb IsNot Nothing Then
            qig -= cqb.Valore(-vst(i))
          End If
        ElseIf vst(i) > 0.0# Then
          'Portate a trazione
          If cqst IsNot Nothing Then
            For j As Int32 = 0 To cqst.Length - 1
              If cqst(j) IsNot Nothing Then
                qig += cqst(j).Valore(vst(i))
              End If
            Next
          End If
          If craat IsNot Nothing Then
            For j As Int32 = 0 To craat.Length - 1
              If craat(j) IsNot Nothing Then
                qig += craat(j).Valore(vst(i))
              End If
            Next
          End If
        End If
        ' Adds one point per breakpoint, carrying the summed force at that settlement.
        fst.PuntoAggiungi(vst(i), qig)
      Next
      dp.CurvaDiMobilitazione.Curva = fst
    End If
    If Not orel Is Nothing Then
      Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim rpcm As New RelEParagrafo(orel.Relazione)
      ' The report shows the curve as a three-row table: point number, settlement s in length
      ' units, and force Ed in force units.
      rpcm.Inserisci("La curva di mobilitazione del palo è definita dalle seguenti coppie di valori, dove s è il cedimento, misurato in ")
      rpcm.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpcm.Inserisci(", ed E")
      rpcm.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
      rpcm.Inserisci(" è la sollecitazione di sforzo normale (comprensiva del peso proprio del palo), espressa in ")
      rpcm.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpcm.Inserisci(".")
      'Crea la tabella
      Dim rpctb As New RelETabella(orel.Relazione)
      '-Prima riga
      Dim rpcrg As New RelTabRiga(rpctb)
      ' The top-left corner cell is grey, with its left and top rules turned off, leaving an empty
      ' header corner.
      Dim rpccl As New RelTabCella(rpcrg)
      rpccl.StileCrea()
      rpccl.Stile.UsaRigaSin = False
      rpccl.Stile.UsaRigaSup = False
      rpccl.Stile.SfoColore = Color.LightGray
      ' Adds one grey header cell per curve point, numbered from 1.
      For j As Int32 = 0 To dp.CurvaDiMobilitazione.Curva.Numero - 1
        rpccl = New RelTabCella(rpcrg)
        rpccl.StileCrea()
        rpccl.Stile.SfoColore = Color.LightGray
        rpccl.Inserisci(String.Format("{0}", j + 1))
      Next
      '-Seconda riga
      rpcrg = New RelTabRiga(rpctb)
      rpccl = New RelTabCella(rpcrg)
      rpccl.StileCrea()
      rpccl.Stile.SfoColore = Color.LightGray
      rpccl.Inserisci("s")
      For j As Int32 = 0 To dp.CurvaDiMobilitazione.Curva.Numero - 1
        rpccl = New RelTabCella(rpcrg)
        rpccl.Inserisci(dp.CurvaDiMobilitazione.Curva.PuntoX(j), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniNumero)
      Next
      '-Terza riga
      rpcrg = New RelTabRiga(rpctb)
      rpccl = New RelTabCella(rpcrg)
      rpccl.StileCrea()
      rpccl.Stile.SfoColore = Color.LightGray
      rpccl.Inserisci("E")
      rpccl.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
      For j As Int32 = 0 To dp.CurvaDiMobilitazione.Curva.Numero - 1
        rpccl = New RelTabCella(rpcrg)
        rpccl.Inserisci(dp.CurvaDiMobilitazione.Curva.PuntoY(j), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ous.OpzioniNumero)
      Next
    End If
    ' Always returns True; nothing in this routine reports failure through the return value.
    Return True
  End Function
#End Region
#Region "Impostazione dei metodi"
  ''' <summary>Imposta i parametri di portata.</summary>
  ''' <param name="dp">Dati realativi al palo.</param>
  ''' <param name="mqb">Metodi per la portata di base.</param>
  ''' <param name="mqs">Metodi per la portata laterale.</param>
  ''' <param name="mtr">Metodi per la resistenza trasversale laterale.</param>
  ''' <param name="ocal">Opzioni di calcolo.</param>
  ''' <param name="sum">Usa o meno la somma delle portate laterali e di base.</param>
  ''' <param name="mcpb">Indica il metodo di portata di base più appropriato.</param>
  ''' <param name="mcps">Indica il metodo di portata laterale più appropriato.</param>
  ''' <param name="mcrt">Indica il metodo di resistenza laterale più appropriato.</param>
  ''' <param name="liv">Media di coefficienti percentile.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Gestione degli errori.</param>
  Public Function ImpostaMetodi(ByVal dp As GeoDatiPalo, _
                                 ByVal mqb As System.Collections.Generic.IList(Of GeoPaloInsMetQb), _
                                 ByVal mqs As System.Collections.Generic.IList(Of GeoPaloInsMetQs), _
                                 ByVal mtr As System.Collections.Generic.IList(Of GeoPaloInsMetTr), _
                                 ByVal ocal As OpzCalcolo, _
                                 ByVal sum As Boolean, _
                                 ByVal mcpb As GeoPaloInsMetQb.MetCalPortata, _
                                 ByVal mcps As GeoPaloInsMetQs.MetCalPortata, _
                                 ByVal mcrt As GeoPaloInsMetTr.MetCalResistenza, _
                                 ByVal liv As Util.Scala5Valori, _
                                 ByVal orel As OpzRelazione, _
                                 ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Calcola i dati del palo, verticali, stratigrafia, geometria
    If Not ocal Is Nothing AndAlso Not dp.Calcola(ocal, eer) Then Return False
    'Per ogni strato imposta i metodi di calcolo per la portata di base
    If Not mqb Is Nothing Then
      ' With a report, a parentless paragraph is created and appended through Aggiungi before the
      ' entries for each layer.
      Dim rb As RelEParagrafo
      Dim rbt As RelTesto
      If Not orel Is Nothing Then
        rb = New RelEParagrafo
        rbt = New RelTesto("Metodi per la portata di base", New RelStileTes(False, True))
        orel.Relazione.Aggiungi(rb)
      End If
      ' Each list is indexed by layer from 0 to dp.StNumero - 1, so it must hold at least StNumero
      ' entries. Imposta receives sum, the preferred method, the percentile level liv and the
      ' report target.
      For is0 As Int32 = 0 To dp.StNumero - 1
        Dim qs As Int32 = 0
        If Not orel Is Nothing Then
          Dim rs As New RelEParagrafo
          Dim rst As New RelTesto(String.Format("Strato {0}", is0 + 1))
          orel.Relazione.Aggiungi(rs)
          ' With a report, Imposta writes into orel.Relazione right after the layer paragraph.
          ' Without one it receives Nothing.
          qs = mqb(is0).Imposta(dp, is0, sum, mcpb, liv, orel.Relazione)
        Else
          qs = mqb(is0).Imposta(dp, is0, sum, mcpb, liv, Nothing)
        End If
      Next
    End If
    'Per ogni strato imposta i metodi di calcolo per la portata laterale
    If Not mqs Is Nothing Then
      ' Shaft methods are set the same way, using the preferred method mcps.
      Dim rb As RelEParagrafo
      Dim rbt As RelTesto
      If Not orel Is Nothing Then
        rb = New RelEParagrafo
        rbt = New RelTesto("Metodi per la portata laterale", New RelStileTes(False, True))
        orel.Relazione.Aggiungi(rb)
      End If
      For is0 As Int32 = 0 To dp.StNumero - 1
        Dim qs As Int32 = 0
        If Not orel Is Nothing Then
          Dim rs As New RelEParagrafo
          Dim rst As New RelTesto(String.Format("Strato {0}", is0 + 1))
          orel.Relazione.Aggiungi(rs)
          qs = mqs(is0).Imposta(dp, is0, sum, mcps, liv, orel.Relazione)
        Else
          qs = mqs(is0).Imposta(dp, is0, sum, mcps, liv, Nothing)
        End If
      Next
    End If
    'Per ogni strato imposta i metodi di calcolo per la resistenza trasversale
    If Not mtr Is Nothing Then
      ' Transverse methods use mcrt. This routine does not set the anchorage or reaction-modulus
      ' lists.
      Dim rb As RelEParagrafo
      Dim rbt As RelTesto
      If Not orel Is Nothing Then
        rb = New RelEParagrafo
        rbt = New RelTesto("Metodi per la resistenza trasversale", New RelStileTes(False, True))
        orel.Relazione.Aggiungi(rb)
      End If
      For is0 As Int32 = 0 To dp.StNumero - 1
        Dim qs As Int32 = 0
        If Not orel Is Nothing Then
          Dim rs As New RelEParagrafo
          Dim rst As New RelTesto(String.Format("Strato {0}", is0 + 1))
          orel.Relazione.Aggiungi(rs)
          qs = mtr(is0).Imposta(dp, is0, sum, mcrt, liv, orel.Relazione)
        Else
          qs = mtr(is0).Imposta(dp, is0, sum, mcrt, liv, Nothing)
        End If
      Next
    End If
    ' Reached whenever the initial recalculation succeeded or was skipped because ocal is Nothing.
    ' The per-layer Imposta results do not affect the return value.
    Return True
  End Function
#End Region
#Region "Descrizione metodi"
  ''' <summary>Notifica l'elenco dei metodi di calcolo utilizzati.</summary>
  ''' <param name="dp">Riferimento al palo.</param>
  ''' <param name="mqb">Metodi per la portata di base.</param>
  Public Function ElencoMetodiAttivi(ByVal dp As GeoDatiPalo, ByVal mqb As System.Collections.Generic.IList(Of GeoPaloInsMetQb)) As Geo.MCalPaloQb()
    ' Base methods come only from the layer holding the base element, located as in
    ' CalcolaPortate.
    Dim cid As Int32 = dp.PaQc1
    If cid >= 0 Then
      cid = dp.QcStratoInd(cid)
    End If
    If cid >= 0 AndAlso cid < mqb.Count Then
      Return mqb(cid).ElencoMetodiAttivi
    Else
      ' Returns an empty array, not Nothing, when the base is outside the ground or lacks a
      ' method, so DescrizioneMetodiQb then writes nothing.
      Return New Geo.MCalPaloQb() {}
    End If
  End Function
  ''' <summary>Notifica l'elenco dei metodi di calcolo utilizzati.</summary>
  ''' <param name="dp">Riferimento al palo.</param>
  ''' <param name="mqs">Metodi per la portata laterale.</param>
  Public Function ElencoMetodiAttivi(ByVal dp As GeoDatiPalo, ByVal mqs As System.Collections.Generic.IList(Of GeoPaloInsMetQs)) As Geo.MCalPaloQs()
    ' Shaft methods are gathered from every layer crossed between the two shaft bounds.
    Dim cie As Int32 = dp.PaQcTer0
    Dim cis As Int32 = dp.PaQcTer1
    If cie >= 0 AndAlso cis >= 0 Then
      Dim ist As Int32 = dp.QcStratoInd(cie)
      Dim ien As Int32 = dp.QcStratoInd(cis)
      ' A single crossed layer returns that layer's own array, exactly as the method object
      ' produces it.
      If ist = ien AndAlso ist >= 0 AndAlso ist < mqs.Count Then
        Return mqs(ist).ElencoMetodiAttivi
      Else
        ' With several layers, the methods are merged without duplicates and sorted by enum value.
        ' Layers giving {A, B} and {B, C}, for example, yield the three distinct members in enum
        ' order.
        Dim rt As New List(Of Geo.MCalPaloQs)
        For k As Int32 = ist To ien
          If k >= 0 AndAlso k < mqs.Count Then
            Dim mm() As Geo.MCalPaloQs = mqs(k).ElencoMetodiAttivi
            For j As Int32 = 0 To mm.Length - 1
              If Not rt.Contains(mm(j)) Then
                rt.Add(mm(j))
              End If
            Next
          End If
        Next
        rt.Sort()
        Return rt.ToArray
      End If
    Else
      Return New Geo.MCalPaloQs() {}
    End If
  End Function
  ''' <summary>Notifica l'elenco dei metodi di calcolo utilizzati.</summary>
  ''' <param name="dp">Riferimento al palo.</param>
  ''' <param name="mra">Metodi per la resistenza ad estrazione degli allargamenti anulari.</param>
  Public Function ElencoMetodiAttivi(ByVal dp As GeoDatiPalo, ByVal mra As System.Collections.Generic.IList(Of GeoPaloInsMetRa)) As Geo.MCalPaloRa()
    ' Each anchorage layer holds one active method, MetAttivo, rather than an array.
    Dim cie As Int32 = dp.PaQcTer0
    Dim cis As Int32 = dp.PaQcTer1
    If cie >= 0 AndAlso cis >= 0 Then
      Dim ist As Int32 = dp.QcStratoInd(cie)
      Dim ien As Int32 = dp.QcStratoInd(cis)
      If ist = ien AndAlso ist >= 0 AndAlso ist < mra.Count Then
        ' A single disabled layer yields an empty array. In the multi-layer branch, disabled
        ' layers are skipped.
        If mra(ist).MetAttivo = Geo.MCalPaloRa.Disattiva Then Return New Geo.MCalPaloRa() {}
        Dim mmr(0) As Geo.MCalPaloRa
        mmr(0) = mra(ist).MetAttivo
        Return mmr
      Else
        Dim rt As New List(Of Geo.MCalPaloRa)
        For k As Int32 = ist To ien
          If k >= 0 AndAlso k < mra.Count Then
            Dim ma As Geo.MCalPaloRa = mra(k).MetAttivo
            If ma <> Geo.MCalPaloRa.Disattiva AndAlso Not rt.Contains(ma) Then
              rt.Add(ma)
            End If
          End If
        Next
        rt.Sort()
        Return rt.ToArray
      End If
    Else
      Return New Geo.MCalPaloRa() {}
    End If
  End Function
  ''' <summary>Notifica l'elenco dei metodi di calcolo utilizzati.</summary>
  ''' <param name="dp">Riferimento al palo.</param>
  ''' <param name="mks">Metodi per il modulo di reazione orizzontale.</param>
  Public Function ElencoMetodiAttivi(ByVal dp As GeoDatiPalo, ByVal mks As System.Collections.Generic.IList(Of GeoPaloInsMetKs)) As Geo.MCalPaloKs()
    ' Reaction-modulus methods are merged with the same rule.
    Dim cie As Int32 = dp.PaQcTer0
    Dim cis As Int32 = dp.PaQcTer1
    If cie >= 0 AndAlso cis >= 0 Then
      Dim ist As Int32 = dp.QcStratoInd(cie)
      Dim ien As Int32 = dp.QcStratoInd(cis)
      If ist = ien AndAlso ist >= 0 AndAlso ist < mks.Count Then
        Return mks(ist).ElencoMetodiAttivi
      Else
        Dim rt As New List(Of Geo.MCalPaloKs)
        For k As Int32 = ist To ien
          If k >= 0 AndAlso k < mks.Count Then
            Dim mm() As Geo.MCalPaloKs = mks(k).ElencoMetodiAttivi
            For j As Int32 = 0 To mm.Length - 1
              If Not rt.Contains(mm(j)) Then
                rt.Add(mm(j))
              End If
            Next
          End If
        Next
        rt.Sort()
        Return rt.ToArray
      End If
    Else
      Return New Geo.MCalPaloKs() {}
    End If
  End Function
  ''' <summary>Notifica l'elenco dei metodi di calcolo utilizzati.</summary>
  ''' <param name="dp">Riferimento al palo.</param>
  ''' <param name="mtr">Metodi per la resistenza trasversale laterale.</param>
  Public Function ElencoMetodiAttivi(ByVal dp As GeoDatiPalo, ByVal mtr As System.Collections.Generic.IList(Of GeoPaloInsMetTr)) As Geo.MCalPaloTr()
    ' Transverse methods are merged with the same rule.
    Dim cie As Int32 = dp.PaQcTer0
    Dim cis As Int32 = dp.PaQcTer1
    If cie >= 0 AndAlso cis >= 0 Then
      Dim ist As Int32 = dp.QcStratoInd(cie)
      Dim ien As Int32 = dp.QcStratoInd(cis)
      If ist = ien AndAlso ist >= 0 AndAlso ist < mtr.Count Then
        Return mtr(ist).ElencoMetodiAttivi
      Else
        Dim rt As New List(Of Geo.MCalPaloTr)
        For k As Int32 = ist To ien
          If k >= 0 AndAlso k < mtr.Count Then
            Dim mm() As Geo.MCalPaloTr = mtr(k).ElencoMetodiAttivi
            For j As Int32 = 0 To mm.Length - 1
              If Not rt.Contains(mm(j)) Then
                rt.Add(mm(j))
              End If
            Next
          End If
        Next
        rt.Sort()
        Return rt.ToArray
      End If
    Else
      Return New Geo.MCalPaloTr() {}
    End If
  End Function
  ''' <summary>Descrive i metodi.</summary>
  ''' <param name="emqb">Metodo da descrivere.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneMetodiQb(ByVal emqb() As Geo.MCalPaloQb, _
                                 ByVal orel As OpzRelazione)
    ' Without a report there is nothing to describe. An empty array also writes nothing, because
    ' neither branch matches a length of 0.
    If orel Is Nothing Then Exit Sub
    'Descrive la metodologia di calcolo selezionata
    If emqb.Length = 1 Then
      'Unico metodo selezionato
      Dim rstt As New RelETitolo("Descrizione del metodo di calcolo utilizzato per la portata di base.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della portata di base viene effettuato col metodo ")
      ' With one method the name follows the sentence directly, with no "Metodo:" label, and its
      ' full description is appended after it.
      AggiungiTestoMetodo(QbNome(emqb(0)), rpar, True)
      rpar.Inserisci(".")
      QbDescrizione(emqb(0), orel.Relazione)
    ElseIf emqb.Length > 1 Then
      'Più metodi selezionati
      Dim rstt As New RelETitolo("Descrizione dei metodi di calcolo utilizzati per la portata di base.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della portata di base viene effettuato con i seguenti metodi: ")
      ' With several methods, the names are listed comma-separated, each carrying the "Metodo:"
      ' label. Each method then gets its own paragraph with its labelled name followed by its
      ' description.
      AggiungiTestoMetodo(QbNome(emqb(0)), rpar, False)
      For i As Int32 = 1 To emqb.Length - 1
        rpar.Inserisci(", ")
        AggiungiTestoMetodo(QbNome(emqb(i)), rpar, False)
      Next
      rpar.Inserisci(".")
      'Descrive il relativo calcolo
      For i As Int32 = 0 To emqb.Length - 1
        rpar = New RelEParagrafo(orel.Relazione)
        AggiungiTestoMetodo(QbNome(emqb(i)), rpar, False)
        QbDescrizione(emqb(i), orel.Relazione)
      Next
    End If
  End Sub
  ''' <summary>Descrive i metodi.</summary>
  ''' <param name="emqs">Metodo da descrivere.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneMetodiQs(ByVal emqs() As Geo.MCalPaloQs, _
                                 ByVal orel As OpzRelazione)
    ' Shaft methods use the same layout, through QsNome and QsDescrizione.
    If orel Is Nothing Then Exit Sub
    'Descrive la metodologia di calcolo selezionata
    If emqs.Length = 1 Then
      'Unico metodo selezionato
      Dim rstt As New RelETitolo("Descrizione del metodo di calcolo utilizzato per la portata laterale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della portata per attrito laterale viene effettuato col metodo ")
      AggiungiTestoMetodo(QsNome(emqs(0)), rpar, True)
      rpar.Inserisci(".")
      QsDescrizione(emqs(0), orel.Relazione)
    ElseIf emqs.Length > 1 Then
      'Più metodi selezionati
      Dim rstt As New RelETitolo("Descrizione dei metodi di calcolo utilizzati per la portata laterale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della portata per attrito laterale viene effettuato con i seguenti metodi: ")
      AggiungiTestoMetodo(QsNome(emqs(0)), rpar, False)
      For i As Int32 = 1 To emqs.Length - 1
        rpar.Inserisci(", ")
        AggiungiTestoMetodo(QsNome(emqs(i)), rpar, False)
      Next
      rpar.Inserisci(".")
      'Descrive il relativo calcolo
      For i As Int32 = 0 To emqs.Length - 1
        rpar = New RelEParagrafo(orel.Relazione)
        AggiungiTestoMetodo(QsNome(emqs(i)), rpar, False)
        QsDescrizione(emqs(i), orel.Relazione)
      Next
    End If
  End Sub
  ''' <summary>Descrive i metodi.</summary>
  ''' <param name="emra">Metodo da descrivere.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneMetodiRa(ByVal emra() As Geo.MCalPaloRa, _
                                 ByVal orel As OpzRelazione)
    ' Anchorage methods use the same layout, through RaNome and RaDescrizione.
    If orel Is Nothing Then Exit Sub
    'Descrive la metodologia di calcolo selezionata
    If emra.Length = 1 Then
      'Unico metodo selezionato
      Dim rstt As New RelETitolo("Descrizione del metodo di calcolo utilizzato per la resistenza ad ancoraggio.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della resistenza ad ancoraggio viene effettuato col metodo ")
      AggiungiTestoMetodo(RaNome(emra(0)), rpar, True)
      rpar.Inserisci(".")
      RaDescrizione(emra(0), orel.Relazione)
    ElseIf emra.Length > 1 Then
      'Più metodi selezionati
      Dim rstt As New RelETitolo("Descrizione dei metodi di calcolo utilizzati per la resistenza ad ancoraggio.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della resistenza ad ancoraggio viene effettuato con i seguenti metodi: ")
      AggiungiTestoMetodo(RaNome(emra(0)), rpar, False)
      For i As Int32 = 1 To emra.Length - 1
        rpar.Inserisci(", ")
        AggiungiTestoMetodo(RaNome(emra(i)), rpar, False)
      Next
      rpar.Inserisci(".")
      'Descrive il relativo calcolo
      For i As Int32 = 0 To emra.Length - 1
        rpar = New RelEParagrafo(orel.Relazione)
        AggiungiTestoMetodo(RaNome(emra(i)), rpar, False)
        RaDescrizione(emra(i), orel.Relazione)
      Next
    End If
  End Sub
  ''' <summary>Descrive i metodi.</summary>
  ''' <param name="emks">Metodo da descrivere.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneMetodiKs(ByVal emks() As Geo.MCalPaloKs, _
                                 ByVal orel As OpzRelazione)
    ' Reaction-modulus methods use the same layout, through KsNome and KsDescrizione.
    If orel Is Nothing Then Exit Sub
    'Descrive la metodologia di calcolo selezionata
    If emks.Length = 1 Then
      'Unico metodo selezionato
      Dim rstt As New RelETitolo("Descrizione del metodo di calcolo utilizzato per il modulo di reazione orizzontale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo del modulo di reazione orizzontale viene effettuato col metodo ")
      AggiungiTestoMetodo(KsNome(emks(0)), rpar, True)
      rpar.Inserisci(".")
      KsDescrizione(emks(0), orel.Relazione)
    ElseIf emks.Length > 1 Then
      'Più metodi selezionati
      Dim rstt As New RelETitolo("Descrizione dei metodi di calcolo utilizzati per il modulo di reazione orizzontale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo del modulo di reazione orizzontale viene effettuato con i seguenti metodi: ")
      AggiungiTestoMetodo(KsNome(emks(0)), rpar, False)
      For i As Int32 = 1 To emks.Length - 1
        rpar.Inserisci(", ")
        AggiungiTestoMetodo(KsNome(emks(i)), rpar, False)
      Next
      rpar.Inserisci(".")
      'Descrive il relativo calcolo
      For i As Int32 = 0 To emks.Length - 1
        rpar = New RelEParagrafo(orel.Relazione)
        AggiungiTestoMetodo(KsNome(emks(i)), rpar, False)
        KsDescrizione(emks(i), orel.Relazione)
      Next
    End If
  End Sub
  ''' <summary>Descrive i metodi.</summary>
  ''' <param name="emtr">Metodo da descrivere.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneMetodiTr(ByVal emtr() As Geo.MCalPaloTr, _
                                 ByVal orel As OpzRelazione)
    ' Transverse methods use the same layout, through TrNome and TrDescrizione.
    If orel Is Nothing Then Exit Sub
    'Descrive la metodologia di calcolo selezionata
    If emtr.Length = 1 Then
      'Unico metodo selezionato
      Dim rstt As New RelETitolo("Descrizione del metodo di calcolo utilizzato per la resistenza trasversale laterale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della resistenza trasversale laterale viene effettuato col metodo ")
      AggiungiTestoMetodo(TrNome(emtr(0)), rpar, True)
      rpar.Inserisci(".")
      TrDescrizione(emtr(0), orel.Relazione)
    ElseIf emtr.Length > 1 Then
      'Più metodi selezionati
      Dim rstt As New RelETitolo("Descrizione dei metodi di calcolo utilizzati per la resistenza trasversale laterale.", 1, orel.Relazione)
      Dim rpar As New RelEParagrafo(orel.Relazione)
      rpar.Inserisci("Il calcolo della resistenza trasversale laterale viene effettuato con i seguenti metodi: ")
      AggiungiTestoMetodo(TrNome(emtr(0)), rpar, False)
      For i As Int32 = 1 To emtr.Length - 1
        rpar.Inserisci(", ")
        AggiungiTestoMetodo(TrNome(emtr(i)), rpar, False)
      Next
      rpar.Inserisci(".")
      'Descrive il relativo calcolo
      For i As Int32 = 0 To emtr.Length - 1
        rpar = New RelEParagrafo(orel.Relazione)
        AggiungiTestoMetodo(TrNome(emtr(i)), rpar, False)
        TrDescrizione(emtr(i), orel.Relazione)
      Next
    End If
  End Sub
#End Region
#Region "Impostazioni coefficienti sicurezza"
  ''' <summary>Descrive i coefficienti di sicurezza applicati.</summary>
  ''' <param name="osic">Opzioni di calcolo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  ''' <param name="dca">Descrive anche i coefficienti per gli ancoraggi.</param>
  Public Sub DescrizioneCoeffSicurezza(ByVal osic As OpzCalcolo, ByVal orel As OpzRelazione, ByVal dca As Boolean)
    ' Each enabled coefficient set gets its own paragraph or table, in this order: actions, soil,
    ' tests, pile, then the anchorage sets when dca is True.
    If orel Is Nothing Then Exit Sub
    Dim rpr As RelEParagrafo
    If osic.UsaFsAzioni Then
      rpr = New RelEParagrafo(orel.Relazione)
      rpr.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali per le azioni: ")
      ' The letter g in the Greek style prints the gamma symbol, and the following subscript names
      ' the factor, here G1,f next to GammaG1Fav.
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("G1,f", RelStileTes.RelPosTesto.Pedice)
      ' The N2 format shows two decimals, so 1.3 prints as 1.30, with separators following the
      ' current culture.
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsAzioni.GammaG1Fav))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("G1,s", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsAzioni.GammaG1Sfa))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("G2,f", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsAzioni.GammaG2Fav))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("G2,s", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsAzioni.GammaG2Sfa))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("Qi,f", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsAzioni.GammaQiFav))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("Qi,s", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}.", osic.FsAzioni.GammaQiSfa))
    End If
    If osic.UsaFsTerreno Then
      rpr = New RelEParagrafo(orel.Relazione)
      rpr.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali alle caratteristiche meccaniche del terreno: ")
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      ' Here the subscript is Greek as well, so g and j print as the Greek letters for the
      ' unit-weight and friction-angle factors.
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsTerreno.GammaGt))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("j", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsTerreno.GammaFi))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("c'", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsTerreno.GammaCoe))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("su", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}, ", osic.FsTerreno.GammaSu))
      rpr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpr.Inserisci("qu", RelStileTes.RelPosTesto.Pedice)
      rpr.Inserisci(String.Format("={0:N2}.", osic.FsTerreno.GammaQu))
    End If
    ' The test factors form a table with one column per stored pair. Its rows give the number of
    ' verticals, then the mean and minimum coefficients, labelled with x in the Greek style.
    If osic.UsaFsProve Then
      Dim rpc As RelTabCella
      rpr = New RelEParagrafo(orel.Relazione)
      rpr.Inserisci("Si applicano i seguenti coefficienti di sicurezza, secondo il numero di verticali indagate:")
      Dim rtb As New RelETabella(orel.Relazione)
      Dim rrg As RelTabRiga
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("n. vert.")
      For i As Int32 = 0 To osic.FsProve.NumeroCoppie - 1
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        ' osic.FsProve(i) is FsProve's default indexer, printed as the vertical count of pair i.
        rpc.Inserisci(String.Format("{0}", osic.FsProve(i)))
      Next
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("x", RelStileTes.RelCarTipo.Greco)
      rpc.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
      For i As Int32 = 0 To osic.FsProve.NumeroCoppie - 1
        rpc = New RelTabCella(rrg)
        rpc.Inserisci(String.Format("{0:N2}", osic.FsProve.CsiMed(i)))
      Next
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("x", RelStileTes.RelCarTipo.Greco)
      rpc.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
      For i As Int32 = 0 To osic.FsProve.NumeroCoppie - 1
        rpc = New RelTabCella(rrg)
        rpc.Inserisci(String.Format("{0:N2}", osic.FsProve.CsiMin(i)))
      Next
    End If
    ' The pile factors form a four-row table over the five execution modes: the header, then the
    ' γb, γs and γst rows.
    If osic.UsaFsPalo Then
      Dim rpc As RelTabCella
      rpr = New RelEParagrafo(orel.Relazione)
      rpr.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali alle portate calcolate, secondo il tipo di palo: ")
      Dim rtb As New RelETabella(orel.Relazione)
      Dim rrg As RelTabRiga
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("Tipo di palo")
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("Infisso")
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("Trivellato")
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("A elica continua")
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("Micropalo")
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("Avvitato")
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpc.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
      rpc = New RelTabCella(rrg)
      ' FsPalo's default indexer gives the base factor for an execution mode.
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo(Geo.ModEsecPalo.Infisso)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo(Geo.ModEsecPalo.Trivellato)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo(Geo.ModEsecPalo.ElicaContinua)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo(Geo.ModEsecPalo.Micropalo)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo(Geo.ModEsecPalo.Avvitato)))
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpc.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaS(Geo.ModEsecPalo.Infisso)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaS(Geo.ModEsecPalo.Micropalo)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaS(Geo.ModEsecPalo.Avvitato)))
      rrg = New RelTabRiga(rtb)
      rpc = New RelTabCella(rrg)
      rpc.StileCrea()
      rpc.Stile.SfoColore = Color.LightGray
      rpc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpc.Inserisci("st", RelStileTes.RelPosTesto.Pedice)
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaSt(Geo.ModEsecPalo.Infisso)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo)))
      rpc = New RelTabCella(rrg)
      rpc.Inserisci(String.Format("{0:N2}", osic.FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato)))
    End If
    'Coefficienti di sicurezza per ancoraggio
    If dca Then
      ' The anchorage tables are written only when the caller asks for them through dca, and then
      ' each one only if its own flag is on.
      If osic.UsaFsProveAncoraggio Then
        Dim rpc As RelTabCella
        rpr = New RelEParagrafo(orel.Relazione)
        rpr.Inserisci("Per gli ancoraggi, in trazione, si applicano i seguenti coefficienti di sicurezza, secondo il numero di verticali indagate:")
        Dim rtb As New RelETabella(orel.Relazione)
        Dim rrg As RelTabRiga
        rrg = New RelTabRiga(rtb)
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("n. vert.")
        For i As Int32 = 0 To osic.FsProveAncoraggio.NumeroCoppie - 1
          rpc = New RelTabCella(rrg)
          rpc.StileCrea()
          rpc.Stile.SfoColore = Color.LightGray
          rpc.Inserisci(String.Format("{0}", osic.FsProveAncoraggio(i)))
        Next
        rrg = New RelTabRiga(rtb)
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("x", RelStileTes.RelCarTipo.Greco)
        rpc.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
        For i As Int32 = 0 To osic.FsProveAncoraggio.NumeroCoppie - 1
          rpc = New RelTabCella(rrg)
          rpc.Inserisci(String.Format("{0:N2}", osic.FsProveAncoraggio.CsiMed(i)))
        Next
        rrg = New RelTabRiga(rtb)
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("x", RelStileTes.RelCarTipo.Greco)
        rpc.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
        For i As Int32 = 0 To osic.FsProveAncoraggio.NumeroCoppie - 1
          rpc = New RelTabCella(rrg)
          rpc.Inserisci(String.Format("{0:N2}", osic.FsProveAncoraggio.CsiMin(i)))
        Next
      End If
      If osic.UsaFsAncoraggio Then
        Dim rpc As RelTabCella
        rpr = New RelEParagrafo(orel.Relazione)
        rpr.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali alla resistenza degli ancoraggi: ")
        Dim rtb As New RelETabella(orel.Relazione)
        Dim rrg As RelTabRiga
        rrg = New RelTabRiga(rtb)
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("Tipo di ancoraggio")
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("Temporaneo")
        rpc = New RelTabCella(rrg)
        rpc.StileCrea()
        rpc.Stile.SfoColore = Color.LightGray
        rpc.Inserisci("Permanente")
        rrg = New RelTabRiga(rtb)
        rpc = New RelTabCella(rrg)
        rpc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        rpc.Inserisci("Ra", RelStileTes.RelPosTesto.Pedice)
        rpc = New RelTabCella(rrg)
        ' GammaRat fills the temporary column and GammaRap the permanent column, in that order.
        rpc.Inserisci(String.Format("{0:N2}", osic.FsAncoraggio.GammaRat))
        rpc = New RelTabCella(rrg)
        rpc.Inserisci(String.Format("{0:N2}", osic.FsAncoraggio.GammaRap))
      End If
    End If
  End Sub
#End Region
#Region "Descrizione del palo"
  ''' <summary>Descrizione del palo.</summary>
  ''' <param name="p">Dati topologici del palo</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizionePalo(ByVal p As IGeoPalo, ByVal orel As OpzRelazione)
    ' Unlike most report routines here, this one uses orel without a Nothing test, so callers must
    ' pass a report.
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim rpas As RelEParagrafo = Nothing 'Descrizione verticale
    rpas = New RelEParagrafo(orel.Relazione)
    rpas.Inserisci("Il palo è lungo ")
    rpas.Inserisci(p.Lunghezza, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous)
    rpas.Inserisci(", ha un diametro di ")
    rpas.Inserisci(p.Diametro, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous)
    rpas.Inserisci(", e centro alla quota z = ")
    ' The elevation printed is P0.z, the same P0 that DistanzaLungoPalo measures distances from.
    rpas.Inserisci(p.P0.z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous)
    rpas.Inserisci(". Tipologia:")
    rpas.Inserisci(Geo.DescrizioneTipoPalo(p.Tipo))
    rpas.Inserisci(".")
  End Sub
#End Region
#Region "Descrizione del terreno"
  ''' <summary>Descrizione del terreno.</summary>
  ''' <param name="dp">Dati del palo.</param>
  ''' <param name="orel">Impostazioni per la relazione.</param>
  Public Sub DescrizioneTerreno(ByVal dp As GeoDatiPalo, ByVal orel As OpzRelazione)
    ' This routine also requires a non-null orel. It builds two tables, stratigraphy first and
    ' groundwater second, each opened by a grey title cell.
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Dim rpct As RelTabCella = Nothing
    Dim rprg As RelTabRiga = Nothing
    Dim rptb As RelETabella = Nothing 'Sezione stratigrafia
    'Crea la tabella della stratigrafia
    rptb = New RelETabella(orel.Relazione)
    rprg = New RelTabRiga(rptb)
    rpct = New RelTabCella(rprg)
    rpct.StileCrea()
    rpct.Stile.SfoColore = Color.LightGray
    ' The title cell's IntervalloColonne is set to 5, matching the five columns of the layer rows:
    ' n., name, zi, zf and description.
    rpct.IntervalloColonne = 5
    ' The title cell reads empty, homogeneous (one layer) or heterogeneous with the count. Case Is
    ' <= 0 also catches a negative count.
    Select Case dp.StNumero
      Case Is <= 0
        rpct.Inserisci("Nessuno strato - la stratigrafia è vuota")
      Case 1
        rpct.Inserisci("La stratigrafia è omogenea, presenta un solo strato")
      Case Else
        rpct.Inserisci(String.Format("La stratigrafia è eterogenea, presenta {0} strati", dp.StNumero))
    End Select
    ' The column-header row is added only when at least one layer exists.
    If dp.StNumero > 0 Then
      rprg = New RelTabRiga(rptb)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("n.")
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("nome")
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("z")
      rpct.Inserisci("i", RelStileTes.RelPosTesto.Pedice)
      rpct.Inserisci(" ")
      rpct.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("z")
      rpct.Inserisci("f", RelStileTes.RelPosTesto.Pedice)
      rpct.Inserisci(" ")
      rpct.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("descrizione")
    End If
    For i As Int32 = 0 To dp.StNumero - 1
      rprg = New RelTabRiga(rptb)
      rpct = New RelTabCella(rprg)
      rpct.Inserisci(String.Format("{0}", i + 1))
      rpct = New RelTabCella(rprg)
      ' Every layer is expected to have a soil here, since StTerreno(i).Nome and later its Tipo
      ' are read directly.
      rpct.Inserisci(dp.StTerreno(i).Nome)
      rpct = New RelTabCella(rprg)
      ' A layer's start and end elevations come from its first and last element. A negative
      ' element index prints "indeterminato".
      If dp.StQc0(i) >= 0 Then
        Dim zqc As MatCoordLim = dp.QcZ(dp.StQc0(i))
        Dim zia As Double = zqc.Coordinata
        rpct.Inserisci(zia, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniNumero)
      Else
        rpct.Inserisci("indeterminato")
      End If
      rpct = New RelTabCella(rprg)
      If dp.StQc1(i) >= 0 Then
        Dim zqc As MatCoordLim = dp.QcZ(dp.StQc1(i))
        Dim ziu As Double = zqc.Coordinata
        rpct.Inserisci(ziu, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniNumero)
      Else
        rpct.Inserisci("indeterminato")
      End If
      rpct = New RelTabCella(rprg)
      ' Soil and rock layers get different parameter sets; any other type prints "indefinito".
      Select Case dp.StTerreno(i).Tipo
        Case Geo.TipoTerreno.Terreno
          ' Fine-grained soils are labelled cohesive and coarse-grained ones non-cohesive. Other
          ' categories get no prefix.
          Select Case dp.StTerreno(i).ClasseTerreno.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
              rpct.Inserisci("coesivo: ")
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
              rpct.Inserisci("non coesivo: ")
          End Select
          rpct.Inserisci("g", RelStileTes.RelCarTipo.Greco)
          rpct.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
          rpct.Inserisci("=")
          rpct.Inserisci(dp.StTerreno(i).Gd, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous)
          ' The saturated unit weight is printed only when the stratigraphy has at least one water
          ' table (FalNumero > 0).
          If dp.FalNumero > 0 Then
            rpct.Inserisci("; g", RelStileTes.RelCarTipo.Greco)
            rpct.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
            rpct.Inserisci("=")
            rpct.Inserisci(dp.StTerreno(i).Gt, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous)
          End If
          rpct.Inserisci("; c'=")
          rpct.Inserisci(dp.StTerreno(i).CoeMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ous)
          rpct.Inserisci("; ")
          rpct.Inserisci("j", RelStileTes.RelCarTipo.Greco)
          rpct.Inserisci("'=")
          rpct.Inserisci(dp.StTerreno(i).FiMedio, UMisGrandezza.AngoloPiano, orel.UMSistema, ous)
          ' su is added only for fine-grained soils, whereas c' and φ' are printed for every soil
          ' layer. φ' is formatted with UMSistema as an angle.
          Select Case dp.StTerreno(i).ClasseTerreno.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
              rpct.Inserisci("; s")
              rpct.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
              rpct.Inserisci("=")
              rpct.Inserisci(dp.StTerreno(i).SuMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ous)
          End Select
        ' Rock rows show the unit weights and qu instead of c', φ' and su.
        Case Geo.TipoTerreno.Roccia
          rpct.Inserisci("roccia: ")
          rpct.Inserisci("g", RelStileTes.RelCarTipo.Greco)
          rpct.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
          rpct.Inserisci("=")
          rpct.Inserisci(dp.StTerreno(i).Gd, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous)
          If dp.FalNumero > 0 Then
            rpct.Inserisci("; g", RelStileTes.RelCarTipo.Greco)
            rpct.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
            rpct.Inserisci("=")
            rpct.Inserisci(dp.StTerreno(i).Gt, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous)
          End If
          rpct.Inserisci("; q")
          rpct.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
          rpct.Inserisci("=")
          rpct.Inserisci(dp.StTerreno(i).QuMedio, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, ous)
        Case Else
          rpct.Inserisci("indefinito")
      End Select
    Next
    'Crea la tabella delle falde
    rptb = New RelETabella(orel.Relazione)
    rprg = New RelTabRiga(rptb)
    rpct = New RelTabCella(rprg)
    rpct.StileCrea()
    rpct.Stile.SfoColore = Color.LightGray
    ' The water-table title cell's IntervalloColonne is set to 4, matching its four columns: n.,
    ' zi, zf and γw.
    rpct.IntervalloColonne = 4
    ' Water tables are counted with the same wording as layers: none, one, or a number.
    Select Case dp.FalNumero
      Case Is <= 0
        rpct.Inserisci("La stratigrafia non contiene una falda")
      Case 1
        rpct.Inserisci("La stratigrafia contiene una falda")
      Case Else
        rpct.Inserisci(String.Format("La stratigrafia contiene {0} falde", dp.FalNumero))
    End Select
    If dp.FalNumero > 0 Then
      rprg = New RelTabRiga(rptb)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("n.")
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("z")
      rpct.Inserisci("i", RelStileTes.RelPosTesto.Pedice)
      rpct.Inserisci(" ")
      rpct.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("z")
      rpct.Inserisci("f", RelStileTes.RelPosTesto.Pedice)
      rpct.Inserisci(" ")
      rpct.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniSimbolo)
      rpct = New RelTabCella(rprg)
      rpct.StileCrea()
      rpct.Stile.SfoColore = Color.LightGray
      rpct.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rpct.Inserisci("w", RelStileTes.RelPosTesto.Pedice)
      rpct.Inserisci(" ")
      rpct.Inserisci(UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous.OpzioniSimbolo)
    End If
    For i As Int32 = 0 To dp.FalNumero - 1
      rprg = New RelTabRiga(rptb)
      rpct = New RelTabCella(rprg)
      rpct.Inserisci(String.Format("{0}", i + 1))
      rpct = New RelTabCella(rprg)
      ' Water-table bounds map through their element indices like layer bounds, printing
      ' "indeterminato" for a negative index.
      If dp.FalQc0(i) >= 0 Then
        Dim zqc As MatCoordLim = dp.QcZ(dp.FalQc0(i))
        Dim zia As Double = zqc.Coordinata
        rpct.Inserisci(zia, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniNumero)
      Else
        rpct.Inserisci("indeterminato")
      End If
      rpct = New RelTabCella(rprg)
      If dp.FalQc1(i) >= 0 Then
        Dim zqc As MatCoordLim = dp.QcZ(dp.FalQc1(i))
        Dim ziu As Double = zqc.Coordinata
        rpct.Inserisci(ziu, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ous.OpzioniNumero)
      Else
        rpct.Inserisci("indeterminato")
      End If
      rpct = New RelTabCella(rprg)
      ' γw uses OpzioniNumero only, so no unit symbol follows the value; the unit appears once, in
      ' the header. The elevations above are formatted the same way.
      rpct.Inserisci(dp.FalFluido(i).Gw, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, ous.OpzioniNumero)
    Next
  End Sub
#End Region
#Region "Testi di supporto per la relazione"
  ''' <summary>Segnala un errore in relazione e all'ascoltatore degli errori.</summary>
  ''' <param name="nome">Nome del metodo.</param>
  ''' <param name="txt">Testo dell'errore.</param>
  ''' <param name="rel">Impostazioni per la relazione.</param>
  ''' <param name="eer">Ascoltatore degli errori.</param>
  Friend Sub SegnalaErroreRelMsg(ByVal nome As String, ByVal txt As String, ByVal rel As OpzRelazione, ByVal eer As IErrAscoltatoreEsteso)
    ' The message goes to the report in red when a report exists, and to eer as a critical error
    ' in every case, prefixed with the method name. eer must therefore not be Nothing.
    If rel IsNot Nothing Then
      Dim rpar As New RelEParagrafo(rel.Relazione)
      rpar.Inserisci(String.Format("Errore: {0}.", txt), New RelStileTes(Color.Red, False, True))
    End If
    eer.Errore(String.Format("Metodo {0}: {1}.", nome, txt), Err.LivelloErrore.Critico)
  End Sub
  ''' <summary>Aggiunge un paragrafo di testo alla relazione.</summary>
  Friend Sub AggiungiTestoRel(ByVal txt As String, ByVal rl As IRelInsElementi)
    ' Each Rel helper here does nothing when rl is Nothing, so callers can pass a report that may
    ' be absent.
    If rl Is Nothing Then Exit Sub
    Dim rpar As New RelEParagrafo(rl)
    rpar.Inserisci(txt)
  End Sub
  ''' <summary>Aggiunge un paragrafo di testo di errore alla relazione.</summary>
  Friend Sub AggiungiTestoRelErrore(ByVal txt As String, ByVal rl As IRelInsElementi)
    ' Prints the text in red with no other styling.
    If rl Is Nothing Then Exit Sub
    Dim rpar As New RelEParagrafo(rl)
    rpar.Inserisci(txt, New RelStileTes(Color.Red))
  End Sub
  ''' <summary>Aggiunge un paragrafo con il nome del metodo alla relazione.</summary>
  Friend Sub AggiungiTestoRelMetodo(ByVal nm As String, ByVal rl As IRelInsElementi)
    ' Wraps AggiungiTestoMetodo in a new paragraph, keeping the "Metodo:" label.
    If rl Is Nothing Then Exit Sub
    Dim rpar As New RelEParagrafo(rl)
    AggiungiTestoMetodo(nm, rpar, False)
  End Sub
  ''' <summary>Aggiunge un paragrafo con l'idoneità del metodo alla relazione.</summary>
  Friend Sub AggiungiTestoRelIdoneita(ByVal im As Geo.MCalIndicazione, ByVal rl As IRelInsElementi)
    ' Wraps AggiungiTestoIdoneita in a new paragraph, keeping the "Idoneità:" label.
    If rl Is Nothing Then Exit Sub
    Dim rpar As New RelEParagrafo(rl)
    AggiungiTestoIdoneita(im, rpar, False)
  End Sub
  ''' <summary>Inserisce il nome del metodo.</summary>
  ''' <param name="nm">Nome del metodo.</param>
  ''' <param name="rl">Elemento della relazione.</param>
  ''' <param name="snm">Solo il nome, senza etichetta.</param>
  Friend Sub AggiungiTestoMetodo(ByVal nm As String, ByVal rl As IRelInsInlinea, ByVal snm As Boolean)
    ' snm = True leaves out the label, for use where the sentence already introduces the name, as
    ' in the single-method descriptions.
    If rl Is Nothing Then Exit Sub
    If Not snm Then
      rl.Inserisci("Metodo: ")
    End If
    ' The name is printed in blue with the (True, True) style flags.
    rl.Inserisci(nm, New RelStileTes(Color.Blue, True, True))
  End Sub
  ''' <summary>Inserisce l'idoneità del metodo.</summary>
  ''' <param name="im">Idoneità.</param>
  ''' <param name="rl">Elemento della relazione.</param>
  ''' <param name="sim">Solo l'idoneità, senza etichetta.</param>
  Friend Sub AggiungiTestoIdoneita(ByVal im As Geo.MCalIndicazione, ByVal rl As IRelInsInlinea, ByVal sim As Boolean)
    If rl Is Nothing Then Exit Sub
    If Not sim Then
      rl.Inserisci("Idoneità: ")
    End If
    ' Each suitability level has a fixed colour: red for NonIndicato, orange for Cautela and green
    ' for Indicato.
    Select Case im
      Case Geo.MCalIndicazione.NonIndicato
        rl.Inserisci("Non indicato", New RelStileTes(Color.Red, True, True))
      Case Geo.MCalIndicazione.Cautela
        rl.Inserisci("Cautela", New RelStileTes(Color.Orange, True, True))
      Case Geo.MCalIndicazione.Indicato
        rl.Inserisci("Indicato", New RelStileTes(Color.Green, True, True))
      ' Any other enum value prints "Errore" in red instead of raising an error.
      Case Else
        rl.Inserisci("Errore", New RelStileTes(Color.Red, True, True))
    End Select
  End Sub
  ''' <summary>Inserisce la tipologia del palo.</summary>
  Friend Sub AggiungiTestoPalo(ByVal tp As Geo.ModEsecPalo, ByVal rl As IRelInsInlinea, ByVal stp As Boolean)
    ' The execution-mode text comes from Geo.DescrizioneTipoPalo; stp = True leaves out the
    ' "Palo:" label.
    If rl Is Nothing Then Exit Sub
    If Not stp Then
      rl.Inserisci("Palo: ")
    End If
    rl.Inserisci(Geo.DescrizioneTipoPalo(tp), New RelStileTes(Color.Blue, False, True))
  End Sub
  ''' <summary>Inserisce la descrizione del terreno.</summary>
  Friend Sub AggiungiTestoTerreno(ByVal ter As GeoTerreno, ByVal rl As IRelInsInlinea, ByVal ster As Boolean)
    ' The soil text comes from Geo.DescrizioneTerreno; ster = True leaves out the "Terreno:"
    ' label.
    If rl Is Nothing Then Exit Sub
    If Not ster Then
      rl.Inserisci("Terreno: ")
    End If
    rl.Inserisci(Geo.DescrizioneTerreno(ter), New RelStileTes(Color.Blue, False, True))
  End Sub
  ''' <summary>Inserisce la portata di base ed il relativo rapporto s/D.</summary>
  Friend Sub AggiungiTestoQb(ByVal qbc As Double, ByVal sdc As Double, ByVal umc As UMisConvenzioni, ByVal rl As IRelInsInlinea, ByVal ftesc As Boolean, ByVal ftesg As Boolean)
    ' Prints Qb,d with its value and the s/D ratio as a percentage. For example, qbc 850 and sdc
    ' 0.1 print 850 in force units followed by (s/D=10.00%).
    If rl Is Nothing Then Exit Sub
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    rl.Inserisci("Q")
    rl.Inserisci("b,d", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    ' The two flags choose the style: ftesg alone gives the (False, True) style, ftesc alone gives
    ' blue, both give blue with (False, True), and neither uses the default formatting.
    If ftesc OrElse ftesg Then
      Dim stq As RelStileTes = Nothing
      If Not ftesc Then
        stq = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stq = New RelStileTes(Color.Blue)
      Else
        stq = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(qbc, UMisConvenzioni.Tipologia.Forze, umc, ous, stq)
    Else
      rl.Inserisci(qbc, UMisConvenzioni.Tipologia.Forze, umc, ous)
    End If
    rl.Inserisci(" (s/D=")
    If ftesc OrElse ftesg Then
      Dim sts As RelStileTes = Nothing
      If Not ftesc Then
        sts = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        sts = New RelStileTes(Color.Blue)
      Else
        sts = New RelStileTes(Color.Blue, False, True)
      End If
      ' s/D is multiplied by 100 and shown with two decimals, so 0.005 becomes 0.50%.
      rl.Inserisci(String.Format("{0:N2}%", sdc * 100.0#), sts)
    Else
      rl.Inserisci(String.Format("{0:N2}%", sdc * 100.0#))
    End If
    rl.Inserisci(").")
  End Sub
  ''' <summary>Inserisce la resistenza di ancoraggio ed il relativo rapporto s/D.</summary>
  Friend Sub AggiungiTestoRa(ByVal rat As Double, ByVal sdt As Double, ByVal umc As UMisConvenzioni, ByVal rl As IRelInsInlinea, ByVal ftesc As Boolean, ByVal ftesg As Boolean)
    ' Uses the same layout and styling rules for the anchorage resistance Ra,d and its tension
    ' s/D.
    If rl Is Nothing Then Exit Sub
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    rl.Inserisci("R")
    rl.Inserisci("a,d", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    If ftesc OrElse ftesg Then
      Dim stq As RelStileTes = Nothing
      If Not ftesc Then
        stq = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stq = New RelStileTes(Color.Blue)
      Else
        stq = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(rat, UMisConvenzioni.Tipologia.Forze, umc, ous, stq)
    Else
      rl.Inserisci(rat, UMisConvenzioni.Tipologia.Forze, umc, ous)
    End If
    rl.Inserisci(" (s/D=")
    If ftesc OrElse ftesg Then
      Dim sts As RelStileTes = Nothing
      If Not ftesc Then
        sts = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        sts = New RelStileTes(Color.Blue)
      Else
        sts = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(String.Format("{0:N2}%", sdt * 100.0#), sts)
    Else
      rl.Inserisci(String.Format("{0:N2}%", sdt * 100.0#))
    End If
    rl.Inserisci(").")
  End Sub
  ''' <summary>Inserisce le portate laterali a compressione e trazione ed i relativi rapporti s/D.</summary>
  Friend Sub AggiungiTestoQs(ByVal qsc As Double, ByVal sdc As Double, ByVal qst As Double, ByVal sdt As Double, ByVal umc As UMisConvenzioni, ByVal rl As IRelInsInlinea, ByVal ftesc As Boolean, ByVal ftesg As Boolean)
    ' Compression and tension share the styling flags. Each of the four numbers gets its own style
    ' object, built by the same rule.
    If rl Is Nothing Then Exit Sub
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    rl.Inserisci("Q")
    rl.Inserisci("sc,d", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    If ftesc OrElse ftesg Then
      Dim stqc As RelStileTes = Nothing
      If Not ftesc Then
        stqc = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stqc = New RelStileTes(Color.Blue)
      Else
        stqc = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(qsc, UMisConvenzioni.Tipologia.Forze, umc, ous, stqc)
    Else
      rl.Inserisci(qsc, UMisConvenzioni.Tipologia.Forze, umc, ous)
    End If
    rl.Inserisci(" (s/D=")
    If ftesc OrElse ftesg Then
      Dim stsc As RelStileTes = Nothing
      If Not ftesc Then
        stsc = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stsc = New RelStileTes(Color.Blue)
      Else
        stsc = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(String.Format("{0:N2}%", sdc * 100.0#), stsc)
    Else
      rl.Inserisci(String.Format("{0:N2}%", sdc * 100.0#))
    End If
    ' Closes the compression part and starts Qst,d in the same call.
    rl.Inserisci("). Q")
    rl.Inserisci("st,d", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    If ftesc OrElse ftesg Then
      Dim stqt As RelStileTes = Nothing
      If Not ftesc Then
        stqt = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stqt = New RelStileTes(Color.Blue)
      Else
        stqt = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(qst, UMisConvenzioni.Tipologia.Forze, umc, ous, stqt)
    Else
      rl.Inserisci(qst, UMisConvenzioni.Tipologia.Forze, umc, ous)
    End If
    rl.Inserisci(" (s/D=")
    If ftesc OrElse ftesg Then
      Dim stst As RelStileTes = Nothing
      If Not ftesc Then
        stst = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stst = New RelStileTes(Color.Blue)
      Else
        stst = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(String.Format("{0:N2}%", sdt * 100.0#), stst)
    Else
      rl.Inserisci(String.Format("{0:N2}%", sdt * 100.0#))
    End If
    rl.Inserisci(").")
  End Sub
  ''' <summary>Inserisce la resistenza trasversale laterale.</summary>
  Friend Sub AggiungiTestoTr(ByVal trc As Double, ByVal umc As UMisConvenzioni, ByVal rl As IRelInsInlinea, ByVal ftesc As Boolean, ByVal ftesg As Boolean)
    ' The transverse resistance has no s/D part, only the value.
    If rl Is Nothing Then Exit Sub
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    rl.Inserisci("R")
    rl.Inserisci("tr,d", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    If ftesc OrElse ftesg Then
      Dim stt As RelStileTes = Nothing
      If Not ftesc Then
        stt = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stt = New RelStileTes(Color.Blue)
      Else
        stt = New RelStileTes(Color.Blue, False, True)
      End If
      rl.Inserisci(trc, UMisConvenzioni.Tipologia.Forze, umc, ous, stt)
    Else
      rl.Inserisci(trc, UMisConvenzioni.Tipologia.Forze, umc, ous)
    End If
    rl.Inserisci(".")
  End Sub
  ''' <summary>Inserisce il modulo di reazione orizzontale medio.</summary>
  Friend Sub AggiungiTestoKs(ByVal mrom As Double, ByVal umc As UMisConvenzioni, ByVal rl As IRelInsInlinea, ByVal ftesc As Boolean, ByVal ftesg As Boolean)
    If rl Is Nothing Then Exit Sub
    Dim ous As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ' Rounding on ous is switched to 3 significant digits before the modulus is printed.
    ous.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
    ous.OpzioniNumero.OrdinePredefinito = 3
    rl.Inserisci("ks")
    rl.Inserisci("o,med", RelStileTes.RelPosTesto.Pedice)
    rl.Inserisci(" = ")
    If ftesc OrElse ftesg Then
      Dim stk As RelStileTes = Nothing
      If Not ftesc Then
        stk = New RelStileTes(False, True)
      ElseIf Not ftesg Then
        stk = New RelStileTes(Color.Blue)
      Else
        stk = New RelStileTes(Color.Blue, False, True)
      End If
      ' The modulus is formatted as a PesiDiVolume quantity, whose force-per-volume dimension
      ' matches a reaction modulus.
      rl.Inserisci(mrom, UMisConvenzioni.Tipologia.PesiDiVolume, umc, ous, stk)
    Else
      rl.Inserisci(mrom, UMisConvenzioni.Tipologia.PesiDiVolume, umc, ous)
    End If
    rl.Inserisci(".")
  End Sub
#End Region
#Region "Ricerca degli indici di calcolo"
  ''' <summary>Cerca l'indice di calcolo della portata di base più sfavorevole ed il relativo coefficiente.</summary>
  Friend Sub CercaIndiceQb(ByVal dp As GeoDatiPalo, ByVal ida As Int32, ByVal csimin As Double, ByVal csimed As Double, ByRef icqbc As Int32, ByRef coec As Double)
    ' With a single case (CuNumero = 1), index 0 is used with the larger of the two coefficients.
    If dp.Portate.QbDati(ida).CuNumero = 1 Then
      icqbc = 0
      coec = Math.Max(csimin, csimed)
    Else
      ' Otherwise the smallest Qbc among entries 0 to CuNumero-1 is found. The entry at index
      ' CuNumero is the comparison value paired with csimed.
      Dim imin As Int32 = 0
      For i As Int32 = 1 To dp.Portate.QbDati(ida).CuNumero - 1
        If dp.Portate.QbDati(ida).Qbc(i) < dp.Portate.QbDati(ida).Qbc(imin) Then
          imin = i
        End If
      Next
      Dim imed As Int32 = dp.Portate.QbDati(ida).CuNumero
      Dim qmin As Double = dp.Portate.QbDati(ida).Qbc(imin)
      Dim qmed As Double = dp.Portate.QbDati(ida).Qbc(imed)
      ' The entry with the lower value after division by its own coefficient wins. qmin 900 with
      ' csimin 1.5 gives 600, and qmed 1100 with csimed 1.7 gives about 647, so imin and csimin
      ' are returned; a tie goes to the CuNumero entry.
      If qmin / csimin < qmed / csimed Then
        icqbc = imin
        coec = csimin
      Else
        icqbc = imed
        coec = csimed
      End If
    End If
  End Sub
  ''' <summary>Cerca l'indice di calcolo della portata dell'allargamento anulare più sfavorevole ed il relativo coefficiente.</summary>
  Friend Sub CercaIndiceQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Int32, ByVal ida As Int32, ByVal csimin As Double, ByVal csimed As Double, ByRef icqbc As Int32, ByRef coec As Double)
    ' Uses the same rule for annular enlargement iaac, data set ida.
    If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
      icqbc = 0
      coec = Math.Max(csimin, csimed)
    Else
      Dim imin As Int32 = 0
      For i As Int32 = 1 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
        If dp.Portate.QaacDati(iaac, ida).Qbc(i) < dp.Portate.QaacDati(iaac, ida).Qbc(imin) Then
          imin = i
        End If
      Next
      Dim imed As Int32 = dp.Portate.QaacDati(iaac, ida).CuNumero
      Dim qmin As Double = dp.Portate.QaacDati(iaac, ida).Qbc(imin)
      Dim qmed As Double = dp.Portate.QaacDati(iaac, ida).Qbc(imed)
      If qmin / csimin < qmed / csimed Then
        icqbc = imin
        coec = csimin
      Else
        icqbc = imed
        coec = csimed
      End If
    End If
  End Sub
  ''' <summary>Cerca l'indice di calcolo della resistenza di ancoraggio più sfavorevole ed il relativo coefficiente.</summary>
  Friend Sub CercaIndiceRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Int32, ByVal ida As Int32, ByVal csimin As Double, ByVal csimed As Double, ByRef icrat As Int32, ByRef coet As Double)
    ' Anchorage values are read through RaatDati's default indexer instead of a named array;
    ' otherwise the logic is identical.
    If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then
      icrat = 0
      coet = Math.Max(csimin, csimed)
    Else
      Dim imin As Int32 = 0
      For i As Int32 = 1 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
        If dp.Portate.RaatDati(iaat, ida)(i) < dp.Portate.RaatDati(iaat, ida)(imin) Then
          imin = i
        End If
      Next
      Dim imed As Int32 = dp.Portate.RaatDati(iaat, ida).CuNumero
      Dim rmin As Double = dp.Portate.RaatDati(iaat, ida)(imin)
      Dim rmed As Double = dp.Portate.RaatDati(iaat, ida)(imed)
      If rmin / csimin < rmed / csimed Then
        icrat = imin
        coet = csimin
      Else
        icrat = imed
        coet = csimed
      End If
    End If
  End Sub
  ''' <summary>Cerca gli indici di calcolo delle portate laterali più sfavorevoli ed i relativi coefficienti.</summary>
  Friend Sub CercaIndiceQs(ByVal dp As GeoDatiPalo, ByVal ist As Int32, ByVal ida As Int32, ByVal csimin As Double, ByVal csimed As Double, ByRef icqsc As Int32, ByRef coec As Double, ByRef icqst As Int32, ByRef coet As Double)
    ' Compression and tension are chosen independently. The single-case shortcut gives both the
    ' larger coefficient.
    If dp.Portate.QsDati(ist, ida).CuNumero = 1 Then
      icqsc = 0
      coec = Math.Max(csimin, csimed)
      icqst = 0
      coet = Math.Max(csimin, csimed)
    Else
      ' The minimum indices are tracked separately, so the lowest compression and the lowest
      ' tension may come from different entries.
      Dim iminc As Int32 = 0
      Dim imint As Int32 = 0
      For i As Int32 = 1 To dp.Portate.QsDati(ist, ida).CuNumero - 1
        If dp.Portate.QsDati(ist, ida).Qsc(i) < dp.Portate.QsDati(ist, ida).Qsc(iminc) Then
          iminc = i
        End If
        If dp.Portate.QsDati(ist, ida).Qst(i) < dp.Portate.QsDati(ist, ida).Qst(imint) Then
          imint = i
        End If
      Next
      Dim imed As Int32 = dp.Portate.QsDati(ist, ida).CuNumero
      Dim qminc As Double = dp.Portate.QsDati(ist, ida).Qsc(iminc)
      Dim qmint As Double = dp.Portate.QsDati(ist, ida).Qst(imint)
      Dim qmedc As Double = dp.Portate.QsDati(ist, ida).Qsc(imed)
      Dim qmedt As Double = dp.Portate.QsDati(ist, ida).Qst(imed)
      ' Each direction starts from the CuNumero entry with csimed and switches to its minimum only
      ' when that is strictly lower after division.
      icqsc = imed
      coec = csimed
      If qminc / csimin < qmedc / csimed Then
        icqsc = iminc
        coec = csimin
      End If
      icqst = imed
      coet = csimed
      If qmint / csimin < qmedt / csimed Then
        icqst = imint
        coet = csimin
      End If
    End If
  End Sub
  ''' <summary>Cerca l'indice di calcolo della resistenza trasversale più sfavorevole ed il relativo coefficiente.</summary>
  Friend Sub CercaIndiceTr(ByVal dp As GeoDatiPalo, ByVal ist As Int32, ByVal ida As Int32, ByVal csimin As Double, ByVal csimed As Double, ByRef ictrc As Int32, ByRef coec As Double)
    ' The transverse capacity uses the same choice as the base, written in the
    ' default-then-override form of CercaIndiceQs.
    If dp.Portate.TrDati(ist, ida).CuNumero = 1 Then
      ictrc = 0
      coec = Math.Max(csimin, csimed)
    Else
      Dim imin As Int32 = 0
      For i As Int32 = 1 To dp.Portate.TrDati(ist, ida).CuNumero - 1
        If dp.Portate.TrDati(ist, ida).Trc(i) < dp.Portate.TrDati(ist, ida).Trc(imin) Then
          imin = i
        End If
      Next
      Dim imed As Int32 = dp.Portate.TrDati(ist, ida).CuNumero
      Dim tmin As Double = dp.Portate.TrDati(ist, ida).Trc(imin)
      Dim tmed As Double = dp.Portate.TrDati(ist, ida).Trc(imed)
      ictrc = imed
      coec = csimed
      If tmin / csimin < tmed / csimed Then
        ictrc = imin
        coec = csimin
      End If
    End If
  End Sub
#End Region
#End Region
#End Region
#End Region
End Module
