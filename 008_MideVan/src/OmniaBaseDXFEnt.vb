' Maps DXF color index numbers to System.Drawing colors and back, and defines serializable
' in-memory classes for the parts of a DXF drawing: header variables, table records (layers, line
' types, text styles, dimension styles, block records), block definitions and drawing entities.
' ColoreACI is a fixed lookup from index to RGB, and IndiceACI inverts it by scanning all 256
' entries for the nearest color. Apart from those two functions, the classes only store values:
' each property reads or writes one private field, and that field's initializer sets its default.
' Point-valued and array-valued properties hand out the stored object itself, so an edit made
' through a getter changes the owning record, and a setter can make two records share one
' instance. Every entity class derives from DXFEntity, which carries the handle, layer, line type,
' color and line weight that all entities have.
Partial Public Module Dxf
#Region "Questo Modulo rappresenta una serie di routines utilizzate per la gestione dell'ID DXF (Drawing Interchange File )  "
	'Consente di Lavorare con DXF di Autocad  (Dxf Version  12 - 2002 Code Page UTF-8 )
#Region "Sezione Funzioni e procedure DI SUPPORTO "
#Region "Procedure di Aggiunta o Modifica Contenuti"

#End Region
#Region "Procedure di Lettura Contenuti"
''' <summary>
''' Returns the color for an index through a direct Select Case table. No alpha argument is passed,
''' so each result is fully opaque. Indexes 0–9 are individual colors. Indexes 10–249 run in blocks
''' of ten: each even entry is the strong color of its block and the following odd entry is a
''' lighter tint of it, at five brightness steps. Indexes 250–255 are grays. Any other value,
''' including the 256 used as a color default elsewhere in this module, reaches Case Else and yields
''' Color.Black.
''' </summary>
Public Function ColoreACI(ByVal ind As Integer) As Color
	Select Case ind
		' Index 0 is pure black and index 7 pure white. Several of these first colors appear again
		' later in the table: 1 and 10 are both (255, 0, 0), 2 and 50 are both (255, 255, 0), 3
		' and 90 are both (0, 255, 0), 5 and 170 are both (0, 0, 255), and 7 and 255 are both
		' white. IndiceACI relies on this when it decides which of two equal entries to return.
		Case 0
			Return Color.FromArgb(0, 0, 0)
		Case 1
			Return Color.FromArgb(255, 0, 0)
		Case 2
			Return Color.FromArgb(255, 255, 0)
		Case 3
			Return Color.FromArgb(0, 255, 0)
		Case 4
			Return Color.FromArgb(0, 255, 255)
		Case 5
			Return Color.FromArgb(0, 0, 255)
		Case 6
			Return Color.FromArgb(255, 0, 255)
		Case 7
			Return Color.FromArgb(255, 255, 255)
		' Indexes 8 and 9 are the only grays before the 250–255 range, at (65, 65, 65) and (128,
		' 128, 128).
		Case 8
			Return Color.FromArgb(65, 65, 65)
		Case 9
			Return Color.FromArgb(128, 128, 128)
		' From here, each block of ten keeps one hue. The strongest channel steps through 255,
		' 189, 129, 104 and 79 across the five even/odd pairs. In each odd entry the remaining
		' channels are raised to give the tint; for example, 12 is (189, 0, 0) and 13 is (189,
		' 126, 126).
		Case 10
			Return Color.FromArgb(255, 0, 0)
		Case 11
			Return Color.FromArgb(255, 170, 170)
		Case 12
			Return Color.FromArgb(189, 0, 0)
		Case 13
			Return Color.FromArgb(189, 126, 126)
		Case 14
			Return Color.FromArgb(129, 0, 0)
		Case 15
			Return Color.FromArgb(129, 86, 86)
		Case 16
			Return Color.FromArgb(104, 0, 0)
		Case 17
			Return Color.FromArgb(104, 69, 69)
		Case 18
			Return Color.FromArgb(79, 0, 0)
		Case 19
			Return Color.FromArgb(79, 53, 53)
		' Successive blocks move the hue in fixed steps. Block 10 starts at (255, 0, 0); 20 adds
		' green 63, 30 adds 127, 40 adds 191, and 50 reaches (255, 255, 0). The same stepping
		' continues through green at 90, cyan at 130, blue at 170 and magenta at 210, and ends at
		' 240 with (255, 0, 63).
		Case 20
			Return Color.FromArgb(255, 63, 0)
		Case 21
			Return Color.FromArgb(255, 191, 170)
		Case 22
			Return Color.FromArgb(189, 46, 0)
		Case 23
			Return Color.FromArgb(189, 141, 126)
		Case 24
			Return Color.FromArgb(129, 31, 0)
		Case 25
			Return Color.FromArgb(129, 96, 86)
		Case 26
			Return Color.FromArgb(104, 25, 0)
		Case 27
			Return Color.FromArgb(104, 78, 69)
		Case 28
			Return Color.FromArgb(79, 19, 0)
		Case 29
			Return Color.FromArgb(79, 59, 53)
		Case 30
			Return Color.FromArgb(255, 127, 0)
		Case 31
			Return Color.FromArgb(255, 212, 170)
		Case 32
			Return Color.FromArgb(189, 94, 0)
		Case 33
			Return Color.FromArgb(189, 157, 126)
		Case 34
			Return Color.FromArgb(129, 64, 0)
		Case 35
			Return Color.FromArgb(129, 107, 86)
		Case 36
			Return Color.FromArgb(104, 52, 0)
		Case 37
			Return Color.FromArgb(104, 86, 69)
		Case 38
			Return Color.FromArgb(79, 39, 0)
		Case 39
			Return Color.FromArgb(79, 66, 53)
		Case 40
			Return Color.FromArgb(255, 191, 0)
		Case 41
			Return Color.FromArgb(255, 234, 170)
		Case 42
			Return Color.FromArgb(189, 141, 0)
		Case 43
			Return Color.FromArgb(189, 173, 126)
		Case 44
			Return Color.FromArgb(129, 96, 0)
		Case 45
			Return Color.FromArgb(129, 118, 86)
		Case 46
			Return Color.FromArgb(104, 78, 0)
		Case 47
			Return Color.FromArgb(104, 95, 69)
		Case 48
			Return Color.FromArgb(79, 59, 0)
		Case 49
			Return Color.FromArgb(79, 73, 53)
		Case 50
			Return Color.FromArgb(255, 255, 0)
		Case 51
			Return Color.FromArgb(255, 255, 170)
		Case 52
			Return Color.FromArgb(189, 189, 0)
		Case 53
			Return Color.FromArgb(189, 189, 126)
		Case 54
			Return Color.FromArgb(129, 129, 0)
		Case 55
			Return Color.FromArgb(129, 129, 86)
		Case 56
			Return Color.FromArgb(104, 104, 0)
		Case 57
			Return Color.FromArgb(104, 104, 69)
		Case 58
			Return Color.FromArgb(79, 79, 0)
		Case 59
			Return Color.FromArgb(79, 79, 53)
		' The cyan-to-blue blocks follow the same layout: 140 is (0, 191, 255) and 141 is its tint
		' (170, 234, 255), with darker pairs following down to 148 and 149.
		Case 60
			Return Color.FromArgb(191, 255, 0)
		Case 61
			Return Color.FromArgb(234, 255, 170)
		Case 62
			Return Color.FromArgb(141, 189, 0)
		Case 63
			Return Color.FromArgb(173, 189, 126)
		Case 64
			Return Color.FromArgb(96, 129, 0)
		Case 65
			Return Color.FromArgb(118, 129, 86)
		Case 66
			Return Color.FromArgb(78, 104, 0)
		Case 67
			Return Color.FromArgb(95, 104, 69)
		Case 68
			Return Color.FromArgb(59, 79, 0)
		Case 69
			Return Color.FromArgb(73, 79, 53)
		Case 70
			Return Color.FromArgb(127, 255, 0)
		Case 71
			Return Color.FromArgb(212, 255, 170)
		Case 72
			Return Color.FromArgb(94, 189, 0)
		Case 73
			Return Color.FromArgb(157, 189, 126)
		Case 74
			Return Color.FromArgb(64, 129, 0)
		Case 75
			Return Color.FromArgb(107, 129, 86)
		Case 76
			Return Color.FromArgb(52, 104, 0)
		Case 77
			Return Color.FromArgb(86, 104, 69)
		Case 78
			Return Color.FromArgb(39, 79, 0)
		Case 79
			Return Color.FromArgb(66, 79, 53)
		Case 80
			Return Color.FromArgb(63, 255, 0)
		Case 81
			Return Color.FromArgb(191, 255, 170)
		Case 82
			Return Color.FromArgb(46, 189, 0)
		Case 83
			Return Color.FromArgb(141, 189, 126)
		Case 84
			Return Color.FromArgb(31, 129, 0)
		Case 85
			Return Color.FromArgb(96, 129, 86)
		Case 86
			Return Color.FromArgb(25, 104, 0)
		Case 87
			Return Color.FromArgb(78, 104, 69)
		Case 88
			Return Color.FromArgb(19, 79, 0)
		Case 89
			Return Color.FromArgb(59, 79, 53)
		Case 90
			Return Color.FromArgb(0, 255, 0)
		Case 91
			Return Color.FromArgb(170, 255, 170)
		Case 92
			Return Color.FromArgb(0, 189, 0)
		Case 93
			Return Color.FromArgb(126, 189, 126)
		Case 94
			Return Color.FromArgb(0, 129, 0)
		Case 95
			Return Color.FromArgb(86, 129, 86)
		Case 96
			Return Color.FromArgb(0, 104, 0)
		Case 97
			Return Color.FromArgb(69, 104, 69)
		Case 98
			Return Color.FromArgb(0, 79, 0)
		Case 99
			Return Color.FromArgb(53, 79, 53)
		Case 100
			Return Color.FromArgb(0, 255, 63)
		Case 101
			Return Color.FromArgb(170, 255, 191)
		Case 102
			Return Color.FromArgb(0, 189, 46)
		Case 103
			Return Color.FromArgb(126, 189, 141)
		Case 104
			Return Color.FromArgb(0, 129, 31)
		Case 105
			Return Color.FromArgb(86, 129, 96)
		Case 106
			Return Color.FromArgb(0, 104, 25)
		Case 107
			Return Color.FromArgb(69, 104, 78)
		Case 108
			Return Color.FromArgb(0, 79, 19)
		Case 109
			Return Color.FromArgb(53, 79, 59)
		Case 110
			Return Color.FromArgb(0, 255, 127)
		Case 111
			Return Color.FromArgb(170, 255, 212)
		Case 112
			Return Color.FromArgb(0, 189, 94)
		Case 113
			Return Color.FromArgb(126, 189, 157)
		Case 114
			Return Color.FromArgb(0, 129, 64)
		Case 115
			Return Color.FromArgb(86, 129, 107)
		Case 116
			Return Color.FromArgb(0, 104, 52)
		Case 117
			Return Color.FromArgb(69, 104, 86)
		Case 118
			Return Color.FromArgb(0, 79, 39)
		Case 119
			Return Color.FromArgb(53, 79, 66)
		' Block 240 is the last hue block before the gray ramp. Its even entries keep red as the
		' strongest channel and carry a small blue component, from 63 at 240 down to 19 at 248.
		Case 120
			Return Color.FromArgb(0, 255, 191)
		Case 121
			Return Color.FromArgb(170, 255, 234)
		Case 122
			Return Color.FromArgb(0, 189, 141)
		Case 123
			Return Color.FromArgb(126, 189, 173)
		Case 124
			Return Color.FromArgb(0, 129, 96)
		Case 125
			Return Color.FromArgb(86, 129, 118)
		Case 126
			Return Color.FromArgb(0, 104, 78)
		Case 127
			Return Color.FromArgb(69, 104, 95)
		Case 128
			Return Color.FromArgb(0, 79, 59)
		Case 129
			Return Color.FromArgb(53, 79, 73)
		Case 130
			Return Color.FromArgb(0, 255, 255)
		Case 131
			Return Color.FromArgb(170, 255, 255)
		Case 132
			Return Color.FromArgb(0, 189, 189)
		Case 133
			Return Color.FromArgb(126, 189, 189)
		Case 134
			Return Color.FromArgb(0, 129, 129)
		Case 135
			Return Color.FromArgb(86, 129, 129)
		Case 136
			Return Color.FromArgb(0, 104, 104)
		Case 137
			Return Color.FromArgb(69, 104, 104)
		Case 138
			Return Color.FromArgb(0, 79, 79)
		Case 139
			Return Color.FromArgb(53, 79, 79)
		Case 140
			Return Color.FromArgb(0, 191, 255)
		Case 141
			Return Color.FromArgb(170, 234, 255)
		Case 142
			Return Color.FromArgb(0, 141, 189)
		Case 143
			Return Color.FromArgb(126, 173, 189)
		Case 144
			Return Color.FromArgb(0, 96, 129)
		Case 145
			Return Color.FromArgb(86, 118, 129)
		Case 146
			Return Color.FromArgb(0, 78, 104)
		Case 147
			Return Color.FromArgb(69, 95, 104)
		Case 148
			Return Color.FromArgb(0, 59, 79)
		Case 149
			Return Color.FromArgb(53, 73, 79)
		Case 150
			Return Color.FromArgb(0, 127, 255)
		Case 151
			Return Color.FromArgb(170, 212, 255)
		Case 152
			Return Color.FromArgb(0, 94, 189)
		Case 153
			Return Color.FromArgb(126, 157, 189)
		Case 154
			Return Color.FromArgb(0, 64, 129)
		Case 155
			Return Color.FromArgb(86, 107, 129)
		Case 156
			Return Color.FromArgb(0, 52, 104)
		Case 157
			Return Color.FromArgb(69, 86, 104)
		Case 158
			Return Color.FromArgb(0, 39, 79)
		Case 159
			Return Color.FromArgb(53, 66, 79)
		Case 160
			Return Color.FromArgb(0, 63, 255)
		Case 161
			Return Color.FromArgb(170, 191, 255)
		Case 162
			Return Color.FromArgb(0, 46, 189)
		Case 163
			Return Color.FromArgb(126, 141, 189)
		Case 164
			Return Color.FromArgb(0, 31, 129)
		Case 165
			Return Color.FromArgb(86, 96, 129)
		Case 166
			Return Color.FromArgb(0, 25, 104)
		Case 167
			Return Color.FromArgb(69, 78, 104)
		Case 168
			Return Color.FromArgb(0, 19, 79)
		Case 169
			Return Color.FromArgb(53, 59, 79)
		Case 170
			Return Color.FromArgb(0, 0, 255)
		Case 171
			Return Color.FromArgb(170, 170, 255)
		Case 172
			Return Color.FromArgb(0, 0, 189)
		Case 173
			Return Color.FromArgb(126, 126, 189)
		Case 174
			Return Color.FromArgb(0, 0, 129)
		Case 175
			Return Color.FromArgb(86, 86, 129)
		Case 176
			Return Color.FromArgb(0, 0, 104)
		Case 177
			Return Color.FromArgb(69, 69, 104)
		Case 178
			Return Color.FromArgb(0, 0, 79)
		Case 179
			Return Color.FromArgb(53, 53, 79)
		Case 180
			Return Color.FromArgb(63, 0, 255)
		Case 181
			Return Color.FromArgb(191, 170, 255)
		Case 182
			Return Color.FromArgb(46, 0, 189)
		Case 183
			Return Color.FromArgb(141, 126, 189)
		Case 184
			Return Color.FromArgb(31, 0, 129)
		Case 185
			Return Color.FromArgb(96, 86, 129)
		Case 186
			Return Color.FromArgb(25, 0, 104)
		Case 187
			Return Color.FromArgb(78, 69, 104)
		Case 188
			Return Color.FromArgb(19, 0, 79)
		Case 189
			Return Color.FromArgb(59, 53, 79)
		Case 190
			Return Color.FromArgb(127, 0, 255)
		Case 191
			Return Color.FromArgb(212, 170, 255)
		Case 192
			Return Color.FromArgb(94, 0, 189)
		Case 193
			Return Color.FromArgb(157, 126, 189)
		Case 194
			Return Color.FromArgb(64, 0, 129)
		Case 195
			Return Color.FromArgb(107, 86, 129)
		Case 196
			Return Color.FromArgb(52, 0, 104)
		Case 197
			Return Color.FromArgb(86, 69, 104)
		Case 198
			Return Color.FromArgb(39, 0, 79)
		Case 199
			Return Color.FromArgb(66, 53, 79)
		Case 200
			Return Color.FromArgb(191, 0, 255)
		Case 201
			Return Color.FromArgb(234, 170, 255)
		Case 202
			Return Color.FromArgb(141, 0, 189)
		Case 203
			Return Color.FromArgb(173, 126, 189)
		Case 204
			Return Color.FromArgb(96, 0, 129)
		Case 205
			Return Color.FromArgb(118, 86, 129)
		Case 206
			Return Color.FromArgb(78, 0, 104)
		Case 207
			Return Color.FromArgb(95, 69, 104)
		Case 208
			Return Color.FromArgb(59, 0, 79)
		Case 209
			Return Color.FromArgb(73, 53, 79)
		Case 210
			Return Color.FromArgb(255, 0, 255)
		Case 211
			Return Color.FromArgb(255, 170, 255)
		Case 212
			Return Color.FromArgb(189, 0, 189)
		Case 213
			Return Color.FromArgb(189, 126, 189)
		Case 214
			Return Color.FromArgb(129, 0, 129)
		Case 215
			Return Color.FromArgb(129, 86, 129)
		Case 216
			Return Color.FromArgb(104, 0, 104)
		Case 217
			Return Color.FromArgb(104, 69, 104)
		Case 218
			Return Color.FromArgb(79, 0, 79)
		Case 219
			Return Color.FromArgb(79, 53, 79)
		Case 220
			Return Color.FromArgb(255, 0, 191)
		Case 221
			Return Color.FromArgb(255, 170, 234)
		Case 222
			Return Color.FromArgb(189, 0, 141)
		Case 223
			Return Color.FromArgb(189, 126, 173)
		Case 224
			Return Color.FromArgb(129, 0, 96)
		Case 225
			Return Color.FromArgb(129, 86, 118)
		Case 226
			Return Color.FromArgb(104, 0, 78)
		Case 227
			Return Color.FromArgb(104, 69, 95)
		Case 228
			Return Color.FromArgb(79, 0, 59)
		Case 229
			Return Color.FromArgb(79, 53, 73)
		Case 230
			Return Color.FromArgb(255, 0, 127)
		Case 231
			Return Color.FromArgb(255, 170, 212)
		Case 232
			Return Color.FromArgb(189, 0, 94)
		Case 233
			Return Color.FromArgb(189, 126, 157)
		Case 234
			Return Color.FromArgb(129, 0, 64)
		Case 235
			Return Color.FromArgb(129, 86, 107)
		Case 236
			Return Color.FromArgb(104, 0, 52)
		Case 237
			Return Color.FromArgb(104, 69, 86)
		Case 238
			Return Color.FromArgb(79, 0, 39)
		Case 239
			Return Color.FromArgb(79, 53, 66)
		Case 240
			Return Color.FromArgb(255, 0, 63)
		Case 241
			Return Color.FromArgb(255, 170, 191)
		Case 242
			Return Color.FromArgb(189, 0, 46)
		Case 243
			Return Color.FromArgb(189, 126, 141)
		Case 244
			Return Color.FromArgb(129, 0, 31)
		Case 245
			Return Color.FromArgb(129, 86, 96)
		Case 246
			Return Color.FromArgb(104, 0, 25)
		Case 247
			Return Color.FromArgb(104, 69, 78)
		Case 248
			Return Color.FromArgb(79, 0, 19)
		Case 249
			Return Color.FromArgb(79, 53, 59)
		' Indexes 250–255 form a gray ramp of 51, 80, 105, 130 and 190, ending at 255 with white.
		' Index 255 therefore repeats the color of index 7.
		Case 250
			Return Color.FromArgb(51, 51, 51)
		Case 251
			Return Color.FromArgb(80, 80, 80)
		Case 252
			Return Color.FromArgb(105, 105, 105)
		Case 253
			Return Color.FromArgb(130, 130, 130)
		Case 254
			Return Color.FromArgb(190, 190, 190)
		Case 255
			Return Color.FromArgb(255, 255, 255)
		' Negative indexes and indexes above 255 all end here. Color.Black is a known color, so
		' Equals against ColoreACI(0) returns False even though both have ARGB (0, 0, 0). Compare
		' with ToArgb when the numeric value is what matters.
		Case Else
			Return Color.Black
	End Select
