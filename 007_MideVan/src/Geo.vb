Partial Public Module Geo

#Region "Funzioni matematiche e geometriche"

	' Calcola distanza approfondimento [es. misurata a partire da testa pozzo o quota assoluta]
	Public Function ZApprof(ByVal son As IGeoSondaggioVerticale, ByVal z As Double) As Double
		' Depth below ground level, positive downward. Example: ZCampagna 100 and z 95.5 give 4.5.
		Return (son.ZCampagna - z)
	End Function

	' Quota massima terreno (min(quota testa primo strato, quota massima sondaggio))
	Public Function ZMaxTerreno(ByVal son As IGeoSondaggioVerticale) As Double

		Dim i As Integer = son.NumeroStrati
		If i <= 0 Then
			' Negative infinity makes every elevation compare as above the ground top.
			Return Double.NegativeInfinity
		End If

		Dim z As Double
		Dim z1 As Double
		son.ZStratoInd(0, z, z1)
		' Only the top of the first layer is used; z1 is reused for the probe maximum.
		z1 = son.ZMax
		Return Math.Min(z, z1)
	End Function

	' Quota minima terreno (max(quota minima sondaggio, quota piede ultimo strato))
	Public Function ZMinTerreno(ByVal son As IGeoSondaggioVerticale) As Double

		Dim i As Integer = son.NumeroStrati
		If i <= 0 Then
			' Positive infinity makes every elevation compare as below the ground base.
			Return Double.PositiveInfinity
		End If

		Dim z As Double
		Dim z1 As Double
		son.ZStratoInd(i - 1, z, z1)
		' Only the bottom of the last layer is used; z is reused for the probe minimum.
		z = son.ZMin
		Return Math.Max(z, z1)
	End Function

	' Verifica se una quota si trova all'interno dello stato di un sondaggio
	' . son = sondaggio da utilizzare
	' . z   = quota da verificare
	' . z0  = quota testa strato
	' . z1  = quota piede strato
	' [funzione] 0  = quota interna a uno strato
	'				1  = quota non compresa nel sondaggio (superiore)
	'				2  = quota non compresa nel sondaggio (inferiore)
	'				3  = quota coincidente swuenza strati (rischio)
	Public Function ZOrizzonte(ByVal son As IGeoSondaggioVerticale, ByVal z As Double, ByRef z0 As Double, ByRef z1 As Double) As Integer

		Dim i As Integer = son.NumeroStrati
		If i <= 0 Then
			z0 = z : z1 = z
			' With no layers both bounds become z and the code is 3, the same result as an
			' elevation in a gap between layers.
			Return 3
		End If

		' Verifica se la quota e` all'esterno della geometria del sondaggio
		Dim zm As Double = ZMaxTerreno(son)
		If z > zm Then
			' The literal passed by reference only takes the unused bound in a temporary, so just
			' the top of the first layer is read, and both outputs get it.
			son.ZStratoInd(0, z1, 0d)
			z0 = z1
			Return 1
		Else
			Dim zn As Double = ZMinTerreno(son)
			If z < zn Then
				' The literal passed by reference only takes the unused bound in a temporary, so
				' just the bottom of the last layer is read, and both outputs get it.
				son.ZStratoInd(i - 1, 0d, z0)
				z1 = z0
				Return 2
			End If
		End If

		' Cerca lo strato a cui la quota appartiene
		i = IndiceStratoQuota(son, z)

		If i < 0 Then
			z0 = z : z1 = z
			Return 3
		Else
			son.ZStratoInd(i, z0, z1)
			Return 0
		End If
	End Function

	Public Function ZIntermedia(ByVal son As IGeoSondaggioVerticale, ByVal ind As Integer, Optional ByVal coef As Double = 0.5R) As Double
		Dim z0 As Double, z1 As Double
		son.ZStratoInd(ind, z0, z1)
		' coef 1 gives the layer top, 0 the bottom and 0.5 the midpoint. Example: layer 10..6 with
		' coef 0.25 gives 7.
		Return z1 + coef * (z0 - z1)
	End Function

	' Verifica se un intervallo interseca lo strato indicato
	Public Function ZInterseca(ByVal son As IGeoSondaggioVerticale, ByVal ind As Integer, ByVal z0 As Double, ByVal z1 As Double) As Boolean

		Dim z0s As Double, z1s As Double
		son.ZStratoInd(ind, z0s, z1s)
		' Expects z0 >= z1. An interval touching the layer top counts as intersecting, one
		' touching the layer bottom does not, which matches the layer lookup rule.
		If z1 > z0s Or z0 <= z1s Then
			Return False
		Else
			Return True
		End If

	End Function

	' Riceve coordinate di uno strato e un intervallo; 
	' -> se lo strato contiene e interseca l'intervallo restituisce l'intersezione
	' -> se lo strato contiene solo parzialmente l'intervallo restituisce l'intersezione
	Public Sub ZSovrapposte(ByVal son As IGeoSondaggioVerticale, ByVal ind As Integer, ByVal z0 As Double, ByVal z1 As Double, ByRef z0s As Double, ByRef z1s As Double)

		' Determina sovrapposizione con strato
		son.ZStratoInd(ind, z0s, z1s)

		' Clamps the layer top to the interval. If the whole interval lies below the layer, the
		' top drops to the layer bottom and the result has zero thickness. Example: layer 10..4
		' with interval 3..1 gives 4..4.
		If z0s > z0 Then
			If z0 > z1s Then
				z0s = z0
			Else
				z0s = z1s
			End If
		End If

		' Must run after the top clamp, because it compares against the already clamped top.
		' Example: layer 10..4 with interval 8..2 gives 8..4; interval 15..12 gives 10..10.
		If z1s < z1 Then
			If z1 < z0s Then
				z1s = z1
			Else
				z1s = z0s
			End If
		End If

	End Sub

