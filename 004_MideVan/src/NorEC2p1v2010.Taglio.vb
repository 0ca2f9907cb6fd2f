Imports System.Math
Partial Public Module NorEC2p1v2010

#Region "Taglio"

#Region "Tensione tangenziale: parte armata"

#Region "Crisi acciaio"

	''' <summary>
	''' Taglio resistenza di calcolo armatura a taglio a crisi compressori
	''' <para>Verifica di resistenza per le aste inclinate</para>
	''' </summary>
	Public Function SluTagArmVrds(ByVal fck As Double,
	 ByVal gammac As Double,
	 ByVal fywk As Double,
	 ByVal gammas As Double,
	 ByVal Asw As Double,
	 ByVal s As Double,
	 ByVal bw As Double,
	 ByVal z As Double,
	 Optional ByVal alpha As Double = 90,
	 Optional ByVal teta As Double = 45,
	 Optional ByVal scp As Double = 0) As Double

		'inclinazione puntoni di cls teta variabile tra 21.8--45 
		'inclinazione staffe vert o inclinate alfa compresa tra 45e 90

		Dim ctg_teta As Double
		Dim ctg_alfa As Double
		Dim fcd As Double
		Dim fywd As Double
		Dim nu As Double
		Dim alfacw As Double

		' teta is in degrees and must lie strictly between 0 and 90; at 0 the cotangent is
		' infinite.
		Dim tan_teta As Double = Tan(teta * PI / 180)
		ctg_teta = 1 / tan_teta
		fcd = fck / gammac
		fywd = fywk / gammas
		nu = SluTagNoArmVrdNu(fck)
		alfacw = SluTagArmVrdAlphacw(fcd, scp)

		Dim Vrds As Double = 0
		' An exact 90 takes the vertical-link formula, because the general branch would get a
		' tiny nonzero cotangent from 1/Tan(PI/2) instead of 0.
		If alpha = 90 Then
			Vrds = Asw / s * z * fywd * ctg_teta
		Else
			ctg_alfa = 1 / Tan(alpha * PI / 180)
			Dim sin_alfa As Double = Sin(alpha * PI / 180)
			Vrds = Asw / s * z * fywd * (ctg_teta + ctg_alfa) * sin_alfa
		End If

		Return Vrds

	End Function

#End Region

#Region "Crisi compressione del cls"
	''' <summary>
	''' Taglio resistenza di calcolo armatura a taglio a crisi compressione del cls
	''' <para>Verifica di resistenza per le aste inclinate</para>
	''' </summary>
	Public Function SluTagArmVrdmax(ByVal fck As Double,
	 ByVal gammac As Double,
	 ByVal fywk As Double,
	 ByVal gammas As Double,
	 ByVal Asw As Double,
	 ByVal s As Double,
	 ByVal bw As Double,
	 ByVal z As Double,
	 Optional ByVal alpha As Double = 90,
	 Optional ByVal teta As Double = 45,
	 Optional ByVal scp As Double = 0) As Double

		'inclinazione puntoni di cls teta variabile tra 21.8--45 
		'inclinazione staffe vert o inclinate alfa compresa tra 45e 90

		Dim ctg_teta As Double
		Dim ctg_alfa As Double
		Dim fcd As Double
		Dim fywd As Double
		Dim nu As Double
		Dim alfacw As Double

		Dim tan_teta As Double = Tan(teta * PI / 180)
		ctg_teta = 1 / tan_teta
		fcd = fck / gammac
		fywd = fywk / gammas
		' fck goes in unscaled because SluTagNoArmVrdNu applies the 0.1 factor itself.
		nu = SluTagNoArmVrdNu(fck)
		alfacw = SluTagArmVrdAlphacw(fcd, scp)

		Dim Vrdmax As Double = 0
		If alpha = 90 Then
			' At teta = 45, ctg_teta + tan_teta = 2, so the result is half of
			' alfacw*bw*z*nu*fcd.
			Vrdmax = alfacw * bw * z * nu * fcd / (ctg_teta + tan_teta)
		Else
			ctg_alfa = 1 / Tan(alpha * PI / 180)
			' With ctg_alfa = 0 this reduces to the vertical formula, since ctg/(1+ctg²) =
			' 1/(ctg+tan).
			Vrdmax = alfacw * bw * z * nu * fcd * (ctg_teta + ctg_alfa) / (1 + ctg_teta * ctg_teta)
		End If

		Return Vrdmax

	End Function


#End Region