End Function

''' <summary>
''' Finds the index whose table color is closest to c, using the value Col.Distanza returns, by
''' scanning indexes 0 to 255 in order. A distance of 0 returns at once. Otherwise the first index
''' holding the smallest distance wins, because the comparison is strict. Duplicated table colors
''' always give the same distance, so the lower index always wins: whatever c is, index 10 never
''' beats index 1 and 255 never beats 7. The scan stops at 255, so this function never returns 256
''' or any negative value.
''' </summary>
Public Function IndiceACI(ByVal c As Color) As Integer
	' r starts at 0 and d starts at the distance to index 0, so index 0 is the answer unless some
	' later entry is strictly closer.
	Dim r As Integer = 0
	Dim d As Integer = Col.Distanza(c, ColoreACI(0))
	' Exits early when index 0 is already at distance 0, which skips the 255-entry scan.
	If d = 0 Then Return 0
	For i As Integer = 1 To 255
		Dim d1 As Integer = Col.Distanza(c, ColoreACI(i))
		' Returning on zero also stops at the first of any duplicated colors. For example, an
		' input that scores 0 against (255, 0, 0) returns 1 before index 10 is reached.
		If d1 = 0 Then Return i
		' The strict less-than keeps the earlier index on ties, so among equally distant entries
		' the lowest index is reported.
		If d1 < d Then
			d = d1
			r = i
		End If
	Next
	' Reached only when no entry scored 0. r then holds the first index with the minimum distance,
	' or 0 if nothing beat index 0.
	Return r