#End Region

#Region "Funzioni da indice strato"

	Public Function StratoQuota(ByVal son As IGeoSondaggioVerticale, ByVal z As Double) As GeoTerreno
		Dim i As Integer = IndiceStratoQuota(son, z)
		' Returns Nothing when the elevation falls in a gap or outside all layers.
		If i >= 0 Then Return son.StratoInd(i)
		Return Nothing
	End Function

	Public Function FaldaQuota(ByVal son As IGeoSondaggioVerticale, ByVal z As Double) As GeoFluido
		' Returns Nothing when no zone contains the elevation.
		Dim i As Integer = IndiceFaldaQuota(son, z)
		If i >= 0 Then Return son.FaldaInd(i)
		Return Nothing
	End Function

	' Stabilisce quale strato e` <attivo> per la quota passata (includendo la top-quota ma non quella inferiore)
	' [funzione] = indice primo strato che soddisfa la condizione richiesta
	Public Function IndiceStratoQuota(ByVal son As IGeoSondaggioVerticale, ByVal z As Double) As Integer

		Dim i As Integer
		' Ottiene il numero degli strati
		Dim ns As Integer = son.NumeroStrati

		' Verifica quale strato soddisfa la condizione (dalla top)
		Dim z0 As Double, z1 As Double
		For i = 0 To ns - 1
			son.ZStratoInd(i, z0, z1)
			' The top bound is inclusive and the bottom exclusive, so a shared boundary belongs to
			' the upper layer; only the last layer also accepts its own bottom. The first match
			' wins, and -1 means a gap or no layer.
			If z <= z0 Then
				If z > z1 Then
					Return i
				ElseIf i = ns - 1 AndAlso z >= z1 Then
					Return i
				End If
			End If
		Next

		Return -1

	End Function

	' Stabilisce quale falda e` <attiva> per la quota passata
	Public Function IndiceFaldaQuota(ByVal son As IGeoSondaggioVerticale, ByVal z As Double) As Integer

		Dim i As Integer
		' Ottiene il numero delle falde
		Dim nf As Integer = son.NumeroFalde

		' Verifica quale falda soddisfa la condizione (dalla top)
		Dim z0 As Double, z1 As Double
		For i = 0 To nf - 1
			son.ZFaldaInd(i, z0, z1)
			' Unlike the layers, the last zone does not include its bottom, so z exactly at the
			' lowest zone bottom gives -1.
			If z <= z0 AndAlso z > z1 Then Return i
		Next

		Return -1

	End Function

	' Calcola il numero di strati compresi nell'intervallo di quota passato
	Public Function NumeroStrati(ByVal son As IGeoSondaggioVerticale, ByVal z0 As Double, ByVal z1 As Double) As Integer
		' Ordina l'intervallo: prima la quota superiore, poi quella inferiore
		If z1 > z0 Then Gen.Scambia(Of Double)(z0, z1)

		Dim nst As Integer
		Dim z0s As Double
		Dim z1s As Double
		Dim zmax As Double = ZMaxTerreno(son)
		' A range wholly above the ground top or below the last layer base has no layers. With no
		' layers ZMaxTerreno is negative infinity, so this returns 0.
		If z1 > zmax Then Return 0

		Dim zmin As Double = ZMinTerreno(son)
		If z0 < zmin Then Return 0
		nst = son.NumeroStrati()

		Dim numero As Integer = 0
		Dim i As Integer
		For i = 0 To nst - 1
			son.ZStratoInd(i, z0s, z1s)
			' Assumes layers are listed from the top downward: the first layer whose top lies
			' below the range bottom ends the scan.
			If z1 > z0s Then Exit For
			' Counts layers whose bottom lies below the range top. A layer whose top equals the
			' range bottom is still counted; one whose bottom equals the range top is not.
			If z0 > z1s Then numero += 1
		Next

		Return numero

	End Function

