Imports System.Math
Partial Public Module NorEC2p1v2010

#Region "Aderenza"
#Region "Tensione tangenziale resistente di progetto del conglomerato fcvd per azioni taglientic formula 7.4.8 NTC08"
	Public Function SluTagClsIntVrdi(ByVal c As Double,
	 ByVal mu As Double,
	 ByVal fctd As Double,
	 ByVal fcd As Double,
	 ByVal fyd As Double,
	 ByVal sig_n As Double,
	 ByVal ro As Double,
	 ByVal alpha As Double,
	 ByVal nu As Double) As Double

		'(7.4.7-7.4.8 del D.M. 14/1/2008) 

		'tensione media cls da inserire in sig_n
		'c = 0.35 per interfacce tra getti con superifci non lisce e sig_n <0
		'c = 0.35*0.6*nu*fcd per interfacce tra getti armati a meno delle bielle inclinate e sig_n >0

		'mu=0.7 per calcestruzzo di riempimento gettato in opera contro calcestruzzo indurito con superficie ruvida
		'mu=0.6 per calcestruzzo di riempimento gettato in opera contro calcestruzzo indurito a superficie liscia
		'mu=0.5 per calcestruzzo di riempimento gettato in opera contro calcestruzzo indurito a superficie provvista di indentature lievi

		'ro = rapporto tra Asf/Ai con Ai = area della sezione interfacciale (calcolato rispetto al cls di cui si prevede il distacco)
		'alfa angolo tra le bielle che si ipotizza possano formarsi ed il piano di scorrimento acciaio < di uno dei valori 50,30 ricavati da pilastri

		Dim cosa As Double
		Dim sina As Double
		Dim radalpha As Double

		' alpha is in degrees; all stress inputs must share one unit, since none is rescaled
		' here.
		radalpha = alpha * PI / 180
		cosa = Cos(radalpha)
		sina = Sin(radalpha)

		'verificare (7.4.7 del D.M. 14/1/2008) solo per teta > di 45 uguale a ro*fyd*(mu*sina+cosa)
		If sig_n > 0 Then
			' Only a positive (compressive) sig_n is capped, at 0.6*fcd; a negative value
			' passes through and lowers the resistance.
			sig_n = Min(sig_n, 0.6 * fcd)
		End If

		'tensione tangenziale resistente
		Dim Vrdadd As Double
		Vrdadd = c * fctd + mu * sig_n + ro * fyd * (mu * sina + cosa)
		' The 0.5*nu*fcd cap comes before the floor, so a sum driven negative by tension
		' returns 0, never a negative stress.
		Vrdadd = Min(Vrdadd, 0.5 * nu * fcd)
		Vrdadd = Max(Vrdadd, 0)

		Return Vrdadd

	End Function

#End Region
#End Region

End Module