End Function


#End Region
#End Region
#Region "Classi e strutture per la gestione dei dati DXF"
#Region "Classi strutturali di base"
''' <summary>
''' A mutable 2D coordinate pair; both components start at 0.0. Because it is a class, it is shared
''' by reference. If one instance is given to two owners, a change made through either owner shows
''' in both, so copy X and Y into a new instance when an independent point is needed. Instances of
''' this class are the vertices of DXFEntLWPolyline and the drawing limits in DXFHeader.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFRealPoint2D
	Private m_x As Double = 0.0
	Private m_y As Double = 0.0
	Public Sub New()

	End Sub
	Public Property X() As Double
		Get
			Return m_x
		End Get
		Set(ByVal Value As Double)
			m_x = Value
		End Set
	End Property
	Public Property Y() As Double
		Get
			Return m_y
		End Get
		Set(ByVal Value As Double)
			m_y = Value
		End Set
	End Property

End Class


''' <summary>
''' A mutable 3D coordinate with the same reference semantics as the 2D pair. Z defaults to 0.0, so
''' flat data can leave it alone. It holds every 3D position in this module: header extents, block
''' base points and all entity points.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFRealPoint3D
	Private m_x As Double = 0.0
	Private m_y As Double = 0.0
	Private m_z As Double = 0.0
	Public Sub New()

	End Sub
	Public Property X() As Double
		Get
			Return m_x
		End Get
		Set(ByVal Value As Double)
			m_x = Value
		End Set
	End Property
	Public Property Y() As Double
		Get
			Return m_y
		End Get
		Set(ByVal Value As Double)
			m_y = Value
		End Set
	End Property
	Public Property Z() As Double
		Get
			Return m_z
		End Get
		Set(ByVal Value As Double)
			m_z = Value
		End Set
	End Property
End Class

''' <summary>
''' Four independent Double edges, all 0.0 at first. Nothing in the class ties Top to Bottom or Left
''' to Right. Code that derives a width or height from it must choose the subtraction order itself:
''' for example, Right 10.0 and Left 2.0 give a width of 8.0 only if Right − Left is used.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFRealRect
	Private m_top As Double = 0.0
	Private m_left As Double = 0.0
	Private m_bottom As Double = 0.0
	Private m_right As Double = 0.0
	Public Sub New()

	End Sub
	Public Property Top() As Double
		Get
			Return m_top
		End Get
		Set(ByVal Value As Double)
			m_top = Value
		End Set
	End Property
	Public Property Left() As Double
		Get
			Return m_left
		End Get
		Set(ByVal Value As Double)
			m_left = Value
		End Set
	End Property
	Public Property Bottom() As Double
		Get
			Return m_bottom
		End Get
		Set(ByVal Value As Double)
			m_bottom = Value
		End Set
	End Property
	Public Property Right() As Double
		Get
			Return m_right
		End Get
		Set(ByVal Value As Double)
			m_right = Value
		End Set
	End Property
End Class
#End Region
#Region "Sezioni e tabelle principali di gestione "
''' <summary>
''' Holds one value for each header variable, with each field initialized to the value in effect
''' until a caller changes it. Property names match the DXF header variable names without the
''' leading $. No setter validates anything, so any Integer, Double or String is stored as given,
''' including Nothing for strings and points.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFHeader
	''' <summary>
	''' The version string is plain text. It is not checked against what the other fields or entity
	''' classes support, so changing it alters only what the property returns.
	''' </summary>
	Private m_ACADVER As String = "AC1015"
	''' <summary>
	''' EXTMIN and EXTMAX start as two separate zero points. Nothing here recomputes them from the
	''' entities, so they stay at (0, 0, 0) until something sets them.
	''' </summary>
	Private m_EXTMIN As New DXFRealPoint3D
	Private m_EXTMAX As New DXFRealPoint3D
	''' <summary>
	''' The drawing limits are 2D points, unlike the 3D extents, so they have no Z to set.
	''' </summary>
	Private m_LIMMIN As New DXFRealPoint2D
	Private m_LIMMAX As New DXFRealPoint2D
	Private m_ORTHOMODE As Integer = 0
	''' <summary>
	''' FILLMODE is the only mode flag here that defaults to 1; ORTHOMODE, REGENMODE and QTEXTMODE
	''' start at 0.
	''' </summary>
	Private m_FILLMODE As Integer = 1
	Private m_REGENMODE As Integer = 0
	Private m_QTEXTMODE As Integer = 0
	Private m_LTSCALE As Double = 1.0
	''' <summary>
	''' The header text size of 10.0 is not read by DXFEntText or DXFEntMText. Those classes default
	''' their own height to 2.5, so changing this value does not alter entities that are already
	''' created or newly created.
	''' </summary>
	Private m_TEXTSIZE As Double = 10.0
	Private m_TEXTSTYLE As String = "Standard"
	''' <summary>
	''' The current layer defaults to "0", the same name DXFEntity, DXFBlock and the block end
	''' record use as their layer default.
	''' </summary>
	Private m_CLAYER As String = "0"
	Private m_CELTYPE As String = "ByLayer"
	''' <summary>
	''' 256 lies outside the 0–255 table of ColoreACI, which would turn it into Color.Black. Any
	''' code that draws with this value has to handle 256 before looking the color up. DXFEntity
	''' uses the same 256 default for entity color.
	''' </summary>
	Private m_CECOLOR As Integer = 256
	Private m_CELTSCALE As Double = 1.0
	Private m_DIMSCALE As Double = 1.0
	''' <summary>
	''' The dimension style is held by name only. No link to a DXFDimStyle record is kept, so
	''' renaming a style record does not update this value.
	''' </summary>
	Private m_DIMSTYLE As String = "ISO-25"
	Private m_DIMTXSTY As String = "Standard"
	''' <summary>
	''' ANGBASE and ANGDIR are stored as given, with no unit conversion or range check.
	''' </summary>
	Private m_ANGBASE As Double = 0.0
	Private m_ANGDIR As Integer = 0
	''' <summary>
	''' The handle seed is kept as a text value and never parsed. Nothing here advances it when
	''' handles are assigned to records, so code that creates handles must update it if the saved
	''' value is to match.
	''' </summary>
	Private m_HANDSEED As String = "0xFFFF"
	Private m_PDMODE As Integer = 0 '0x32 = point x = com, y = com e con un X e con un circolo
	Private m_PDSIZE As Double = 0.0 ' 0 = 0.05 System.draw 5% dell'height della view
	Public Sub New()

	End Sub
	Public Property ACADVER() As String
		Get
			Return m_ACADVER
		End Get
		Set(ByVal Value As String)
			m_ACADVER = Value
		End Set
	End Property
	''' <summary>
	''' The getter returns the stored point instance, so setting EXTMIN.X through it changes the
	''' header directly. A point assigned here is shared with whoever else holds it.
	''' </summary>
	Public Property EXTMIN() As DXFRealPoint3D
		Get
			Return m_EXTMIN
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_EXTMIN = Value
		End Set
	End Property
	Public Property EXTMAX() As DXFRealPoint3D
		Get
			Return m_EXTMAX
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_EXTMAX = Value
		End Set
	End Property
	''' <summary>
	''' Like the extents, LIMMIN hands out its stored instance, so edits through it reach the
	''' header.
	''' </summary>
	Public Property LIMMIN() As DXFRealPoint2D
		Get
			Return m_LIMMIN
		End Get
		Set(ByVal Value As DXFRealPoint2D)
			m_LIMMIN = Value
		End Set
	End Property
	Public Property LIMMAX() As DXFRealPoint2D
		Get
			Return m_LIMMAX
		End Get
		Set(ByVal Value As DXFRealPoint2D)
			m_LIMMAX = Value
		End Set
	End Property
	Public Property ORTHOMODE() As Integer
		Get
			Return m_ORTHOMODE
		End Get
		Set(ByVal Value As Integer)
			m_ORTHOMODE = Value
		End Set
	End Property
	Public Property FILLMODE() As Integer
		Get
			Return m_FILLMODE
		End Get
		Set(ByVal Value As Integer)
			m_FILLMODE = Value
		End Set
	End Property
	Public Property REGENMODE() As Integer
		Get
			Return m_REGENMODE
		End Get
		Set(ByVal Value As Integer)
			m_REGENMODE = Value
		End Set
	End Property
	Public Property QTEXTMODE() As Integer
		Get
			Return m_QTEXTMODE
		End Get
		Set(ByVal Value As Integer)
			m_QTEXTMODE = Value
		End Set
	End Property
	Public Property LTSCALE() As Double
		Get
			Return m_LTSCALE
		End Get
		Set(ByVal Value As Double)
			m_LTSCALE = Value
		End Set
	End Property
	Public Property TEXTSIZE() As Double
		Get
			Return m_TEXTSIZE
		End Get
		Set(ByVal Value As Double)
			m_TEXTSIZE = Value
		End Set
	End Property
	Public Property TEXTSTYLE() As String
		Get
			Return m_TEXTSTYLE
		End Get
		Set(ByVal Value As String)
			m_TEXTSTYLE = Value
		End Set
	End Property
	Public Property CLAYER() As String
		Get
			Return m_CLAYER
		End Get
		Set(ByVal Value As String)
			m_CLAYER = Value
		End Set
	End Property
	Public Property CELTYPE() As String
		Get
			Return m_CELTYPE
		End Get
		Set(ByVal Value As String)
			m_CELTYPE = Value
		End Set
	End Property
	Public Property CECOLOR() As Integer
		Get
			Return m_CECOLOR
		End Get
		Set(ByVal Value As Integer)
			m_CECOLOR = Value
		End Set
	End Property
	Public Property CELTSCALE() As Double
		Get
			Return m_CELTSCALE
		End Get
		Set(ByVal Value As Double)
			m_CELTSCALE = Value
		End Set
	End Property
	Public Property DIMSCALE() As Double
		Get
			Return m_DIMSCALE
		End Get
		Set(ByVal Value As Double)
			m_DIMSCALE = Value
		End Set
	End Property
	Public Property DIMSTYLE() As String
		Get
			Return m_DIMSTYLE
		End Get
		Set(ByVal Value As String)
			m_DIMSTYLE = Value
		End Set
	End Property
	Public Property DIMTXSTY() As String
		Get
			Return m_DIMTXSTY
		End Get
		Set(ByVal Value As String)
			m_DIMTXSTY = Value
		End Set
	End Property
	Public Property ANGBASE() As Double
		Get
			Return m_ANGBASE
		End Get
		Set(ByVal Value As Double)
			m_ANGBASE = Value
		End Set
	End Property
	Public Property ANGDIR() As Integer
		Get
			Return m_ANGDIR
		End Get
		Set(ByVal Value As Integer)
			m_ANGDIR = Value
		End Set
	End Property
	Public Property HANDSEED() As String
		Get
			Return m_HANDSEED
		End Get
		Set(ByVal Value As String)
			m_HANDSEED = Value
		End Set
	End Property
	Public Property PDMODE() As Integer
		Get
			Return m_PDMODE
		End Get
		Set(ByVal Value As Integer)
			m_PDMODE = Value
		End Set
	End Property
	Public Property PDSIZE() As Double
		Get
			Return m_PDSIZE
		End Get
		Set(ByVal Value As Double)
			m_PDSIZE = Value
		End Set
	End Property
End Class


''' <summary>
''' The part shared by all table section headers: which table this is (None until set), its handle,
''' its owner handle and MaxNumEntries. Unlike most classes here it is not NotInheritable, so that
''' DXFDimStyleTable can extend it. Handles are strings that default to "0".
''' </summary>
<Serializable()> _
Public Class DXFTable
	Private m_tabletype As DXFTableType = DXFTableType.None
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_maxnumentries As Integer = 0
	Public Sub New()

	End Sub
	Public Property TableType() As DXFTableType
		Get
			Return m_tabletype
		End Get
		Set(ByVal Value As DXFTableType)
			m_tabletype = Value
		End Set
	End Property
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	''' <summary>
	''' MaxNumEntries is a plain stored number. It is not compared with any list of entries, so it
	''' must be kept current by whoever adds or removes table records.
	''' </summary>
	Public Property MaxNumEntries() As Integer
		Get
			Return m_maxnumentries
		End Get
		Set(ByVal Value As Integer)
			m_maxnumentries = Value
		End Set
	End Property
