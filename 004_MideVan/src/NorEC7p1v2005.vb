Public Module NorEC7p1v2005

#Region "Calcoli coefficienti di spinta a riposo, attiva e passiva"

  ''' <summary>
  ''' Restituisce il coeff. di spinta attiva Ka con la formula di Coulomb.
  ''' </summary>
  ''' <param name="fi">angolo di resistenza al taglio del terreno [°]</param>
  ''' <param name="i">angolo di inclinazione del terrapieno [°]</param>
  ''' <param name="delta">angolo di attrito terra-muro [°]</param>
  ''' <param name="beta">angolo di inclinazione della parete interna del muro [°]</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaKa(ByVal fi As Double, ByVal i As Double, ByVal delta As Double, ByVal beta As Double) As Double

    ' Angles are passed in degrees and in the order fi, i, delta, beta. No radian conversion
    ' happens here, unlike the EC8 2001 formulas.
    Return Geo.KaCoulomb(fi, i, delta, beta)

  End Function

  ''' <summary>
  ''' Restituisce il coeff. di spinta massimo (o passiva) Kp con la formula di Coulomb.
  ''' </summary>
  ''' <param name="fi">angolo di resistenza al taglio del terreno [°]</param>
  ''' <param name="i">angolo di inclinazione del terrapieno [°]</param>
  ''' <param name="delta">angolo di attrito terra-muro [°]</param>
  ''' <param name="beta">angolo di inclinazione della parete interna del muro [°]</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcolaKp(ByVal fi As Double, ByVal i As Double, ByVal delta As Double, ByVal beta As Double) As Double

    ' Same argument order and units as CalcolaKa. Here beta is the wall back inclination and i is
    ' the backfill slope, the reverse of the EC8 2001 naming.
    Return Geo.KpCoulomb(fi, i, delta, beta)

  End Function

#End Region

End Module