#Region "Percentuale minima di armatura a taglio"
	''' <summary>
	''' Taglio area minima armatura a taglio
	''' </summary>
	Public Function SluTagArmAswMax(ByVal fck As Double,
	 ByVal gammac As Double,
	 ByVal fywk As Double,
	 ByVal gammas As Double,
	 ByVal s As Double,
	 ByVal bw As Double,
	 Optional ByVal alpha As Double = 90,
	 Optional ByVal scp As Double = 0) As Double

		'inclinazione puntoni di cls teta variabile tra 21.8--45 
		'inclinazione staffe vert o inclinate alfa compresa tra 45e 90

		Dim Asw_max As Double
		Dim fcd As Double
		Dim fywd As Double
		Dim nu As Double
		Dim alfacw As Double

		fcd = fck / gammac
		fywd = fywk / gammas
		nu = SluTagNoArmVrdNu(fck)
		alfacw = SluTagArmVrdAlphacw(fcd, scp)
		If alpha = 90 Then
			' This is the Asw at which Asw*fywd/(bw*s) reaches 0.5*alfacw*nu*fcd; inclined
			' links also divide by sin(alpha).
			Asw_max = 0.5 * alfacw * nu * fcd * bw * s / fywd
		Else
			'verifica del 15/03/2012
			Asw_max = 0.5 * alfacw * nu * fcd * bw * s / (fywd * Sin(alpha * PI / 180))
		End If


		Return Asw_max

	End Function

#End Region

#Region "Private: Fattore di riduzione intensita di rottura del cls formante puntoni--Fattore di efficacia-NU"
	''' <summary>
	'''  Fattore di riduzione intensita di rottura del cls formante puntoni--Fattore di efficacia-NU
	''' <para>Per elementi soggetti a trazione semplice:</para> 
	''' <para>- V = 0.6 * (1-fck/250) --> con fck in n/mm²</para>
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck </param>
	Private Function SluTagNoArmVrdNu(ByVal fck As Double) As Double
		'fck[N/mm²]

		fck *= 0.1

		' fck has already been multiplied by 0.1, so 300 becomes 30 and gives 0.6*(1-30/250) =
		' 0.528.
		Return 0.6 * (1 - fck / 250)

	End Function

#End Region


#Region "Private: Fattore di riduzione intensita di rottura del CLS formante puntoni"
	''' <summary>
	'''  Fattore di riduzione intensita di rottura del CLS formante puntoni
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	''' <param name="fyd">Resistenza di progetto dell'armatura paralella all'asse della b rinforzata (N/mm²)</param>
	''' <param name="fyk">resistenza caratteristica di snervamento dell'acciaio (N/mm²)</param>
	Private Function SluTagArmVrdNu1(ByVal fck As Double, ByVal fyd As Double, ByVal fyk As Double) As Double
		'fck[N/mm²]
		'fyd[N/mm²]
		'fyk[N/mm²]

		If fyd < 0.8 * fyk Then
			' Only this branch scales fck; the other branch passes it raw because
			' SluTagNoArmVrdNu scales it itself.
			fck *= 0.1
			If fck < 60 Then
				Return 0.6
			Else
				' Example: fck 800 becomes 80, and 0.9-80/200 = 0.5 lands exactly on the
				' floor.
				Return Max(0.9 - fck / 200, 0.5)
			End If
		Else
			Return SluTagNoArmVrdNu(fck)
		End If

	End Function


#End Region

#Region "Fattore maggiorazione anima compressa dallo sforzo di taglio: alfacw"
	''' <summary>
	'''  Fattore maggiorazione anima compressa dallo sforzo di taglio: alfacw
	''' </summary>
	''' <param name="fcd">fck/gammac(1.5) [N/mm²]</param>
	''' <param name="scp">Minimo sforzo di compressione in una membratura [N/mm²]</param>
	Private Function SluTagArmVrdAlphacw(ByVal fcd As Double, ByVal scp As Double) As Double

		'criterio sollecitazione tagliante
		Dim alfacw As Double = 1
		' Zero or negative scp leaves alfacw at 1.
		If scp > 0 Then
			If scp <= 0.25 * fcd Then
				alfacw = 1 + scp / fcd

			ElseIf scp <= 0.5 * fcd Then
				' The pieces meet: at scp = 0.25*fcd both branches give 1.25, and at 0.5*fcd
				' 2.5*(1-0.5) = 1.25 as well.
				alfacw = 1.25

			ElseIf scp <= fcd Then
				alfacw = 2.5 * (1 - scp / fcd)

			End If
		End If

		Return alfacw

	End Function

#End Region