End Class

''' <summary>
''' Adds to the table header the list of dimension style handles and a separate count of them.
''' Serializing and constructing go through the base class first, so TableType, Handle, OwnerHandle
''' and MaxNumEntries keep their base defaults until set.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFDimStyleTable
	Inherits DXFTable
	Private m_numdshandles As Integer = 0
	''' <summary>
	''' Starts as an empty array rather than Nothing, so reading Length on a fresh table gives 0.
	''' The count in m_numdshandles is not tied to this array's length, so whoever fills one must
	''' also set the other; for example, three handles need NumDimStyleHandles = 3.
	''' </summary>
	Private m_dshandle() As String = {}
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property NumDimStyleHandles() As Integer
		Get
			Return m_numdshandles
		End Get
		Set(ByVal Value As Integer)
			m_numdshandles = Value
		End Set
	End Property
	''' <summary>
	''' Returns the stored array itself, so changing an element through it changes the table.
	''' Assigning a new array does not update NumDimStyleHandles.
	''' </summary>
	Public Property DimStyleHandles() As String()
		Get
			Return m_dshandle
		End Get
		Set(ByVal Value As String())
			m_dshandle = Value
		End Set
	End Property
End Class
#End Region
#Region "Definizioni grafiche"

''' <summary>
''' One layer table record. Name starts empty and LineType starts empty, so a layer built without
''' setting them has no usable name or line type. The color is an Integer, while entity colors are
''' Short, so moving a value between the two needs an explicit conversion.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFLayer
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_standard_flags As DXFLayerFlags = DXFLayerFlags.Zero
	''' <summary>
	''' A layer color of 0 maps to black through ColoreACI. This default differs from the 256 that
	''' entities and the header use.
	''' </summary>
	Private m_color As Integer = 0
	''' <summary>
	''' The plotting flag is a Byte that defaults to 1, while the other flag-like fields in this
	''' class use enum types.
	''' </summary>
	Private m_plotting_flag As Byte = 1
	Private m_linetype As String = String.Empty
	''' <summary>
	''' Line weight is a Short starting at 0, the same type and default as DXFEntity.LineWeight.
	''' </summary>
	Private m_lineweight As Short = 0
	Private m_psnamehandle As String = "0"
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property StandardFlags() As DXFLayerFlags
		Get
			Return m_standard_flags
		End Get
		Set(ByVal Value As DXFLayerFlags)
			m_standard_flags = Value
		End Set
	End Property
	Public Property Color() As Integer
		Get
			Return m_color
		End Get
		Set(ByVal Value As Integer)
			m_color = Value
		End Set
	End Property
	Public Property PlottingFlag() As Byte
		Get
			Return m_plotting_flag
		End Get
		Set(ByVal Value As Byte)
			m_plotting_flag = Value
		End Set
	End Property
	Public Property LineType() As String
		Get
			Return m_linetype
		End Get
		Set(ByVal Value As String)
			m_linetype = Value
		End Set
	End Property
	Public Property LineWeight() As Short
		Get
			Return m_lineweight
		End Get
		Set(ByVal Value As Short)
			m_lineweight = Value
		End Set
	End Property
	Public Property PlotStyleNameHandle() As String
		Get
			Return m_psnamehandle
		End Get
		Set(ByVal Value As String)
			m_psnamehandle = Value
		End Set
	End Property
End Class

''' <summary>
''' One line type record: a dash pattern in Elements plus descriptive fields. ElementsNumber and
''' TotalPatternLenght are stored separately and are not computed from Elements. Setting only
''' Elements to a two-item array leaves ElementsNumber at 0 and the total length at 0 until they are
''' set to match.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFLType
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_standard_flags As DXFLTypeFlags = DXFLTypeFlags.Zero
	Private m_descriptive_text As String = String.Empty
	''' <summary>
	''' The alignment code is a one-character string that defaults to "a", not an enum, so any text
	''' is accepted.
	''' </summary>
	Private m_alignment_code As String = "a"
	Private m_elements_number As Integer = 0
	Private m_total_pattern_lenght As Double = 0
	''' <summary>
	''' Starts as an empty array, so an unset pattern has zero elements rather than Nothing.
	''' </summary>
	Private m_elements() As Double = {}
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property StandardFlags() As DXFLTypeFlags
		Get
			Return m_standard_flags
		End Get
		Set(ByVal Value As DXFLTypeFlags)
			m_standard_flags = Value
		End Set
	End Property
	Public Property DescriptiveText() As String
		Get
			Return m_descriptive_text
		End Get
		Set(ByVal Value As String)
			m_descriptive_text = Value
		End Set
	End Property
	Public Property AlignmentCode() As String
		Get
			Return m_alignment_code
		End Get
		Set(ByVal Value As String)
			m_alignment_code = Value
		End Set
	End Property
	Public Property ElementsNumber() As Integer
		Get
			Return m_elements_number
		End Get
		Set(ByVal Value As Integer)
			m_elements_number = Value
		End Set
	End Property
	Public Property TotalPatternLenght() As Double
		Get
			Return m_total_pattern_lenght
		End Get
		Set(ByVal Value As Double)
			m_total_pattern_lenght = Value
		End Set
	End Property
	''' <summary>
	''' The getter returns the stored array. Changing its items changes this record, and assigning
	''' an array shares it with the caller.
	''' </summary>
	Public Property Elements() As Double()
		Get
			Return m_elements
		End Get
		Set(ByVal Value As Double())
			m_elements = Value
		End Set
	End Property
