Imports System.Math

''' <summary>
''' Norma Tecnica Eurocodice CNR EN 1992-1-1:2005
''' Eurocode 2: Progettazione delle strutture in calcestruzzo Parte 1-1 Regole generali e regole per gli edifici
''' </summary>
Public Module NorEC2p1v2010
	'
	' # 4.3.5 Relazione tensione-deformazione
	'
#Region "Classe Cls"
#Region "Classe cls"
	''' <summary>
	''' Classe di resistenza del calcestruzzo
	''' </summary>
	<System.Serializable()>
	Public Enum ClasseCLS
		''' <summary>
		''' Values run from 1 in declaration order; the enum is serializable, so inserting or
		''' reordering members changes stored values.
		''' </summary>
		Personalizzato = 0
		c_12_15
		c_16_20
		c_20_25
		c_25_30
		c_30_37
		c_35_45
		c_40_50
		c_45_55
		c_50_60
		c_55_67
		c_60_75
		c_70_85
		c_80_95
		c_90_105
	End Enum
	Public Function ClsNome(ByVal pcla As ClasseCLS) As String
		Select Case pcla
			Case ClasseCLS.c_12_15 : Return "c12/15"
			Case ClasseCLS.c_16_20 : Return "c16/20"
			Case ClasseCLS.c_20_25 : Return "c20/25"
			Case ClasseCLS.c_25_30 : Return "c25/30"
			Case ClasseCLS.c_30_37 : Return "c30/37"
			Case ClasseCLS.c_35_45 : Return "c35/45"
			Case ClasseCLS.c_40_50 : Return "c40/50"
			Case ClasseCLS.c_45_55 : Return "c45/55"
			Case ClasseCLS.c_50_60 : Return "c50/60"
			Case ClasseCLS.c_55_67 : Return "c55/67"
			Case ClasseCLS.c_60_75 : Return "c60/75"
			Case ClasseCLS.c_70_85 : Return "c70/85"
			Case ClasseCLS.c_80_95 : Return "c80/95"
			Case ClasseCLS.c_90_105 : Return "c90/105"
			Case ClasseCLS.Personalizzato : Return "Personalizzato"
		End Select
		' Any value outside the enum gives an empty string.
		Return String.Empty
	End Function
#End Region
#Region "Coefficiente di sicurezza calcestruzzo"
	Public ReadOnly Property ClsGammac As Double
		Get
			Return 1.5
		End Get
	End Property
#End Region

#End Region

#Region "Resistenza compressione calcestruzzo"
	Public ReadOnly Property ClsAlfacc As Double
		Get
			Return 1
		End Get
	End Property

	Public ReadOnly Property ClsAlfact As Double
		Get
			Return 1
		End Get
	End Property

	''' <summary>
	''' Resistenza caratteristica a compressione cilindrica cls
	''' <para>[kg/cm²]</para>
	''' </summary>
	''' <param name="pcla">Classe calcestruzzo utilizzato</param>
	Public Function ClsFck(ByVal pcla As ClasseCLS) As Double
		Select Case pcla
			' Values are in kg/cm², ten times the N/mm² class number.
			Case ClasseCLS.c_12_15 : Return 120 'kg/cm²
			Case ClasseCLS.c_16_20 : Return 160 'kg/cm²
			Case ClasseCLS.c_20_25 : Return 200 'kg/cm²
			Case ClasseCLS.c_25_30 : Return 250 'kg/cm²
			Case ClasseCLS.c_30_37 : Return 300 'kg/cm²
			Case ClasseCLS.c_35_45 : Return 350 'kg/cm²
			Case ClasseCLS.c_40_50 : Return 400 'kg/cm²
			Case ClasseCLS.c_45_55 : Return 450 'kg/cm²
			Case ClasseCLS.c_50_60 : Return 500 'kg/cm²
			Case ClasseCLS.c_55_67 : Return 550 'kg/cm²
			Case ClasseCLS.c_60_75 : Return 600 'kg/cm²
			Case ClasseCLS.c_70_85 : Return 700 'kg/cm²
			Case ClasseCLS.c_80_95 : Return 800 'kg/cm²
			Case ClasseCLS.c_90_105 : Return 900 'kg/cm²
		End Select
		' Personalizzato and unlisted values give 0, so callers must supply fck themselves.
		Return 0
	End Function

	''' <summary>
	''' Resistenza media a compressione cilindrica cls
	''' <para>[N/mm²]</para>
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck </param>
	Public Function ClsFcm(ByVal fck As Double) As Double
		'fck in [N/mm²]
		Return fck + 80

	End Function

	''' <summary>
	''' Resistenza di calcolo a compressione del calcestruzzo - fcd [N/mm²]
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	''' <param name="gammac">Coefficiente di sicurezza sul calcestruzzo</param>
	''' <param name="acc">Coefficiente riduzione per la resistenza a lungo termine</param>
	Public Function ClsFcd(ByVal fck As Double, ByVal gammac As Double, ByVal acc As Double) As Double
		'fck, gammac[N/mm²]
		Return acc * fck / gammac

	End Function

	''' <summary>
	''' Valor medio della resistenza a trazione semplice
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsFctm(ByVal fck As Double) As Double
		'fctm in [N/mm²], fck in [N/mm²], fcm in [N/mm²]
		If fck <= ClsFck(ClasseCLS.c_50_60) Then
			' The threshold is 500, so fck is in kg/cm². Example: 300 gives 0.3*30^(2/3) =
			' 2.90, returned ×10 as 29.0.
			Dim fck1 As Double = fck / 10  'N/mm² in kg/cm²
			Return 10 * (0.3 * fck1 ^ (2 / 3))

		Else
			' Above 500: fck 600 gives fcm 68 and 2.12*ln(7.8) = 4.35, returned as 43.5.
			Dim fcm As Double = ClsFcm(fck) / 10  'N/mm² in kg/cm²
			Return 10 * (2.12 * Math.Log(1 + fcm / 10))

		End If

	End Function

	''' <summary>
	''' Valor caratteristico frattile 5% della resistenza a trazione semplice assiale
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsFctk05(ByVal fck As Double) As Double
		'fck in [N/mm²] 

		Dim fctm As Double = ClsFctm(fck)
		' The 5% and 95% fractiles are fixed fractions of fctm, 0.7 and 1.3.
		Return fctm * 0.7

	End Function

	''' <summary>
	''' Valor caratteristico frattile 95% della resistenza a trazione semplice assiale
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsFctk95(ByVal fck As Double) As Double
		'fck in [N/mm²]

		Dim fctm As Double = ClsFctm(fck)
		Return fctm * 1.3

	End Function

	''' <summary>
	''' Valor di calcolo della resistenza a trazione semplice assiale
	''' </summary>
	''' <param name="fctk005">valore caratteristico della resistenza a trazionealla resistenza a trazione semplice frattile 5%</param>
	''' <param name="gammac">Coefficiente di sicurezza sul calcestruzzo</param>
	''' <param name="act">coefficiente dipendente effetri di lunga durata</param>
	Public Function ClsFctd(ByVal fctk005 As Double, ByVal gammac As Double, ByVal act As Double) As Double
		'fctk005, gammac in [N/mm²]
		Return act * fctk005 / gammac

	End Function

#End Region

#Region "Deformazioni calcestruzzo"
	''' <summary>
	''' Modulo di elastico
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsE(ByVal fck As Double) As Double
		'fck in [N/mm²] 

		Dim fcm As Double = ClsFcm(fck) / 10 'N/mm² in kg/cm²
		' fck 300 gives fcm 38 and 22000*3.8^0.3 of about 32840, returned ×10 as about 328400.
		Return 10 * (22000 * (fcm / 10) ^ 0.3)
	End Function

	''' <summary>
	''' Def. Unitaria di picco per tensioni di compressione monotone EQ. 3.3 - EQ. 3.4
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsEpsc1(ByVal fck As Double) As Double
		'fck in [N/mm²]

		'fcm [N/mm²]
		Dim fcm As Double = ClsFcm(fck) / 10 'N/mm² in kg/cm²
		' Strains here are in per mille. fcm is in N/mm², so fck 300 gives 0.7*38^0.31 ≈ 2.16;
		' the result never exceeds 2.8.
		Return Min(0.7 * (fcm) ^ 0.31, 2.8)

	End Function

	''' <summary>
	''' Def. Unitaria ultima per tensioni di compressione monotone Tabella 3.1
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsEpscu1(ByVal fck As Double) As Double
		'fck in [N/mm²] 
		If fck > 500 Then
			' fck 600 gives fcm 68 and 2.8 + 27*0.3^4 ≈ 3.02; at or below 500 the value is
			' 3.5.
			Dim fcm As Double = ClsFcm(fck) / 10 'N/mm² in kg/cm²
			Return 2.8 + 27 * ((98 - fcm) / 100) ^ 4

		Else
			Return 3.5

		End If

	End Function

	''' <summary>
	''' Def. Unitaria di picco per tensioni di compressione cicliche o monotone Tabella 3.1
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsEpsc2(ByVal fck As Double) As Double
		'fck in [N/mm²] 

		If fck > 500 Then
			Dim kg_cmq As Double = fck / 10
			' fck 900 gives 2.0 + 0.085*40^0.53 ≈ 2.60.
			Return 2.0 + 0.085 * (kg_cmq - 50) ^ 0.53

		Else
			Return 2.0

		End If

	End Function

	''' <summary>
	''' Def. Unitaria ultima per tensioni di compressione cicliche o monotone Tabella 3.1
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsEpscu2(ByVal fck As Double) As Double
		'fck in [N/mm²] 

		If fck > 500 Then
			Dim kg_cmq As Double = fck / 10
			' fck 900 makes the power term 0 and gives 2.6; the 3.5 branch covers fck up to
			' 500.
			Return 2.6 + 35 * ((90 - kg_cmq) / 100) ^ 4

		Else
			Return 3.5

		End If

	End Function

	''' <summary>
	''' Def. Unitaria Parametro n tabella 3.1
	''' </summary>
	''' <param name="fck">Resistenza caratteristica cubica del materiale fck</param>
	Public Function ClsEspn(ByVal fck As Double) As Double
		'fck in [N/mm²] 
		If fck > 500 Then
			Dim kg_cmq As Double = fck / 10
			' fck 900 gives 1.4, against 2.0 at or below 500.
			Return 1.4 + 23.4 * ((90 - kg_cmq) / 100) ^ 4

		Else
			Return 2.0

		End If

	End Function
#End Region

End Module