#End Region

#Region "Prova SPT"

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function NInd(ByVal spt As IGeoProvaSPT, ByVal i As Integer) As Double
		' N is the sum of the second and third increments; N1 is not included.
		Return spt.N2(i) + spt.N3(i)
	End Function
	Public Sub NInd(ByVal spt As IGeoProvaSPT, ByVal i As Integer, n As Double)
		' Calcola i contributi di N2, N3 (N2+N3=N)
		spt.N2(i) = Math.Floor(0.5R * n)
		spt.N3(i) = n - spt.N2(i)
	End Sub
	Public Function NQuota(ByVal spt As IGeoProvaSPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		' Outside the readings 0 is returned, which cannot be told apart from a zero reading.
		If Not spt.TrovaIntervallo(z, i0, i1) Then Return 0R
		' A reading exactly at z is returned as it is, with no division by the elevation
		' difference.
		If i0 = i1 Then Return NInd(spt, i0)
		' Linear interpolation between the two readings. Example: N 10 at 5.0 and N 20 at 4.0 give
		' 14 at z 4.6.
		Return NInd(spt, i0) + (z - spt(i0)) * (NInd(spt, i1) - NInd(spt, i0)) / (spt(i1) - spt(i0))
	End Function

	' Calcola gli indici dei dati compresi in un intervallo di quote
	' NOTA: si richiede che z0>z1; se sono passate le quote in ordine inverso allora la prima corrisponde alla quota iniziale
	Public Sub IndiciDatiQuote(ByVal spt As IGeoProvaSPT, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)

		i0 = -1 : i1 = -1
		Dim i As Integer
		For i = 0 To spt.NumeroSondaggi - 1
			' Readings are expected in descending elevation, index 0 highest. i0 is the first
			' reading at or below z0.
			If i0 < 0 AndAlso spt(i) <= z0 Then i0 = i
			' i1 is the last reading not below z1, so z1 is inclusive. Example: readings at 10, 9,
			' 8, 7 with z0 9.5 and z1 7.5 give 1 and 2.
			If i1 < 0 AndAlso spt(i) < z1 Then : i1 = i - 1 : Exit Sub : End If
		Next
		' If no reading lies below z1, the run extends to the last reading.
		If i0 >= 0 AndAlso i1 < 0 AndAlso spt.NumeroSondaggi > 0 Then i1 = spt.NumeroSondaggi - 1

	End Sub

	' Calcola il numero di dati compresi nell'intervallo passato
	' <quote> = quota massima, quota minima
	Public Function NumeroDatiQuote(ByVal spt As IGeoProvaSPT, ByVal z0 As Double, ByVal z1 As Double) As Integer

		Dim j1 As Integer = -1, j2 As Integer = -1
		IndiciDatiQuote(spt, z0, z1, j1, j2)

		' i1 is -1 or below i0 when no reading falls in the range, for example when the first
		' reading at or below z0 is already below z1.
		If j1 < 0 OrElse j2 < 0 OrElse j2 < j1 Then Return 0
		Return (j2 - j1 + 1)

	End Function

	' Restituisce la quota massima a cui è stata eseguita
	Public Function ZMax(ByVal spt As IGeoProvaSPT) As Double
		' With no readings this returns 0, which reads like a real elevation of 0.
		If spt.NumeroSondaggi > 0 Then Return spt(0)
		Return 0R
	End Function

	' Restituisce la quota minima a cui è stata eseguita
	Public Function ZMin(ByVal spt As IGeoProvaSPT) As Double
		If spt.NumeroSondaggi > 0 Then Return spt(spt.NumeroSondaggi - 1)
		Return 0R
	End Function

	' Calcola gli indici delle quote comprese nell'intervallo (compreso ilo sondaggio immediatamente inferiore)
	' <indz> = indici max, indici min
	Public Function SondaggiQuote(ByVal spt As IGeoProvaSPT, ByVal zmax As Double, ByVal zmin As Double, ByRef ind0 As Integer, ByRef ind1 As Integer) As Boolean
		' Ricerca indice iniziale
		ind0 = -1 : ind1 = -1
		Dim i As Integer
		For i = 0 To spt.NumeroSondaggi - 1
			' Takes the first reading in [zmin, zmax], both bounds inclusive. The run stops at the
			' first reading outside, so in-range readings after a gap are left out.
			If spt(i) <= zmax And spt(i) >= zmin Then : ind0 = i : Exit For : End If
		Next
		If ind0 < 0 Then Return False
		If ind0 = spt.NumeroSondaggi - 1 Then : ind1 = ind0 : Return True : End If
		' Ricerca indice finale
		For i = ind0 + 1 To spt.NumeroSondaggi - 1
			If spt(i) > zmax Or spt(i) < zmin Then : ind1 = i - 1 : Exit For : End If
		Next
		' When the loop ends without Exit For, the VB counter is left one past the last index, so
		' a run that reaches the final reading ends at the last index.
		If i = spt.NumeroSondaggi Then ind1 = spt.NumeroSondaggi - 1
		If ind1 < 0 Then Return False
		Return True
	End Function

	' Restituisce l'indice del colpo cui si verifica N massimo
	Public Function IndiceNMax(ByVal spt As IGeoProvaSPT) As Integer
		If spt.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To spt.NumeroSondaggi - 1
			' The strict comparison keeps the earliest index on ties.
			If NInd(spt, i0) < NInd(spt, i) Then i0 = i
		Next
		Return i0
	End Function
	''' <summary>
	''' There is no empty check: ns &lt;= 1 returns is0 unchanged, and is0..is0+ns-1 must be valid
	''' reading indices.
	''' </summary>
	Public Function IndiceNMax(ByVal spt As IGeoProvaSPT, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If NInd(spt, i0) < NInd(spt, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceNMin(ByVal spt As IGeoProvaSPT) As Integer
		If spt.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To spt.NumeroSondaggi - 1
			If NInd(spt, i0) > NInd(spt, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceNMin(ByVal spt As IGeoProvaSPT, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If NInd(spt, i0) > NInd(spt, i) Then i0 = i
		Next
		Return i0
	End Function

	' Calcola il valore del colpi massimo e minimo compresi nell'intervlllo
	Public Function NMinMax(ByVal spt As IGeoProvaSPT, ByVal zmax As Double, ByVal zmin As Double, ByRef nmin As Double, ByRef nmax As Double) As Boolean
		nmin = 0R : nmax = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To spt.NumeroSondaggi - 1
			' Scans every reading, so no ordering is assumed. When no reading falls in [zmin,
			' zmax], both outputs are zero and the result is False.
			If spt(i) <= zmax AndAlso spt(i) >= zmin Then
				If ins Then
					nmin = Math.Min(NInd(spt, i), nmin)
					nmax = Math.Max(NInd(spt, i), nmax)
				Else
					' The first reading in range seeds both extremes, so the initial zeros never
					' enter the comparison.
					ins = True
					nmin = NInd(spt, i)
					nmax = NInd(spt, i)
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola il valore del colpi massimo e minimo (di <bn160>) compresi nell'intervlllo
	Public Function N160MinMax(ByVal spt As IGeoProvaSPT, ByVal str As IGeoSondaggioVerticale, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal zmax As Double, ByVal zmin As Double, ByRef n160min As Double, ByRef n160max As Double) As Boolean
		n160min = 0R : n160max = 0R
		Dim ins As Boolean = False
		Dim n As Double
		For i As Integer = 0 To spt.NumeroSondaggi - 1
			If spt(i) <= zmax AndAlso spt(i) >= zmin Then
				' The extremes are taken on the value computed per reading from the profile and
				' options, not on raw N.
				n = GeoInterpretazione.CalcolaN160(str, spt, i, opz)
				If ins Then
					n160min = Math.Min(n, n160min)
					n160max = Math.Max(n, n160max)
				Else
					ins = True
					n160min = n
					n160max = n
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola i valori dei colpi intermedi (N1,N2,N3) massimo e minimo compresi nell'intervlllo
	Public Function NMinMax( _
		ByVal spt As IGeoProvaSPT, ByVal zmax As Double, ByVal zmin As Double, _
		ByRef n1min As Double, ByRef n1max As Double, ByRef n2min As Double, ByRef n2max As Double, ByRef n3min As Double, ByRef n3max As Double) As Boolean

		n1min = 0R : n1max = 0R
		n2min = 0R : n2max = 0R
		n3min = 0R : n3max = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To spt.NumeroSondaggi - 1
			If spt(i) <= zmax AndAlso spt(i) >= zmin Then
				If ins Then
					' Each component's extremes are tracked separately and may come from different
					' readings.
					n1min = Math.Min(spt.N1(i), n1min) : n1max = Math.Max(spt.N1(i), n1max)
					n2min = Math.Min(spt.N2(i), n2min) : n2max = Math.Max(spt.N2(i), n2max)
					n3min = Math.Min(spt.N3(i), n3min) : n3max = Math.Max(spt.N3(i), n3max)
				Else
					ins = True
					n1min = spt.N1(i) : n1max = spt.N1(i)
					n2min = spt.N2(i) : n2max = spt.N2(i)
					n3min = spt.N3(i) : n3max = spt.N3(i)
				End If
			End If
		Next
		Return ins
	End Function

#End Region

#Region "Prova CPT-CPTU"

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function QcInd(ByVal cpt As IGeoProvaCPT, ByVal i As Integer) As Double
		Return cpt.Qc(i)
	End Function
	Public Function QcQuota(ByVal cpt As IGeoProvaCPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not cpt.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return cpt.Qc(i0)
		Return cpt.Qc(i0) + (z - cpt(i0)) * (cpt.Qc(i1) - cpt.Qc(i0)) / (cpt(i1) - cpt(i0))
	End Function

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function FsInd(ByVal cpt As IGeoProvaCPT, ByVal i As Integer) As Double
		Return cpt.Fs(i)
	End Function
	Public Function FsQuota(ByVal cpt As IGeoProvaCPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not cpt.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return cpt.Fs(i0)
		Return cpt.Fs(i0) + (z - cpt(i0)) * (cpt.Fs(i1) - cpt.Fs(i0)) / (cpt(i1) - cpt(i0))
	End Function

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function U1Ind(ByVal cpt As IGeoProvaCPT, ByVal i As Integer) As Double
		Return cpt.U1(i)
	End Function
	Public Function U1Quota(ByVal cpt As IGeoProvaCPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not cpt.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return cpt.U1(i0)
		Return cpt.U1(i0) + (z - cpt(i0)) * (cpt.U1(i1) - cpt.U1(i0)) / (cpt(i1) - cpt(i0))
	End Function

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function U2Ind(ByVal cpt As IGeoProvaCPT, ByVal i As Integer) As Double
		Return cpt.U2(i)
	End Function
	Public Function U2Quota(ByVal cpt As IGeoProvaCPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not cpt.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return cpt.U2(i0)
		Return cpt.U2(i0) + (z - cpt(i0)) * (cpt.U2(i1) - cpt.U2(i0)) / (cpt(i1) - cpt(i0))
	End Function

	' Restituisce il valore corrispondente alla quota passata dalla prova
	Public Function U3Ind(ByVal cpt As IGeoProvaCPT, ByVal i As Integer) As Double
		Return cpt.U3(i)
	End Function
	Public Function U3Quota(ByVal cpt As IGeoProvaCPT, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not cpt.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return cpt.U3(i0)
		Return cpt.U3(i0) + (z - cpt(i0)) * (cpt.U3(i1) - cpt.U3(i0)) / (cpt(i1) - cpt(i0))
	End Function

	' Calcola gli indici dei dati compresi in un intervallo di quote
	Public Sub IndiciDatiQuote(ByVal cpt As IGeoProvaCPT, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)
		i0 = -1 : i1 = -1
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If i0 < 0 AndAlso cpt(i) <= z0 Then i0 = i
			If i1 < 0 AndAlso cpt(i) < z1 Then : i1 = i - 1 : Exit Sub : End If
		Next
		If i0 >= 0 AndAlso i1 < 0 AndAlso cpt.NumeroSondaggi > 0 Then i1 = cpt.NumeroSondaggi - 1
	End Sub

	' Calcola il numero di dati compresi nell'intervallo passato
	' <quote> = quota massima, quota minima
	Public Function NumeroDatiQuote(ByVal cpt As IGeoProvaCPT, ByVal z0 As Double, ByVal z1 As Double) As Integer
		Dim j1 As Integer = -1, j2 As Integer = -1
		IndiciDatiQuote(cpt, z0, z1, j1, j2)
		If j1 < 0 OrElse j2 < 0 OrElse j2 < j1 Then Return 0
		Return (j2 - j1 + 1)
	End Function

	' Restituisce la quota massima a cui è stata eseguita
	Public Function ZMax(ByVal cpt As IGeoProvaCPT) As Double
		If cpt.NumeroSondaggi > 0 Then Return cpt(0)
		Return 0R
	End Function

	' Restituisce la quota minima a cui è stata eseguita
	Public Function ZMin(ByVal cpt As IGeoProvaCPT) As Double
		If cpt.NumeroSondaggi > 0 Then Return cpt(cpt.NumeroSondaggi - 1)
		Return 0R
	End Function

	' Calcola gli indici delle quote comprese nell'intervallo (compreso ilo sondaggio immediatamente inferiore)
	Public Function SondaggiQuote(ByVal cpt As IGeoProvaCPT, ByVal zmax As Double, ByVal zmin As Double, ByRef ind0 As Integer, ByRef ind1 As Integer) As Boolean
		' Ricerca indice iniziale
		ind0 = -1 : ind1 = -1
		Dim i As Integer
		For i = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax And cpt(i) >= zmin Then : ind0 = i : Exit For : End If
		Next
		If ind0 < 0 Then Return False
		If ind0 = cpt.NumeroSondaggi - 1 Then : ind1 = ind0 : Return True : End If
		' Ricerca indice finale
		For i = ind0 + 1 To cpt.NumeroSondaggi - 1
			If cpt(i) > zmax Or cpt(i) < zmin Then : ind1 = i - 1 : Exit For : End If
		Next
		' When the loop ends without Exit For, the counter equals NumeroSondaggi, so a run
		' reaching the final reading ends at the last index.
		If i = cpt.NumeroSondaggi Then ind1 = cpt.NumeroSondaggi - 1
		If ind1 < 0 Then Return False
		Return True
	End Function

	' Restituisce l'indice del colpo cui si verifica qc massimo
	Public Function IndiceQcMax(ByVal cpt As IGeoProvaCPT) As Integer
		If cpt.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To cpt.NumeroSondaggi - 1
			If QcInd(cpt, i0) < QcInd(cpt, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceQcMax(ByVal cpt As IGeoProvaCPT, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If QcInd(cpt, i0) < QcInd(cpt, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceQcMin(ByVal cpt As IGeoProvaCPT) As Integer
		If cpt.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To cpt.NumeroSondaggi - 1
			If QcInd(cpt, i0) > QcInd(cpt, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceQcMin(ByVal cpt As IGeoProvaCPT, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If QcInd(cpt, i0) > QcInd(cpt, i) Then i0 = i
		Next
		Return i0
	End Function

	' Calcola il valore di qc massimo e minimo compresi nell'intervlllo
	Public Function QcMinMax(ByVal cpt As IGeoProvaCPT, ByVal zmax As Double, ByVal zmin As Double, ByRef qcmin As Double, ByRef qcmax As Double) As Boolean
		qcmin = 0R : qcmax = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax AndAlso cpt(i) >= zmin Then
				If ins Then
					qcmin = Math.Min(QcInd(cpt, i), qcmin)
					qcmax = Math.Max(QcInd(cpt, i), qcmax)
				Else
					ins = True
					qcmin = QcInd(cpt, i)
					qcmax = QcInd(cpt, i)
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola il valore qt massimo e minimo compresi nell'intervlllo
	Public Function QtMinMax(ByVal cpt As IGeoProvaCPT, ByVal str As IGeoSondaggioVerticale, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal zmax As Double, ByVal zmin As Double, ByRef qtmin As Double, ByRef qtmax As Double) As Boolean
		qtmin = 0R : qtmax = 0R
		Dim ins As Boolean = False
		Dim qt As Double
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax AndAlso cpt(i) >= zmin Then
				qt = GeoInterpretazione.CalcolaQt(str, cpt, i, opz)
				If ins Then
					qtmin = Math.Min(qt, qtmin)
					qtmax = Math.Max(qt, qtmax)
				Else
					ins = True
					qtmin = qt
					qtmax = qt
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola il valore Fs massimo e minimo compresi nell'intervlllo
	Public Function FsMinMax(ByVal cpt As IGeoProvaCPT, ByVal zmax As Double, ByVal zmin As Double, ByRef fsmin As Double, ByRef fsmax As Double) As Boolean
		fsmin = 0R : fsmax = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax AndAlso cpt(i) >= zmin Then
				If ins Then
					fsmin = Math.Min(FsInd(cpt, i), fsmin)
					fsmax = Math.Max(FsInd(cpt, i), fsmax)
				Else
					ins = True
					fsmin = FsInd(cpt, i) : fsmax = FsInd(cpt, i)
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola il valore ft massimo e minimo compresi nell'intervlllo
	Public Function FtMinMax(ByVal cpt As IGeoProvaCPT, ByVal str As IGeoSondaggioVerticale, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal zmax As Double, ByVal zmin As Double, ByRef fsmin As Double, ByRef fsmax As Double) As Boolean
		fsmin = 0R : fsmax = 0R
		Dim ins As Boolean = False
		Dim fs As Double
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax AndAlso cpt(i) >= zmin Then
				fs = GeoInterpretazione.CalcolaFt(str, cpt, i, opz)
				If ins Then
					fsmin = Math.Min(fs, fsmin)
					fsmax = Math.Max(fs, fsmax)
				Else
					ins = True
					fsmin = fs
					fsmax = fs
				End If
			End If
		Next
		Return ins
	End Function

	' Calcola i valori della sovrapressione interstiziale massima e minima compresa nell'intervallo
	Public Function UMinMax( _
		ByVal cpt As IGeoProvaCPT, ByVal zmax As Double, ByVal zmin As Double, _
		ByRef u1min As Double, ByRef u1max As Double, ByRef u2min As Double, ByRef u2max As Double, ByRef u3min As Double, ByRef u3max As Double) As Boolean

		u1min = 0R : u1max = 0R
		u2min = 0R : u2max = 0R
		u3min = 0R : u3max = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To cpt.NumeroSondaggi - 1
			If cpt(i) <= zmax AndAlso cpt(i) >= zmin Then
				If ins Then
					u1min = Math.Min(U1Ind(cpt, i), u1min) : u1max = Math.Max(U1Ind(cpt, i), u1max)
					u2min = Math.Min(U2Ind(cpt, i), u2min) : u2max = Math.Max(U2Ind(cpt, i), u2max)
					u3min = Math.Min(U3Ind(cpt, i), u3min) : u3max = Math.Max(U3Ind(cpt, i), u3max)
				Else
					ins = True
					u1min = U1Ind(cpt, i) : u1max = U1Ind(cpt, i)
					u2min = U2Ind(cpt, i) : u2max = U2Ind(cpt, i)
					u3min = U3Ind(cpt, i) : u3max = U3Ind(cpt, i)
				End If
			End If
		Next
		Return ins
	End Function

#End Region

#Region "Prova DP"

	Public Function NInd(ByVal dp As IGeoProvaDP, ByVal i As Integer) As Double
		Return dp.Ndp(i)
	End Function
	Public Sub NInd(ByVal dp As IGeoProvaDP, ByVal i As Integer, ByVal n As Double)
		' Floor keeps whole blows only. Example: 7.9 is stored as 7.
		dp.Ndp(i) = Math.Floor(n)
	End Sub
	Public Function NQuota(ByVal dp As IGeoProvaDP, ByVal z As Double) As Double
		Dim i0 As Integer
		Dim i1 As Integer
		If Not dp.TrovaIntervallo(z, i0, i1) Then Return 0R
		If i0 = i1 Then Return NInd(dp, i0)
		' Same interpolation as for SPT readings; 0 is returned outside the readings.
		Return NInd(dp, i0) + (z - dp(i0)) * (NInd(dp, i1) - NInd(dp, i0)) / (dp(i1) - dp(i0))
	End Function

	' Calcola gli indici dei dati compresi in un intervallo di quote
	Public Sub IndiciDatiQuote(ByVal dp As IGeoProvaDP, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)
		i0 = -1 : i1 = -1
		For i As Integer = 0 To dp.NumeroSondaggi - 1
			If i0 < 0 AndAlso dp(i) <= z0 Then i0 = i
			If i1 < 0 AndAlso dp(i) < z1 Then : i1 = i - 1 : Exit Sub : End If
		Next
		If i0 >= 0 AndAlso i1 < 0 AndAlso dp.NumeroSondaggi > 0 Then i1 = dp.NumeroSondaggi - 1
	End Sub

	' Calcola il numero di dati compresi nell'intervallo passato
	' <quote> = quota massima, quota minima
	Public Function NumeroDatiQuote(ByVal dp As IGeoProvaDP, ByVal z0 As Double, ByVal z1 As Double) As Integer
		Dim j1 As Integer = -1, j2 As Integer = -1
		IndiciDatiQuote(dp, z0, z1, j1, j2)
		If j1 < 0 OrElse j2 < 0 OrElse j2 < j1 Then Return 0
		Return (j2 - j1 + 1)
	End Function

	' Restituisce la quota massima a cui è stata eseguita
	Public Function ZMax(ByVal dp As IGeoProvaDP) As Double
		If dp.NumeroSondaggi > 0 Then Return dp(0)
		Return 0R
	End Function

	' Restituisce la quota minima a cui è stata eseguita
	Public Function ZMin(ByVal dp As IGeoProvaDP) As Double
		If dp.NumeroSondaggi > 0 Then Return dp(dp.NumeroSondaggi - 1)
		Return 0R
	End Function

	' Calcola gli indici delle quote comprese nell'intervallo (compreso ilo sondaggio immediatamente inferiore)
	Public Function SondaggiQuote(ByVal dp As IGeoProvaDP, ByVal zmax As Double, ByVal zmin As Double, ByRef ind0 As Integer, ByRef ind1 As Integer) As Boolean
		' Ricerca indice iniziale
		ind0 = -1 : ind1 = -1
		Dim i As Integer
		For i = 0 To dp.NumeroSondaggi - 1
			If dp(i) <= zmax And dp(i) >= zmin Then : ind0 = i : Exit For : End If
		Next
		If ind0 < 0 Then Return False
		If ind0 = dp.NumeroSondaggi - 1 Then : ind1 = ind0 : Return True : End If
		' Ricerca indice finale
		For i = ind0 + 1 To dp.NumeroSondaggi - 1
			If dp(i) > zmax Or dp(i) < zmin Then : ind1 = i - 1 : Exit For : End If
		Next
		' When the loop ends without Exit For, the counter equals NumeroSondaggi, so a run
		' reaching the final reading ends at the last index.
		If i = dp.NumeroSondaggi Then ind1 = dp.NumeroSondaggi - 1
		If ind1 < 0 Then Return False
		Return True
	End Function

	' Restituisce l'indice del colpo cui si verifica N massimo
	Public Function IndiceNMax(ByVal dp As IGeoProvaDP) As Integer
		If dp.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To dp.NumeroSondaggi - 1
			If NInd(dp, i0) < NInd(dp, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceNMax(ByVal dp As IGeoProvaDP, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If NInd(dp, i0) < NInd(dp, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceNMin(ByVal dp As IGeoProvaDP) As Integer
		If dp.NumeroSondaggi <= 0 Then Return -1
		Dim i0 As Integer = 0
		For i As Integer = 1 To dp.NumeroSondaggi - 1
			If NInd(dp, i0) > NInd(dp, i) Then i0 = i
		Next
		Return i0
	End Function
	Public Function IndiceNMin(ByVal dp As IGeoProvaDP, ByVal is0 As Integer, ByVal ns As Integer) As Integer
		Dim i0 As Integer = is0
		For i As Integer = is0 + 1 To is0 + ns - 1
			If NInd(dp, i0) > NInd(dp, i) Then i0 = i
		Next
		Return i0
	End Function

	' Calcola il valore di N massimo e minimi compresi nell'intervlllo
	Public Function NMinMax(ByVal dp As IGeoProvaDP, ByVal zmax As Double, ByVal zmin As Double, ByRef nmin As Double, ByRef nmax As Double) As Boolean
		nmin = 0R : nmax = 0R
		Dim ins As Boolean = False
		For i As Integer = 0 To dp.NumeroSondaggi - 1
			If dp(i) <= zmax AndAlso dp(i) >= zmin Then
				If ins Then
					nmin = Math.Min(NInd(dp, i), nmin)
					nmax = Math.Max(NInd(dp, i), nmax)
				Else
					ins = True
					nmin = NInd(dp, i)
					nmax = NInd(dp, i)
				End If
			End If
		Next
		Return ins
	End Function

#End Region

#Region "Falda"

	' Restituisce la quota massima a cui è stata eseguita
	Public Function ZMax(ByVal fal As IGeoFalda) As Double
		' Zero for an empty zone list cannot be told apart from an elevation of 0.
		If fal.Numero > 0 Then Return fal(0)
		Return 0R
	End Function

	' Restituisce la quota minima a cui è stata eseguita
	Public Function ZMin(ByVal fal As IGeoFalda) As Double
		If fal.Numero > 0 Then Return fal(fal.Numero - 1)
		Return 0R
	End Function

#End Region

#Region "Risorse Geotecniche"

	' Restituisce la descrizione del terreno associato
	Public Function DescrizioneTerreno(ByVal t As GeoTerreno) As String
		Select Case t.Tipo
			Case Geo.TipoTerreno.Terreno
				Return GeoClasseTerreno.DescrizioneCategoria(t.ClasseTerreno.Categoria)
			Case Geo.TipoTerreno.Roccia
				Return "Roccia Classe " & GeoClasseRoccia.DescrizioneClasseResistenza(t.ClasseRoccia.ClasseResistenza, True)
			Case Else
				' Any other soil type gives an empty description.
				Return String.Empty
		End Select
	End Function

	Public Function DescrizioneAddensamento(ByVal a As Geo.DrAddensamento) As String
		Select Case a
			Case Geo.DrAddensamento.MoltoSciolto : Return "Molto sciolto"
			Case Geo.DrAddensamento.Sciolto : Return "Sciolto"
			Case Geo.DrAddensamento.Medio : Return "Mediamente addensato"
			Case Geo.DrAddensamento.Denso : Return "Denso"
			Case Geo.DrAddensamento.MoltoDenso : Return "Molto denso"
			' Values not listed, including undefined ones, give "Non definito".
			Case Else : Return "Non definito"
		End Select
	End Function

	Public Function DescrizioneConsistenza(ByVal c As Geo.IcConsistenza) As String
		Select Case c
			Case Geo.IcConsistenza.Fluida : Return "Fluida"
			Case Geo.IcConsistenza.FluidoPlastica : Return "Fluido-Plastica"
			Case Geo.IcConsistenza.MollePlastica : Return "Molle-Plastica"
			Case Geo.IcConsistenza.Plastica : Return "Plastica"
			Case Geo.IcConsistenza.SolidoPlastica : Return "Solido-Plastica"
			Case Geo.IcConsistenza.SemisolidaSolida : Return "Semisolida-Solida"
			Case Else : Return "Non definito"
		End Select
	End Function

#End Region

End Module