End Class

''' <summary>
''' One text style record. Font file names start empty, both flag sets start at Zero, and all
''' numeric settings start at 0.0. WidthFactor here defaults to 0.0, while DXFEntText defaults its
''' own width factor to 1.0; neither reads the other, so a text entity's width is unaffected by its
''' style record.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFStyle
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_primary_font_filename As String = String.Empty
	Private m_big_font_filename As String = String.Empty
	Private m_standard_flags As DXFStyleFlags = DXFStyleFlags.Zero
	Private m_tg_flags As DXFTextGenerationFlags = DXFTextGenerationFlags.Zero
	''' <summary>
	''' A fixed text height of 0.0 is stored the same way as any other value. Whether 0 means "not
	''' fixed" is left to the code that reads it.
	''' </summary>
	Private m_fixed_text_height As Double = 0.0
	Private m_width_factor As Double = 0.0
	Private m_height As Double = 0.0
	Private m_oblique_angle As Double = 0.0
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property PrimaryFontFileName() As String
		Get
			Return m_primary_font_filename
		End Get
		Set(ByVal Value As String)
			m_primary_font_filename = Value
		End Set
	End Property
	Public Property BigFontFileName() As String
		Get
			Return m_big_font_filename
		End Get
		Set(ByVal Value As String)
			m_big_font_filename = Value
		End Set
	End Property
	Public Property StandardFlags() As DXFStyleFlags
		Get
			Return m_standard_flags
		End Get
		Set(ByVal Value As DXFStyleFlags)
			m_standard_flags = Value
		End Set
	End Property
	Public Property TextGenerationFlags() As DXFTextGenerationFlags
		Get
			Return m_tg_flags
		End Get
		Set(ByVal Value As DXFTextGenerationFlags)
			m_tg_flags = Value
		End Set
	End Property
	Public Property FixedTextHeight() As Double
		Get
			Return m_fixed_text_height
		End Get
		Set(ByVal Value As Double)
			m_fixed_text_height = Value
		End Set
	End Property
	Public Property WidthFactor() As Double
		Get
			Return m_width_factor
		End Get
		Set(ByVal Value As Double)
			m_width_factor = Value
		End Set
	End Property
	Public Property Height() As Double
		Get
			Return m_height
		End Get
		Set(ByVal Value As Double)
			m_height = Value
		End Set
	End Property
	Public Property ObliqueAngle() As Double
		Get
			Return m_oblique_angle
		End Get
		Set(ByVal Value As Double)
			m_oblique_angle = Value
		End Set
	End Property
End Class
#End Region
#Region "Dimension Style"
''' <summary>
''' One dimension style record. The style name starts empty and the flags start at Zero. The DIM
''' fields without initializers start at the Visual Basic defaults, 0.0 for Double and 0 for Short.
''' The three color fields start at DXFColorDefinition.ByBlock. A style that needs other sizes,
''' offsets or precisions must set each one.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFDimStyle
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_standard_flags As DXFDimStyleFlags = DXFDimStyleFlags.Zero
	''' <summary>
	''' Every unset size here is 0.0. A new style therefore has zero arrow size, text height and
	''' gaps until they are assigned.
	''' </summary>
	Private m_DIMASZ As Double
	Private m_DIMEXO As Double
	Private m_DIMDLI As Double
	Private m_DIMEXE As Double
	Private m_DIMDLE As Double
	Private m_DIMTXT As Double
	Private m_DIMCEN As Double
	Private m_DIMALTF As Double
	Private m_DIMGAP As Double
	Private m_DIMTIH As Short
	Private m_DIMTOH As Short
	Private m_DIMTAD As Short
	Private m_DIMZIN As Short
	Private m_DIMALTD As Short
	Private m_DIMTOFL As Short
	''' <summary>
	''' Line, extension line and text colors start at ByBlock instead of 0 and are kept as Short.
	''' </summary>
	Private m_DIMCLRD As Short = DXFColorDefinition.ByBlock
	Private m_DIMCLRE As Short = DXFColorDefinition.ByBlock
	Private m_DIMCLRT As Short = DXFColorDefinition.ByBlock
	Private m_DIMDEC As Short
	Private m_DIMTDEC As Short
	Private m_DIMALTTD As Short
	Private m_DIMDSEP As Short
	Private m_DIMTOLJ As Short
	Private m_DIMTZIN As Short
	Private m_DIMTXSTY As String = String.Empty '–Handle of text style specified by 1–3 DIM variables. DXF: code 340 in R13 and later.
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property StandardFlags() As DXFDimStyleFlags
		Get
			Return m_standard_flags
		End Get
		Set(ByVal Value As DXFDimStyleFlags)
			m_standard_flags = Value
		End Set
	End Property
	'–DIM variables:
	Public Property DIMCLRD() As Short
		Get
			Return m_DIMCLRD
		End Get
		Set(ByVal Value As Short)
			m_DIMCLRD = Value
		End Set
	End Property
	''' <summary>
	''' The properties appear in a different order than the fields, but each one reads and writes
	''' the field of the same DIM name.
	''' </summary>
	Public Property DIMDLE() As Double
		Get
			Return m_DIMDLE
		End Get
		Set(ByVal Value As Double)
			m_DIMDLE = Value
		End Set
	End Property
	Public Property DIMCLRE() As Short
		Get
			Return m_DIMCLRE
		End Get
		Set(ByVal Value As Short)
			m_DIMCLRE = Value
		End Set
	End Property
	Public Property DIMDLI() As Double
		Get
			Return m_DIMDLI
		End Get
		Set(ByVal Value As Double)
			m_DIMDLI = Value
		End Set
	End Property
	Public Property DIMEXE() As Double
		Get
			Return m_DIMEXE
		End Get
		Set(ByVal Value As Double)
			m_DIMEXE = Value
		End Set
	End Property
	Public Property DIMEXO() As Double
		Get
			Return m_DIMEXO
		End Get
		Set(ByVal Value As Double)
			m_DIMEXO = Value
		End Set
	End Property
	Public Property DIMASZ() As Double
		Get
			Return m_DIMASZ
		End Get
		Set(ByVal Value As Double)
			m_DIMASZ = Value
		End Set
	End Property
	Public Property DIMALTD() As Short
		Get
			Return m_DIMALTD
		End Get
		Set(ByVal Value As Short)
			m_DIMALTD = Value
		End Set
	End Property
	Public Property DIMTOFL() As Short
		Get
			Return m_DIMTOFL
		End Get
		Set(ByVal Value As Short)
			m_DIMTOFL = Value
		End Set
	End Property
	Public Property DIMDEC() As Short
		Get
			Return m_DIMDEC
		End Get
		Set(ByVal Value As Short)
			m_DIMDEC = Value
		End Set
	End Property
	Public Property DIMTDEC() As Short
		Get
			Return m_DIMTDEC
		End Get
		Set(ByVal Value As Short)
			m_DIMTDEC = Value
		End Set
	End Property
	Public Property DIMALTTD() As Short
		Get
			Return m_DIMALTTD
		End Get
		Set(ByVal Value As Short)
			m_DIMALTTD = Value
		End Set
	End Property
	Public Property DIMDSEP() As Short
		Get
			Return m_DIMDSEP
		End Get
		Set(ByVal Value As Short)
			m_DIMDSEP = Value
		End Set
	End Property
	Public Property DIMTOLJ() As Short
		Get
			Return m_DIMTOLJ
		End Get
		Set(ByVal Value As Short)
			m_DIMTOLJ = Value
		End Set
	End Property
	Public Property DIMTZIN() As Short
		Get
			Return m_DIMTZIN
		End Get
		Set(ByVal Value As Short)
			m_DIMTZIN = Value
		End Set
	End Property
	''' <summary>
	''' This property exposes m_DIMTXSTY, which holds a handle. The header's DIMTXSTY holds a style
	''' name, so values cannot be copied between the two without converting between name and handle.
	''' </summary>
	Public Property TextStyleHandle() As String
		Get
			Return m_DIMTXSTY
		End Get
		Set(ByVal Value As String)
			m_DIMTXSTY = Value
		End Set
	End Property
	Public Property DIMCLRT() As Short
		Get
			Return m_DIMCLRT
		End Get
		Set(ByVal Value As Short)
			m_DIMCLRT = Value
		End Set
	End Property
	Public Property DIMTXT() As Double
		Get
			Return m_DIMTXT
		End Get
		Set(ByVal Value As Double)
			m_DIMTXT = Value
		End Set
	End Property
	Public Property DIMCEN() As Double
		Get
			Return m_DIMCEN
		End Get
		Set(ByVal Value As Double)
			m_DIMCEN = Value
		End Set
	End Property
	Public Property DIMALTF() As Double
		Get
			Return m_DIMALTF
		End Get
		Set(ByVal Value As Double)
			m_DIMALTF = Value
		End Set
	End Property
	Public Property DIMTIH() As Short
		Get
			Return m_DIMTIH
		End Get
		Set(ByVal Value As Short)
			m_DIMTIH = Value
		End Set
	End Property
	Public Property DIMTOH() As Short
		Get
			Return m_DIMTOH
		End Get
		Set(ByVal Value As Short)
			m_DIMTOH = Value
		End Set
	End Property
	Public Property DIMTAD() As Short
		Get
			Return m_DIMTAD
		End Get
		Set(ByVal Value As Short)
			m_DIMTAD = Value
		End Set
	End Property
	Public Property DIMZIN() As Short
		Get
			Return m_DIMZIN
		End Get
		Set(ByVal Value As Short)
			m_DIMZIN = Value
		End Set
	End Property
	Public Property DIMGAP() As Double
		Get
			Return m_DIMGAP
		End Get
		Set(ByVal Value As Double)
			m_DIMGAP = Value
		End Set
	End Property

End Class
#End Region
#Region "Record di blocco generale"
''' <summary>
''' One block record table entry: handle, owner handle, block name and layout handle, all plain
''' strings. The name is not linked to any DXFBlock, so the two have to be kept in step by name.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFBlockRecord
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_layouthandle As String = "0"
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property LayoutHandle() As String
		Get
			Return m_layouthandle
		End Get
		Set(ByVal Value As String)
			m_layouthandle = Value
		End Set
	End Property