#Region "Incremento della forza di trazione nell'armatura longitudinale: Delta Fld"
	''' <summary>
	''' Incremento della forza di trazione nell'armatura longitudinale: Delta Fld
	''' </summary>
	''' <param name="Ved">sforzo tanagenziale in fase di progetto</param>
	''' <param name="alpha">inclinazione armatura trasversale rispetto all'asse (45-90)</param>
	''' <param name="teta">inclinazione puntoni compressi (21.8-45)</param>
	Public Function SluTagArmDeltaFtd(ByVal Ved As Double,
	 Optional ByVal alpha As Double = 90,
	 Optional ByVal teta As Double = 45) As Double

		Dim ctg_teta As Double
		Dim ctg_alfa As Double

		ctg_teta = 1 / Tan(teta * PI / 180)
		ctg_alfa = 1 / Tan(alpha * PI / 180)

		' Abs makes the result independent of the sign of Ved; at teta 45 and alpha 90 it is
		' about 0.5*|Ved|.
		Return 0.5 * Abs(Ved) * (ctg_teta - ctg_alfa)


	End Function

#End Region

	''' <summary>
	''' Verifica armatura a taglio
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck </param>
	''' <param name="gammac">Coefficiente parziale di sicurezza relativo alla resistenza del calcestruzzo a compressione</param>
	''' <param name="fywk">Resistenza caratteristica di snervamento dell'acciaio per cemento ammro fywk [N/mm²]</param>
	''' <param name="gammas">Coefficiente parziale di sicurezza relativo all'acciaio</param>
	''' <param name="Asw">Area delle armatura a taglio</param>
	''' <param name="s">Passo dell'armatura</param>
	''' <param name="bw">larghezza minima della sezione</param>
	''' <param name="z">braccio di leva delle forze interne paria 0.9*d</param>
	''' <param name="alpha">inclinazione delle armature trasversali rispetto all'asse della trave</param>
	''' <param name="scp">Sforzo medio di compressione nella sezione dovuto allo sforzo normale NEd</param>
	''' <param name="teta">angolo di inclinazione dei puntoni compressi per massimizzare la resistenza al taglio</param>
	''' <param name="Vrds">Sforzo di taglio ultimo calcolato secondo ELU</param>
	''' <param name="Vrdmax">Sforzo di taglio ultimo calcolato secondo ELU</param>
	Public Function SluTagArmVrd(ByVal fck As Double, ByVal gammac As Double, ByVal fywk As Double, ByVal gammas As Double, ByVal Asw As Double, ByVal s As Double, ByVal bw As Double,
	 ByVal z As Double, ByVal alpha As Double, ByVal scp As Double, ByRef teta As Double, ByRef Vrds As Double, ByRef Vrdmax As Double) As Double

		'z braccio di leva delle forze interne resistenti
		'se precompressione alfa <90 teta=45 Asw/s=Asl/zcotalfa

		' From theta0=ATAN(0.4)=21.8 deg
		' to theta45=ATAN(1)=45 deg

		Dim theta0 = Atan(0.4) * 180 / PI
		' This gives 101 angles from 21.8 to 45 degrees, about 0.232 degrees apart; the first
		' angle is evaluated before the loop.
		Dim theta45 = Atan(1) * 180 / PI
		Dim theta_Step = (theta45 - theta0) / 100
		teta = theta0
		Vrds = SluTagArmVrds(fck, gammac, fywk, gammas, Asw, s, bw, z, alpha, teta)
		Vrdmax = SluTagArmVrdmax(fck, gammac, fywk, gammas, Asw, s, bw, z, alpha, teta, scp)
		Dim VrdMin = Min(Vrds, Vrdmax)
		For i = 1 To 100
			Dim teta_i = theta0 + i * theta_Step
			Dim Vrds_i = SluTagArmVrds(fck, gammac, fywk, gammas, Asw, s, bw, z, alpha, teta_i)
			Dim Vrdmax_i = SluTagArmVrdmax(fck, gammac, fywk, gammas, Asw, s, bw, z, alpha, teta_i, scp)
			Dim Vrd_i = Min(Vrds_i, Vrdmax_i)
			' Keeps the angle whose governing value, min(Vrds, Vrdmax), is largest; on ties
			' the strict > keeps the smaller angle.
			If Vrd_i > VrdMin Then
				VrdMin = Vrd_i
				' teta, Vrds and Vrdmax are ByRef outputs and always describe the same winning
				' angle.
				teta = teta_i
				Vrds = Vrds_i
				Vrdmax = Vrdmax_i
			End If
		Next i
		SluTagArmVrd = VrdMin

	End Function

#End Region

#End Region


End Module
