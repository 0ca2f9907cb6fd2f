' Computes the shear resistance of a section without shear reinforcement: inputs are rescaled to N
' and mm, the result is floored by a minimum value, then scaled back.
Imports System.Math
Partial Public Module NorEC2p1v2010

#Region "Aderenza"

#Region "Tensione tangenziale ultima"
	''' <summary>
	''' Tensione tangenziale ultima
	''' </summary>
	Public Function SluTagNoArmVrdc(ByVal fck As Double, ByVal gammac As Double, ByVal Asl As Double, ByVal bw As Double, ByVal d As Double, Optional ByVal scp As Double = 0) As Double

		' Converts kg/cm² and cm inputs to N/mm² and mm for the formula.
		fck *= 0.1
		scp *= 0.1
		d *= 10
		bw *= 10
		Asl *= 100

		Dim CRdc As Double
		Dim fcd As Double
		Dim k1 As Double
		Dim k As Double
		Dim ronl As Double
		Dim Vrdc As Double
		Dim Vmin As Double

		fcd = fck / gammac
		' Size factor: d=500 mm gives 1+Sqrt(0.4)≈1.63, and any d up to 200 mm hits the cap of 2.
		k = Min(1 + Sqrt(200 / d), 2)
		ronl = Min(Asl / (bw * d), 0.02)
		scp = Min(scp, 0.2 * fcd)
		CRdc = 0.18 / gammac
		Vmin = 0.035 * k ^ 1.5 * Sqrt(fck)
		k1 = 0.15
		Vrdc = (CRdc * k * (100 * ronl * fck) ^ (1 / 3) + k1 * scp) * bw * d
		Vrdc = Max(Vrdc, (Vmin + k1 * scp) * bw * d)

		Return Vrdc * 0.1

	End Function

#End Region


#End Region

End Module