End Class

''' <summary>
''' One block definition. It has a start part (Handle, Space, LayerName) and an end part
''' (EndBlockHandle, EndBlockSpace, EndBlockLayerName) that are set independently, plus the entities
''' it contains. Each new block creates its own DXFEntities instance, so blocks do not share entity
''' lists unless the Entities setter is given an existing one.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFBlock
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_endhandle As String = "0"
	Private m_name As String = String.Empty
	Private m_desc As String = String.Empty
	Private m_flags As DXFBlockFlags = DXFBlockFlags.Zero
	''' <summary>
	''' The base point starts at the origin and is handed out by reference through BasePoint, so
	''' moving it through the getter moves the block's own point.
	''' </summary>
	Private m_basepoint As New DXFRealPoint3D
	Private m_space As Integer = 0
	''' <summary>
	''' Both layer names default to "0", and nothing copies the start layer into the end layer when
	''' one changes.
	''' </summary>
	Private m_layer_name As String = "0"
	Private m_endspace As Integer = 0
	Private m_end_layer_name As String = "0"
	Private m_xrefpath_name As String = String.Empty
	''' <summary>
	''' Created together with the block, so Entities is never Nothing on a fresh instance. It can
	''' become Nothing only through the setter.
	''' </summary>
	Private m_entity As New DXFEntities
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property EndBlockHandle() As String
		Get
			Return m_endhandle
		End Get
		Set(ByVal Value As String)
			m_endhandle = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Return m_name
		End Get
		Set(ByVal Value As String)
			m_name = Value
		End Set
	End Property
	Public Property Description() As String
		Get
			Return m_desc
		End Get
		Set(ByVal Value As String)
			m_desc = Value
		End Set
	End Property
	Public Property Flags() As DXFBlockFlags
		Get
			Return m_flags
		End Get
		Set(ByVal Value As DXFBlockFlags)
			m_flags = Value
		End Set
	End Property
	Public Property BasePoint() As DXFRealPoint3D
		Get
			Return m_basepoint
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_basepoint = Value
		End Set
	End Property
	Public Property Space() As Integer
		Get
			Return m_space
		End Get
		Set(ByVal Value As Integer)
			m_space = Value
		End Set
	End Property
	Public Property LayerName() As String
		Get
			Return m_layer_name
		End Get
		Set(ByVal Value As String)
			m_layer_name = Value
		End Set
	End Property
	Public Property EndBlockSpace() As Integer
		Get
			Return m_endspace
		End Get
		Set(ByVal Value As Integer)
			m_endspace = Value
		End Set
	End Property
	Public Property EndBlockLayerName() As String
		Get
			Return m_end_layer_name
		End Get
		Set(ByVal Value As String)
			m_end_layer_name = Value
		End Set
	End Property
	Public Property XRefPathName() As String
		Get
			Return m_xrefpath_name
		End Get
		Set(ByVal Value As String)
			m_xrefpath_name = Value
		End Set
	End Property
	''' <summary>
	''' Replacing the collection drops the block's reference to the old one. Entities added to the
	''' old collection are not moved over.
	''' </summary>
	Public Property Entities() As DXFEntities
		Get
			Return m_entity
		End Get
		Set(ByVal Value As DXFEntities)
			m_entity = Value
		End Set
	End Property
End Class
#End Region
#Region "Strutture geometriche semplici"
''' <summary>
''' The base class for all entities: handle, owner handle, type, layer, line type, color, line type
''' scale and line weight. EntityType starts at None. None of the subclass constructors shown here
''' change it; for example, a new DXFEntLine still reports None. Code that switches on EntityType
''' must therefore set it when creating the entity.
''' </summary>
<Serializable()> _
Public Class DXFEntity
	Private m_handle As String = "0"
	Private m_ownerhandle As String = "0"
	Private m_entity_type As DXFEntityType = DXFEntityType.None
	Private m_layer_name As String = "0"
	''' <summary>
	''' The line type name and color both default to by-layer values: "BYLAYER" and 256. The color
	''' value is outside ColoreACI's range and maps to Color.Black if passed there without first
	''' resolving it through the layer.
	''' </summary>
	Private m_ltype_name As String = "BYLAYER"
	Private m_color As Short = 256
	Private m_linetype_scale As Double = 1.0
	''' <summary>
	''' A line weight of 0 is stored as it is. The class does not check it against any list of
	''' allowed weights.
	''' </summary>
	Private m_lineweight As Short = 0
	Public Sub New()

	End Sub
	Public Property Handle() As String
		Get
			Return m_handle
		End Get
		Set(ByVal Value As String)
			m_handle = Value
		End Set
	End Property
	Public Property OwnerHandle() As String
		Get
			Return m_ownerhandle
		End Get
		Set(ByVal Value As String)
			m_ownerhandle = Value
		End Set
	End Property
	Public Property EntityType() As DXFEntityType
		Get
			Return m_entity_type
		End Get
		Set(ByVal Value As DXFEntityType)
			m_entity_type = Value
		End Set
	End Property
	Public Property Color() As Short
		Get
			Return m_color
		End Get
		Set(ByVal Value As Short)
			m_color = Value
		End Set
	End Property
	Public Property LayerName() As String
		Get
			Return m_layer_name
		End Get
		Set(ByVal Value As String)
			m_layer_name = Value
		End Set
	End Property
	Public Property LTypeName() As String
		Get
			Return m_ltype_name
		End Get
		Set(ByVal Value As String)
			m_ltype_name = Value
		End Set
	End Property
	Public Property LTypeScale() As Double
		Get
			Return m_linetype_scale
		End Get
		Set(ByVal Value As Double)
			m_linetype_scale = Value
		End Set
	End Property
	Public Property LineWeight() As Short
		Get
			Return m_lineweight
		End Get
		Set(ByVal Value As Short)
			m_lineweight = Value
		End Set
	End Property
End Class
#End Region
#Region "Classi delle entità geometriche"
''' <summary>
''' A straight segment from Point0 to Point1 with a thickness. Each new line owns two distinct zero
''' points, so a fresh line has zero length until one of its ends is moved.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntLine
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_point1 As New DXFRealPoint3D
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Point1() As DXFRealPoint3D
		Get
			Return m_point1
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point1 = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' An arc made of a center (Point0), a radius and start and end angles. The angles are stored
''' exactly as given and are not normalized. A start of 350 with an end of 10 stays that way, so
''' code that needs the swept angle must handle the wrap itself.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntArc
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_radius As Double = 0.0
	Private m_start_angle As Double = 0.0
	Private m_end_angle As Double = 0.0
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Radius() As Double
		Get
			Return m_radius
		End Get
		Set(ByVal Value As Double)
			m_radius = Value
		End Set
	End Property
	Public Property StartAngle() As Double
		Get
			Return m_start_angle
		End Get
		Set(ByVal Value As Double)
			m_start_angle = Value
		End Set
	End Property
	Public Property EndAngle() As Double
		Get
			Return m_end_angle
		End Get
		Set(ByVal Value As Double)
			m_end_angle = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' A full circle: center in Point0, Radius and Thickness. A radius of 0.0 is the default and is
''' accepted without complaint.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntCircle
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_radius As Double = 0.0
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Radius() As Double
		Get
			Return m_radius
		End Get
		Set(ByVal Value As Double)
			m_radius = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' A dimension entity. It references an anonymous block by BlockName and a style by DimStyleName,
