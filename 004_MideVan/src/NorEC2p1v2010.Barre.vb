Imports System.Math
Partial Public Module NorEC2p1v2010

	''' <summary>
	''' Classe acciaio
	''' </summary>
	<System.Serializable()>
	Public Enum ClasseBar
		''' <summary>
		''' Values run from 1 in declaration order and the enum is serializable, so member order
		''' is part of stored data.
		''' </summary>
		Personalizzato = 0
		EN_10080_B500A
		EN_10080_B500B
		EN_10080_B500C
	End Enum
	Public Function BarNome(ByVal pcla As ClasseBar) As String
		Select Case pcla
			Case ClasseBar.EN_10080_B500A : Return "B500A"
			Case ClasseBar.EN_10080_B500B : Return "B500B"
			Case ClasseBar.EN_10080_B500C : Return "B500C"
			Case ClasseBar.Personalizzato : Return "Personalizzato"
		End Select
		Return String.Empty
	End Function
	Public ReadOnly Property BarPesoVol As Double
		Get
			' Steel density of 7850 kg/m³, expressed per cm³.
			Return 0.00785 '[kg/cm3]
		End Get
	End Property
	''' <summary>
	''' Resistanza caratteristica allo snervamento [kg/cm2]
	''' <para>fyk</para>
	''' </summary>
	Public Function BarFyk(ByVal pcla As ClasseBar) As Double
		Select Case pcla
			' 5000 kg/cm² for all three classes; Personalizzato and unlisted values give 0.
			Case ClasseBar.EN_10080_B500A, ClasseBar.EN_10080_B500B, ClasseBar.EN_10080_B500C : Return 5000 'kg/cm² 
		End Select
		Return 0
	End Function
	''' <summary>
	''' Coefficiente di sicurezza sulle barre
	''' <para>1.15</para>
	''' </summary>
	Public ReadOnly Property BarGammas As Double
		Get
			Return 1.15
		End Get
	End Property
	''' <summary>
	''' Tensione caratteristica allo snervamento [kg/cm2]
	''' </summary>
	''' <param name="fyk">Tensione caratteristica allo snervamento</param>
	''' <param name="gammas">Coefficiente di sicurezza sulle barre</param>
	Public Function BarFyd(ByVal fyk As Double, ByVal gammas As Double) As Double

		Return fyk / gammas '[kg/cm²]   
	End Function
	Public Function BarFtd(ByVal ftk As Double, ByVal gammas As Double) As Double

		Return ftk / gammas '[kg/cm²]   
	End Function
	''' <summary>
	''' Resistanza allo sfilamento dell'acciaio
	''' <para>fyk</para>
	''' </summary>
	Public Function BarFtk(ByVal fyk As Double, ByVal ftfyk As Double, ByVal pcla As ClasseBar) As Double
		' ftfyk is the ratio ftk/fyk. B500A and B500B get only a lower bound, B500C gets both
		' bounds, and other classes none. Example: fyk 5000, ratio 1.0, B500B gives 5400.
		Dim output As Double = fyk * ftfyk
		'In accordo con C.7.1.5: (5) : k (ftk/fyk)min di norma sono assegnati fra 1,05 e 1,25 per B500A da 1,08 a 1,35 per B500B da 1,15 a 1,35 per B500C
		Select Case pcla
			Case ClasseBar.EN_10080_B500A
				output = Max(output, fyk * 1.05)
			Case ClasseBar.EN_10080_B500B
				output = Max(output, fyk * 1.08)
			Case ClasseBar.EN_10080_B500C
				output = Min(output, fyk * 1.35) : output = Max(output, fyk * 1.15)

		End Select

		Return output

	End Function
	Public Function BarEpsuk(ByVal pcla As ClasseBar) As Double
		'In accordo con C.7.1.5: (7) : Per questa classe di resistenza lo allungamento di picco âgt, definito nella Tabella 3.2a dell’EC2, è adottato come allungamento di progetto al picco di carico. 
		'Per le classi di resistenza B500A, B500B, B500C, di resistenza crescente, il valore caratteristico dello allungamento di progetto al picco di carico deve essere assunto uguale a: 
		'εuk = 2,5% (classe B500A) 
		'εuk = 5,0% (classe B500B) 
		'εuk = 7,5% (classe B500C)
		Select Case pcla
			' Value in percent; Personalizzato gives 0, which reaches BarEpsud as 0.
			Case ClasseBar.EN_10080_B500A : Return 2.5
			Case ClasseBar.EN_10080_B500B : Return 5
			Case ClasseBar.EN_10080_B500C : Return 7.5
		End Select
		Return 0
	End Function

	Public Function BarEpsyd(ByVal fyd As Double, ByVal modEl As Double) As Double
		' The factor 100 gives percent, matching BarEpsuk: fyd 4348 with modEl 2000000 gives
		' about 0.217.
		Return 100 * fyd / modEl
	End Function

	Public Function BarEpsud(ByVal pcla As ClasseBar) As Double
		Dim epsuk As Double = BarEpsuk(pcla)
		Return BarEpsud(epsuk)
	End Function

	''' <summary>
	''' Example: the 7.5 of B500C gives 6.75.
	''' </summary>
	Public Function BarEpsud(ByVal epsuk As Double) As Double
		'C.6.6.4 Allungamento di progetto al picco di carico delle barre di acciaio per cemento armato εud (=0.9 * εuk)
		Return 0.9 * epsuk
	End Function
End Module