''' both plain strings that are not resolved here. DimensionType defaults to
''' RotatedHorizontalVertical and AttachmentPoint to None. Every definition point starts as its own
''' zero point.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntDimension
	Inherits DXFEntity
	Private m_block_name As String = String.Empty
	Private m_defpoint As New DXFRealPoint3D 'Code :  10 primo punto di definizione della Dimensione o la linea di quotatura
	Private m_txtmidpoint As New DXFRealPoint3D 'Code :  Punto centrale del testo che rappresenta la Dimensione
	''' <summary>
	''' The default type is the only non-zero enum default in this class. A dimension built for
	''' another kind must set DimensionType explicitly.
	''' </summary>
	Private m_dimtype As DXFDimensionFlags = DXFDimensionFlags.RotatedHorizontalVertical
	Private m_attpoint As DXFAttachmentPoint = DXFAttachmentPoint.None
	Private m_usertext As String = String.Empty
	Private m_dimstyle_name As String = String.Empty
	'Variabili circolare
	Private m_txtrot_angle As Double = 0.0
	''' <summary>
	''' DimAngle and TxtRotationAngle are separate values, and changing one does not affect the
	''' other.
	''' </summary>
	Private m_dimangle As Double = 0.0
	Private m_defpoint3 As New DXFRealPoint3D
	Private m_defpoint4 As New DXFRealPoint3D
	Private m_defpoint5 As New DXFRealPoint3D
	Private m_defpoint6 As New DXFRealPoint3D
	Private m_leader_lenght As Double = 0.0
	'code
	' 1 – Dimension text
	'2 – Anonymous block name
	'3 – Dimension style name
	' 10 – Definition point for all dimension types except Ordinate
	' 11 – Middle point of dimension text
	' 13 – Definition point for linear and angular dimensions
	' 14 – Definition point for linear and angular dimensions
	' 15 – Definition point for diameter, radius, and angular dimensions
	' 16 – Point defining dimension arc for angular dimensions (location of dimension line)
	' 50 – Angle of rotated, horizontal, or vertical dimensions
	' 70 – DXFDimension type. Values 0–6 are integer values that represent the DXFDimension type. Values 32, 64, and 128 are bit values, which are added to the integer values (value 32 is always added to values 0–6 in DXF output because the block referenced by the DXFDimension is always anonymous ).
	'71 – DXFAttachmentPoint: 1 = Top left; 2 = Top center; 3 = Top right, 4 = Middle left; 5 = Middle center; 6 = Middle right; 7 = Bottom left; 8 = Bottom center; 9 = Bottom right
	'1 – Dimension text ; NOTE: The dimension text string can be up to 250 characters. In contrast, the Dimension Edit and Dimension Align commands are limited to 255 because only 8 bits (1 byte) are reserved for the length of the value that specifies the string length; because the text encoding is null terminated, the length of the text with the encoding is limited to 254 characters.
	'3 – Dimension style name
	Public Sub New()
		MyBase.New()
	End Sub
	''' <summary>
	''' The block name is empty until set. No block with this name is looked up or created here.
	''' </summary>
	Public Property BlockName() As String
		Get
			Return m_block_name
		End Get
		Set(ByVal Value As String)
			m_block_name = Value
		End Set
	End Property
	''' <summary>
	''' This property exposes m_defpoint, and UserDimText exposes m_usertext, so search by field
	''' name when tracing how these values are filled.
	''' </summary>
	Public Property DimLineDefPoint() As DXFRealPoint3D
		Get
			Return m_defpoint
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_defpoint = Value
		End Set
	End Property
	Public Property TxtMidPoint() As DXFRealPoint3D
		Get
			Return m_txtmidpoint
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_txtmidpoint = Value
		End Set
	End Property
	Public Property DimensionType() As DXFDimensionFlags
		Get
			Return m_dimtype
		End Get
		Set(ByVal Value As DXFDimensionFlags)
			m_dimtype = Value
		End Set
	End Property
	Public Property AttachmentPoint() As DXFAttachmentPoint
		Get
			Return m_attpoint
		End Get
		Set(ByVal Value As DXFAttachmentPoint)
			m_attpoint = Value
		End Set
	End Property
	Public Property UserDimText() As String
		Get
			Return m_usertext
		End Get
		Set(ByVal Value As String)
			m_usertext = Value
		End Set
	End Property
	Public Property DimStyleName() As String
		Get
			Return m_dimstyle_name
		End Get
		Set(ByVal Value As String)
			m_dimstyle_name = Value
		End Set
	End Property
	Public Property TxtRotationAngle() As Double
		Get
			Return m_txtrot_angle
		End Get
		Set(ByVal Value As Double)
			m_txtrot_angle = Value
		End Set
	End Property
	Public Property DimAngle() As Double
		Get
			Return m_dimangle
		End Get
		Set(ByVal Value As Double)
			m_dimangle = Value
		End Set
	End Property
	''' <summary>
	''' Backed by m_leader_lenght; only the public name uses the corrected spelling.
	''' </summary>
	Public Property LeaderLength() As Double
		Get
			Return m_leader_lenght
		End Get
		Set(ByVal Value As Double)
			m_leader_lenght = Value
		End Set
	End Property
	Public Property DefPoint3() As DXFRealPoint3D
		Get
			Return m_defpoint3
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_defpoint3 = Value
		End Set
	End Property
	Public Property DefPoint4() As DXFRealPoint3D
		Get
			Return m_defpoint4
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_defpoint4 = Value
		End Set
	End Property
	Public Property DefPoint5() As DXFRealPoint3D
		Get
			Return m_defpoint5
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_defpoint5 = Value
		End Set
	End Property
	Public Property DefPoint6() As DXFRealPoint3D
		Get
			Return m_defpoint6
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_defpoint6 = Value
		End Set
	End Property
End Class

''' <summary>
''' A block reference: insertion point, per-axis scale, rotation, and the name of the block it
''' places. The scales default to 1.0, so an insert left at defaults places the block unscaled at
''' the origin. BlockHeaderName is only a string and is matched to a block elsewhere, if at all.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntInsert
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	''' <summary>
	''' The three scales are independent. Negative or zero values are stored without checks.
	''' </summary>
	Private m_x_scale As Double = 1.0
	Private m_y_scale As Double = 1.0
	Private m_z_scale As Double = 1.0
	Private m_rotation_angle As Double = 0.0
	Private m_block_header_name As String = String.Empty
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property XScale() As Double
		Get
			Return m_x_scale
		End Get
		Set(ByVal Value As Double)
			m_x_scale = Value
		End Set
	End Property
	Public Property YScale() As Double
		Get
			Return m_y_scale
		End Get
		Set(ByVal Value As Double)
			m_y_scale = Value
		End Set
	End Property
	Public Property ZScale() As Double
		Get
			Return m_z_scale
		End Get
		Set(ByVal Value As Double)
			m_z_scale = Value
		End Set
	End Property
	Public Property RotationAngle() As Double
		Get
			Return m_rotation_angle
		End Get
		Set(ByVal Value As Double)
			m_rotation_angle = Value
		End Set
	End Property
	Public Property BlockHeaderName() As String
		Get
			Return m_block_header_name
		End Get
		Set(ByVal Value As String)
			m_block_header_name = Value
		End Set
	End Property
End Class

''' <summary>
''' A single point entity: position in Point0 and a thickness, both zero by default.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntPoint
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' Single-line text. It defaults to height 2.5, width factor 1.0, left justification, style
''' "STANDARD" and empty text. These defaults are independent of the header's TEXTSIZE and
''' TEXTSTYLE, and of any DXFStyle record with the same name.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntText
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_height As Double = 2.5
	Private m_rotation_angle As Double = 0.0
	Private m_width_factor As Double = 1.0
	Private m_generation_flags As DXFTextGenerationFlags = DXFTextGenerationFlags.Zero
	Private m_justification As DXFJustification = DXFJustification.Left
	''' <summary>
	''' The second alignment point is a separate zero point. It stays at the origin unless a
	''' justification that uses it is paired with a value set here.
	''' </summary>
	Private m_second_alignment_point As New DXFRealPoint3D
	Private m_text_style_name As String = "STANDARD"
	Private m_strtext As String = String.Empty
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Height() As Double
		Get
			Return m_height
		End Get
		Set(ByVal Value As Double)
			m_height = Value
		End Set
	End Property
	Public Property RotationAngle() As Double
		Get
			Return m_rotation_angle
		End Get
		Set(ByVal Value As Double)
			m_rotation_angle = Value
		End Set
	End Property
	Public Property WidthFactor() As Double
		Get
			Return m_width_factor
		End Get
		Set(ByVal Value As Double)
			m_width_factor = Value
		End Set
	End Property
	Public Property TextGenerationFlags() As DXFTextGenerationFlags
		Get
			Return m_generation_flags
		End Get
		Set(ByVal Value As DXFTextGenerationFlags)
			m_generation_flags = Value
		End Set
	End Property
	Public Property Justification() As DXFJustification
		Get
			Return m_justification
		End Get
		Set(ByVal Value As DXFJustification)
			m_justification = Value
		End Set
	End Property
	Public Property SecondAlignmentPoint() As DXFRealPoint3D
		Get
			Return m_second_alignment_point
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_second_alignment_point = Value
		End Set
	End Property
	Public Property TextStyleName() As String
		Get
			Return m_text_style_name
		End Get
		Set(ByVal Value As String)
			m_text_style_name = Value
		End Set
	End Property
	''' <summary>
	''' The text is stored exactly as given, with no length limit or character check.
	''' </summary>
	Public Property StrText() As String
		Get
			Return m_strtext
		End Get
		Set(ByVal Value As String)
			m_strtext = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' Multi-line text. The attachment point starts at None and the drawing direction at ByStyle. Line
''' spacing starts at the AtLeast style with factor 1.0. RectangleWidth defaults to 1.0, a width
''' that is stored exactly as given.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntMText
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_height As Double = 2.5
	Private m_rotation_angle As Double = 0.0
	Private m_rect_width As Double = 1.0
	Private m_attpoint As DXFAttachmentPoint = DXFAttachmentPoint.None
	Private m_drawdir As DXFDrawingDirection = DXFDrawingDirection.ByStyle
	Private m_second_alignment_point As New DXFRealPoint3D
	Private m_text_style_name As String = "STANDARD"
	Private m_strtext As String = String.Empty
	''' <summary>
	''' Line spacing style and factor are kept separately. Setting the factor does not change the
	''' style.
	''' </summary>
	Private m_lsstyle As DXFMTextLineSpacing = DXFMTextLineSpacing.AtLeast
	Private m_lsfactor As Double = 1.0
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Height() As Double
		Get
			Return m_height
		End Get
		Set(ByVal Value As Double)
			m_height = Value
		End Set
	End Property
	Public Property RotationAngle() As Double
		Get
			Return m_rotation_angle
		End Get
		Set(ByVal Value As Double)
			m_rotation_angle = Value
		End Set
	End Property
	Public Property RectangleWidth() As Double
		Get
			Return m_rect_width
		End Get
		Set(ByVal Value As Double)
			m_rect_width = Value
		End Set
	End Property
	Public Property AttachmentPoint() As DXFAttachmentPoint
		Get
			Return m_attpoint
		End Get
		Set(ByVal Value As DXFAttachmentPoint)
			m_attpoint = Value
		End Set
	End Property
	Public Property DrawingDirection() As DXFDrawingDirection
		Get
			Return m_drawdir
		End Get
		Set(ByVal Value As DXFDrawingDirection)
			m_drawdir = Value
		End Set
	End Property
	Public Property SecondAlignmentPoint() As DXFRealPoint3D
		Get
			Return m_second_alignment_point
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_second_alignment_point = Value
		End Set
	End Property
	Public Property TextStyleName() As String
		Get
			Return m_text_style_name
		End Get
		Set(ByVal Value As String)
			m_text_style_name = Value
		End Set
	End Property
	Public Property StrText() As String
		Get
			Return m_strtext
		End Get
		Set(ByVal Value As String)
			m_strtext = Value
		End Set
	End Property
	Public Property LineSpacingStyle() As DXFMTextLineSpacing
		Get
			Return m_lsstyle
		End Get
		Set(ByVal Value As DXFMTextLineSpacing)
			m_lsstyle = Value
		End Set
	End Property
	Public Property LineSpacingFactor() As Double
		Get
			Return m_lsfactor
		End Get
		Set(ByVal Value As Double)
			m_lsfactor = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' A filled shape defined by four corner points, all starting at the origin, plus a thickness. Each
''' corner is its own instance, so moving one does not move the others.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntSolid
	Inherits DXFEntity
	Private m_point0 As New DXFRealPoint3D
	Private m_point1 As New DXFRealPoint3D
	Private m_point2 As New DXFRealPoint3D
	Private m_point3 As New DXFRealPoint3D
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point0() As DXFRealPoint3D
		Get
			Return m_point0
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point0 = Value
		End Set
	End Property
	Public Property Point1() As DXFRealPoint3D
		Get
			Return m_point1
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point1 = Value
		End Set
	End Property
	Public Property Point2() As DXFRealPoint3D
		Get
			Return m_point2
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point2 = Value
		End Set
	End Property
	Public Property Point3() As DXFRealPoint3D
		Get
			Return m_point3
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point3 = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class
#End Region
#Region "Classi entità composte"
''' <summary>
''' A lightweight polyline. Its vertices are 2D points, and one Elevation gives the height shared by
''' all of them. NVertex is stored apart from the array: a three-point outline needs Vertex set to
''' three points and NVertex set to 3, because assigning only Vertex leaves NVertex at 0.
''' </summary>
<Serializable()>
Public NotInheritable Class DXFEntLWPolyline
	Inherits DXFEntity
	''' <summary>
	''' Starts as an empty array, so a new polyline has no vertices rather than Nothing.
	''' </summary>
	Private m_vertex() As DXFRealPoint2D = {}
	Private m_nvertex As Integer = 0
	Private m_flag As DXFLWPolylineFlags = DXFLWPolylineFlags.Zero
	Private m_elevation As Double = 0.0
	Private m_thickness As Double = 0.0

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Returns the stored array. Replacing items through it edits the polyline in place, and
	''' assigning a new array does not update NVertex.
	''' </summary>
	Public Property Vertex As DXFRealPoint2D()
		Get
			Return m_vertex
		End Get
		Set(ByVal Value As DXFRealPoint2D())
			m_vertex = Value
		End Set
	End Property

	Public Property NVertex As Integer
		Get
			Return m_nvertex
		End Get
		Set(ByVal Value As Integer)
			m_nvertex = Value
		End Set
	End Property

	Public Property Flag As DXFLWPolylineFlags
		Get
			Return m_flag
		End Get
		Set(ByVal Value As DXFLWPolylineFlags)
			m_flag = Value
		End Set
	End Property

	Public Property Elevation As Double
		Get
			Return m_elevation
		End Get
		Set(ByVal Value As Double)
			m_elevation = Value
		End Set
	End Property

	Public Property Thickness As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' A polyline whose vertices are full DXFEntVertex entities, each with its own handle, layer and
''' flags, plus the handle of its end-of-sequence record in EndSeqHandle. The vertex list starts
''' empty. Adding a vertex means assigning a larger array, and the vertices do not inherit this
''' polyline's layer or color automatically.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntPolyline
	Inherits DXFEntity
	Private m_endseqhandle As String = "0"
	Private m_vertex() As DXFEntVertex = {}
	Private m_flag As DXFPolylineFlags = DXFPolylineFlags.Zero
	Private m_thickness As Double = 0.0
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property EndSeqHandle() As String
		Get
			Return m_endseqhandle
		End Get
		Set(ByVal Value As String)
			m_endseqhandle = Value
		End Set
	End Property
	''' <summary>
	''' The getter returns the stored array, so vertex objects read through it are the polyline's
	''' own.
	''' </summary>
	Public Property Vertex() As DXFEntVertex()
		Get
			Return m_vertex
		End Get
		Set(ByVal Value As DXFEntVertex())
			m_vertex = Value
		End Set
	End Property
	Public Property Flag() As DXFPolylineFlags
		Get
			Return m_flag
		End Get
		Set(ByVal Value As DXFPolylineFlags)
			m_flag = Value
		End Set
	End Property
	Public Property Thickness() As Double
		Get
			Return m_thickness
		End Get
		Set(ByVal Value As Double)
			m_thickness = Value
		End Set
	End Property
End Class

''' <summary>
''' An ellipse given by a center point, a major axis end point, the ratio of minor to major axis and
''' start and end parameters. All numbers default to 0.0, so a new instance has ratio 0 and equal
''' start and end parameters until set. The two points are stored as given, with no conversion
''' between them.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntEllipse
    Inherits DXFEntity
    Private m_center_point As New DXFRealPoint3D
    Private m_major_axis_end_point As New DXFRealPoint3D
    Private m_minor_to_major_ratio As Double = 0.0
    Private m_start_param As Double = 0.0
    Private m_end_param As Double = 0.0
    Public Sub New()
        MyBase.New()
    End Sub
    Public Property CenterPoint() As DXFRealPoint3D
        Get
            Return m_center_point
        End Get
        Set(ByVal Value As DXFRealPoint3D)
            m_center_point = Value
        End Set
    End Property
    Public Property MajorAxisEndPoint() As DXFRealPoint3D
        Get
            Return m_major_axis_end_point
        End Get
        Set(ByVal Value As DXFRealPoint3D)
            m_major_axis_end_point = Value
        End Set
    End Property
    ''' <summary>
    ''' The ratio is not range-checked; any Double, including 0.0 or values above 1.0, is stored.
    ''' </summary>
    Public Property MinorToMajorRatio() As Double
        Get
            Return m_minor_to_major_ratio
        End Get
        Set(ByVal Value As Double)
            m_minor_to_major_ratio = Value
        End Set
    End Property
    Public Property StartParam() As Double
        Get
            Return m_start_param
        End Get
        Set(ByVal Value As Double)
            m_start_param = Value
        End Set
    End Property
    Public Property EndParam() As Double
        Get
            Return m_end_param
        End Get
        Set(ByVal Value As Double)
            m_end_param = Value
        End Set
    End Property
End Class

''' <summary>
''' One vertex of a DXFEntPolyline. It derives from DXFEntity, so each vertex also carries its own
''' handle, layer, line type and color. Width, bulge and tangent values are all 0.0 by default, so a
''' vertex left at defaults joins to the next one with a straight, zero-width segment.
''' </summary>
<Serializable()> _
Public NotInheritable Class DXFEntVertex
	Inherits DXFEntity
	'DXF: code 10: vertex location
	Private m_point As New DXFRealPoint3D
	'DXF: code 70: vertex flags (integer value)
	Private m_flag As DXFVertexFlags = DXFVertexFlags.Zero
	'DXF: code 40: starting width (optional)
	Private m_start_width As Double = 0.0
	'DXF: code 41: ending width (optional)
	Private m_end_width As Double = 0.0
	'DXF: code 42: bulge (optional)
	Private m_bulge As Double = 0.0
	'DXF: code 50: curve fit tangent direction (optional)
	Private m_tangent_dir As Double = 0.0
	''' <summary>
	''' Calls the base constructor, so the vertex starts on layer "0" with color 256 and EntityType
	''' None, like every other entity here.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	Public Property Point() As DXFRealPoint3D
		Get
			Return m_point
		End Get
		Set(ByVal Value As DXFRealPoint3D)
			m_point = Value
		End Set
	End Property
	Public Property Flag() As DXFVertexFlags
		Get
			Return m_flag
		End Get
		Set(ByVal Value As DXFVertexFlags)
			m_flag = Value
		End Set
	End Property
	Public Property StartWidth() As Double
		Get
			Return m_start_width
		End Get
		Set(ByVal Value As Double)
			m_start_width = Value
		End Set
	End Property
	Public Property EndWidth() As Double
		Get
			Return m_end_width
		End Get
		Set(ByVal Value As Double)
			m_end_width = Value
		End Set
	End Property
	''' <summary>
	''' The bulge is stored as given, with no check of sign or size.
	''' </summary>
	Public Property Bulge() As Double
		Get
			Return m_bulge
		End Get
		Set(ByVal Value As Double)
			m_bulge = Value
		End Set
	End Property
	Public Property TangentDir() As Double
		Get
			Return m_tangent_dir
		End Get
		Set(ByVal Value As Double)
			m_tangent_dir = Value
		End Set
	End Property
End Class
#End Region

#End Region
#Region "GruppI Strutture Asscessorie o di supporto geometrico per dimensioni e travature"
#End Region
#Region "DXF DATA -> Tutti con Metodi Overloads   "
#Region "HEADER Section"

#End Region 'HEADER

#Region "TABLES Section"

#End Region 'TABELLE

#Region "BLOCKS Section 	 "

#End Region 'BLOCKS

#Region "ENTITIES Section   "
#End Region 'ENTITIES

#End Region '	Tutto ciò che ripguarda I DATI contenuri nel  DXF

#End Region 'Classi e strutture per la gestione dei dati DXF
End Module
