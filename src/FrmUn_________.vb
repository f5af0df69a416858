Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Partial Public Class Ӗ
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' This method applies any pending fit, zoom, or pan to the shared view fields and records the
	''' view in history. It then draws each enabled layer in order, with later layers drawn on top.
	''' </summary>
	Private Sub OnCanvasPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		Dim found As Boolean
		Dim firstPart As String, secondPart As String
		Dim charIndex As Integer, dashPos As Integer
		Dim currentChar As String
		Dim leftPosA As Object, rightPosA As Object
		Dim leftPosB As Object, rightPosB As Object
		Dim leftPosC As Object, rightPosC As Object

		' The image is sized from ClientSize on the first paint and reused by every later paint.
		' It is cleared each time, not recreated.
		If ڍ Is Nothing Then
			ڍ = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
		End If
		Dim gr As Graphics = Nothing
		gr = System.Drawing.Graphics.FromImage(ڍ)
		gr.Clear(Color.White)
		' Pixel offsets and sizes throughout are multiplied by ډ. This frame uses fixed positions
		' unaffected by zoom or pan.
		gr.DrawRectangle(SurveyCalculator.GrayPen, ډ * 0.5, ډ * 32, ډ * 239, ډ * 235)

		' drawing bounds
		If SurveyCalculator.ࡘ = 0 Then
			If RoundingModule.IntSlotG >= 2 Then
				SurveyCalculator.ࡁ = RoundingModule.SeriesL(0)
				SurveyCalculator.ࡂ = RoundingModule.SeriesK(0)
				SurveyCalculator.hm = RoundingModule.SeriesL(0)
				SurveyCalculator.ࡀ = RoundingModule.SeriesK(0)
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 1
					If RoundingModule.SeriesL(RoundingModule.IntSlotF) >= SurveyCalculator.hm Then SurveyCalculator.hm = RoundingModule.SeriesL(RoundingModule.IntSlotF)
					If RoundingModule.SeriesL(RoundingModule.IntSlotF) <= SurveyCalculator.ࡁ Then SurveyCalculator.ࡁ = RoundingModule.SeriesL(RoundingModule.IntSlotF)
					If RoundingModule.SeriesK(RoundingModule.IntSlotF) >= SurveyCalculator.ࡀ Then SurveyCalculator.ࡀ = RoundingModule.SeriesK(RoundingModule.IntSlotF)
					If RoundingModule.SeriesK(RoundingModule.IntSlotF) <= SurveyCalculator.ࡂ Then SurveyCalculator.ࡂ = RoundingModule.SeriesK(RoundingModule.IntSlotF)
				Next
			End If

			If RoundingModule.IntSlotI > 0 Then
				' If fewer than two traverse points exist, the bounds are seeded from the first
				' shot of station 1. A station with no shots adds nothing, because its coordinates
				' are only read inside the shot loop.
				If RoundingModule.IntSlotG < 2 Then
					SurveyCalculator.ࡁ = RoundingModule.MatrixD(0, 1)
					SurveyCalculator.ࡂ = RoundingModule.MatrixB(0, 1)
					SurveyCalculator.hm = RoundingModule.MatrixD(0, 1)
					SurveyCalculator.ࡀ = RoundingModule.MatrixB(0, 1)
				End If
				For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotI
					For RoundingModule.IntSlotF = 0 To RoundingModule.IndexTable(RoundingModule.IntSlotE) - 1
						If RoundingModule.VectorA(RoundingModule.IntSlotE) >= SurveyCalculator.hm Then SurveyCalculator.hm = RoundingModule.VectorA(RoundingModule.IntSlotE)
						If RoundingModule.VectorA(RoundingModule.IntSlotE) <= SurveyCalculator.ࡁ Then SurveyCalculator.ࡁ = RoundingModule.VectorA(RoundingModule.IntSlotE)
						If RoundingModule.VectorD(RoundingModule.IntSlotE) >= SurveyCalculator.ࡀ Then SurveyCalculator.ࡀ = RoundingModule.VectorD(RoundingModule.IntSlotE)
						If RoundingModule.VectorD(RoundingModule.IntSlotE) <= SurveyCalculator.ࡂ Then SurveyCalculator.ࡂ = RoundingModule.VectorD(RoundingModule.IntSlotE)
						If RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.hm Then SurveyCalculator.hm = RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.ࡁ Then SurveyCalculator.ࡁ = RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.ࡀ Then SurveyCalculator.ࡀ = RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.ࡂ Then SurveyCalculator.ࡂ = RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
					Next
				Next
			End If

			' Detail points only widen bounds already set above and do not reseed them.
			If RoundingModule.IntSlotL > 0 Then
				For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
					For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.hm Then SurveyCalculator.hm = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.ࡁ Then SurveyCalculator.ࡁ = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.ࡀ Then SurveyCalculator.ࡀ = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.ࡂ Then SurveyCalculator.ࡂ = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
					Next
				Next
			End If

			If SurveyCalculator.ऱ > 0 Then
				If SurveyCalculator.ऱ = 1 And RoundingModule.IntSlotG < 2 And RoundingModule.IntSlotI = 0 Then
					' The sentinel test is exact equality with this literal. Empty slots must be
					' stored with exactly -9999.99999. Other checks in this method use their own
					' literals, -9999.999 and -9999.999999.
					If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
						SurveyCalculator.ࡁ = RoundingModule.MatrixJ(1, 50)
						SurveyCalculator.ࡂ = RoundingModule.MatrixK(1, 50)
						' With a single stored point and nothing else to fit, the window runs from
						' the point to the point plus a fifth of its own coordinates. For example,
						' (1000, 2000) gives x 1000..1200 and y 2000..2400. This replaces any
						' bounds taken from detail points above.
						SurveyCalculator.hm = RoundingModule.MatrixJ(1, 50) + RoundingModule.MatrixJ(1, 50) / 5
						SurveyCalculator.ࡀ = RoundingModule.MatrixK(1, 50) + RoundingModule.MatrixK(1, 50) / 5
					End If
				Else
					If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
						' A bound of exactly 0 is treated as not yet set and is seeded from the
						' first stored point. Real coordinates of 0 are therefore overwritten
						' here.
						If SurveyCalculator.ࡁ = 0 Then SurveyCalculator.ࡁ = RoundingModule.MatrixJ(1, 50)
						If SurveyCalculator.ࡂ = 0 Then SurveyCalculator.ࡂ = RoundingModule.MatrixK(1, 50)
						If SurveyCalculator.hm = 0 Then SurveyCalculator.hm = RoundingModule.MatrixJ(1, 50)
						If SurveyCalculator.ࡀ = 0 Then SurveyCalculator.ࡀ = RoundingModule.MatrixK(1, 50)
					End If
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.ऱ
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) <> -9999.99999 Then
							If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) >= SurveyCalculator.hm Then SurveyCalculator.hm = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) <= SurveyCalculator.ࡁ Then SurveyCalculator.ࡁ = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) >= SurveyCalculator.ࡀ Then SurveyCalculator.ࡀ = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) <= SurveyCalculator.ࡂ Then SurveyCalculator.ࡂ = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
						End If
					Next
				End If
			End If

			' The data bounds are ignored here, and a fixed square window is used. This happens
			' only when ࣁ exceeds 1 while IntSlotP, IntSlotO and ऱ are all 0. The window chosen
			' depends on mr.
			If SurveyCalculator.ࣁ > 1 And RoundingModule.IntSlotP = 0 And RoundingModule.IntSlotO = 0 And SurveyCalculator.ऱ = 0 Then
				If SurveyCalculator.mr = xb9d8bb5e6df032aa.ӟ._Ӡ("jpfl", 271234444) Then
					SurveyCalculator.ޏ = 400
					SurveyCalculator.ސ = 400
					SurveyCalculator.ࡃ = 600
					SurveyCalculator.ࡄ = 600
				Else
					SurveyCalculator.ޏ = 3
					SurveyCalculator.ސ = 3
					SurveyCalculator.ࡃ = 6
					SurveyCalculator.ࡄ = 6
				End If
				' The extent is 10% wider than the default window, so the view runs past ࡃ and ࡄ.
				' For example, 400..600 gives ࡉ 220, and the view spans 400..620.
				SurveyCalculator.ࡉ = 1.1 * (SurveyCalculator.ࡃ - SurveyCalculator.ޏ)
			Else
				' Each side is padded by a third of the data range. For example, x from 100 to 400
				' gives ޏ 0 and ࡃ 500.
				SurveyCalculator.ޏ = SurveyCalculator.ࡁ - (SurveyCalculator.hm - SurveyCalculator.ࡁ) / 3
				SurveyCalculator.ސ = SurveyCalculator.ࡂ - (SurveyCalculator.ࡀ - SurveyCalculator.ࡂ) / 3
				SurveyCalculator.ࡃ = SurveyCalculator.hm + (SurveyCalculator.hm - SurveyCalculator.ࡁ) / 3
				SurveyCalculator.ࡄ = SurveyCalculator.ࡀ + (SurveyCalculator.ࡀ - SurveyCalculator.ࡂ) / 3
				' ࡉ is the single world extent laid across both Ӻ's width and its height, taken
				' from the larger padded side.
				If SurveyCalculator.ࡃ - SurveyCalculator.ޏ <= SurveyCalculator.ࡄ - SurveyCalculator.ސ Then
					SurveyCalculator.ࡉ = SurveyCalculator.ࡄ - SurveyCalculator.ސ
				Else
					SurveyCalculator.ࡉ = SurveyCalculator.ࡃ - SurveyCalculator.ޏ
				End If
				' This re-centres the padded window on Ӻ. ࢤ and ࢥ are the pixel position of the
				' window's midpoint, and ࢦ and ࢧ are Ӻ's centre. The origin shifts by the pixel
				' gap times the world units per pixel, ࡉ / ދ / size. For example, with ࡉ 500,
				' height 240 and a padded height of 300, ࢥ is 168 against a ࢧ of 120. ސ then drops
				' by 100, leaving 100 spare on each side.
				SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡃ / 2 - SurveyCalculator.ޏ / 2))
				SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡄ / 2 - SurveyCalculator.ސ / 2))
				SurveyCalculator.ࢧ = Me.Ӻ.Height / 2
				SurveyCalculator.ࢦ = Me.Ӻ.Width / 2
				SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
				SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			End If
		End If

		' zoom in
		If SurveyCalculator.ࢡ = 1 Then
			' The old zoom factor is taken to be ދ - 0.2, so ދ must already have been raised by
			' 0.2 before this paint. ࢢ and ࢣ are the world point that sat at Ӻ's centre under the
			' old factor. For example, with old ދ 1, new ދ 1.2, ࡉ 500 and width 240, that point
			' now maps to X 144. ޏ then grows by about 41.7 to bring it back to pixel 120.
			SurveyCalculator.ࢢ = SurveyCalculator.ࡉ / 2 / (SurveyCalculator.ދ - 0.2) + SurveyCalculator.ޏ
			SurveyCalculator.ࢣ = (Me.Ӻ.Height - Me.Ӻ.Height / 2 / (SurveyCalculator.ދ - 0.2)) * SurveyCalculator.ࡉ / Me.Ӻ.Height + SurveyCalculator.ސ
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢢ - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢣ - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.Ӻ.Height / 2
			SurveyCalculator.ࢦ = Me.Ӻ.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.ࡌ += 1
			SurveyCalculator.ࢡ = 0
		End If

		' zoom out
		If SurveyCalculator.ࢡ = -1 Then
			' This mirrors zoom in, but the old factor is ދ + 0.2, so ދ must already have been
			' lowered by 0.2 before this paint.
			SurveyCalculator.ࢢ = SurveyCalculator.ࡉ / 2 / (SurveyCalculator.ދ + 0.2) + SurveyCalculator.ޏ
			SurveyCalculator.ࢣ = (Me.Ӻ.Height - Me.Ӻ.Height / 2 / (SurveyCalculator.ދ + 0.2)) * SurveyCalculator.ࡉ / Me.Ӻ.Height + SurveyCalculator.ސ
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢢ - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢣ - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.Ӻ.Height / 2
			SurveyCalculator.ࢦ = Me.Ӻ.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.ࡌ += 1
			SurveyCalculator.ࢡ = 0
		End If

		' zoom to window
		If SurveyCalculator.ࢩ Then
			SurveyCalculator.ࢱ = (SurveyCalculator.ࢫ + SurveyCalculator.ࢬ) / 2
			SurveyCalculator.ࢲ = (SurveyCalculator.ࢭ + SurveyCalculator.ࢮ) / 2
			' This is the inverse of the world-to-pixel mapping. It gives the world point under
			' the rectangle's centre, which is then placed at Ӻ's centre under the new ࡉ.
			SurveyCalculator.ۃ = SurveyCalculator.ࢱ * SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width + SurveyCalculator.ޏ
			SurveyCalculator.ۄ = (Me.Ӻ.Height - SurveyCalculator.ࢲ / SurveyCalculator.ދ) * SurveyCalculator.ࡉ / Me.Ӻ.Height + SurveyCalculator.ސ
			If SurveyCalculator.ࢮ - SurveyCalculator.ࢭ <= SurveyCalculator.ࢬ - SurveyCalculator.ࢫ Then
				SurveyCalculator.ࢳ = SurveyCalculator.ࢬ - SurveyCalculator.ࢫ
			Else
				SurveyCalculator.ࢳ = SurveyCalculator.ࢮ - SurveyCalculator.ࢭ
			End If
			' The window shrinks by the ratio of the dragged rectangle's larger side to Ӻ's width,
			' without changing ދ. For example, ࡉ 500 with a 60 pixel side on a 240 pixel width
			' gives ࡉ 125. The width is used even when the larger side is vertical.
			SurveyCalculator.ࡉ = SurveyCalculator.ࡉ * SurveyCalculator.ࢳ / Me.Ӻ.Width
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ۃ - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ۄ - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.Ӻ.Height / 2
			SurveyCalculator.ࢦ = Me.Ӻ.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.ࡌ += 1
			SurveyCalculator.ࢩ = False
		End If

		' pan
		If SurveyCalculator.ࡗ Then
			' The pixel drag is converted to world units. ސ is added to because screen y grows
			' downward.
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Width * (SurveyCalculator.ࡕ - SurveyCalculator.ࡓ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.Ӻ.Height * (SurveyCalculator.ࡖ - SurveyCalculator.ࡔ)
			SurveyCalculator.ࡌ += 1
			SurveyCalculator.ࡗ = False
		End If

		' view history
		If SurveyCalculator.ࡍ = 0 Then
			' ࡌ is set back to 1 on reaching 29, so slot 29 is never written and slots 1..28 are
			' reused in a ring. Each view change above advances ࡌ first, so it gets its own slot.
			' A paint with no change rewrites the current slot.
			If SurveyCalculator.ࡌ = 29 Then SurveyCalculator.ࡌ = 1
			SurveyCalculator.ࡊ(SurveyCalculator.ࡌ) = SurveyCalculator.ࡉ
			SurveyCalculator.ࡅ(SurveyCalculator.ࡌ) = SurveyCalculator.ޏ
			SurveyCalculator.ࡇ(SurveyCalculator.ࡌ) = SurveyCalculator.ސ
			SurveyCalculator.ࡆ(SurveyCalculator.ࡌ) = SurveyCalculator.ࡃ
			SurveyCalculator.ࡈ(SurveyCalculator.ࡌ) = SurveyCalculator.ࡄ
			SurveyCalculator.ࡋ(SurveyCalculator.ࡌ) = SurveyCalculator.ދ
		Else
			' A non-zero ࡍ skips recording for exactly one paint and is then cleared.
			SurveyCalculator.ࡍ = 0
		End If

		' closed traverse
		If RoundingModule.IntSlotP = 1 Then
			If RoundingModule.IntSlotG > 0 Then
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 2
					' Every world-to-pixel conversion in this method has this form: X = ދ *
					' Ӻ.Width / ࡉ * (x - ޏ) and Y = ދ * (Ӻ.Height - Ӻ.Height / ࡉ * (y - ސ)). Y is
					' flipped, so larger K values are drawn higher. ޏ and ސ are the world
					' coordinates of the left and bottom edges of the view. Any change to the view
					' math must keep every copy of this pair in step.
					SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
					SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
					SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
					If SurveyCalculator.ma = 1 Then
						' Both end symbols are drawn after each line. The white fill hides the
						' line end inside the ring, and every station symbol ends up above all
						' lines meeting it.
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 6, SurveyCalculator.ۄ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 5, SurveyCalculator.ۄ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 6, SurveyCalculator.ۆ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 5, SurveyCalculator.ۆ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 1, SurveyCalculator.ۄ - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 1, SurveyCalculator.ۆ - ډ * 1, ډ * 1, ډ * 1)
					End If
					If SurveyCalculator.ॐ = 1 Then
						gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۃ + ډ * SurveyCalculator.lu(RoundingModule.IntSlotF), SurveyCalculator.ۄ + ډ * SurveyCalculator.lv(RoundingModule.IntSlotF), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' This is the closing segment from the last point back to point 0, drawn after the
				' loop so both end symbols cover it.
				SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(0) - SurveyCalculator.ޏ))
				SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(0) - SurveyCalculator.ސ))
				SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotG - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotG - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.ॐ = 1 Then
					' After the loop above, IntSlotF has run past its last value and equals
					' IntSlotG - 1. This label is therefore the last point's label, even when
					' IntSlotG is 1 and the loop body never ran.
					gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۅ + ډ * SurveyCalculator.lu(RoundingModule.IntSlotG - 1), SurveyCalculator.ۆ + ډ * SurveyCalculator.lv(RoundingModule.IntSlotG - 1), SurveyCalculator.CenterStringFormat)
				End If
				If SurveyCalculator.ma = 1 Then
					gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 6, SurveyCalculator.ۄ - ډ * 6, ډ * 10, ډ * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 5, SurveyCalculator.ۄ - ډ * 5, ډ * 8, ډ * 8)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 6, SurveyCalculator.ۆ - ډ * 6, ډ * 10, ډ * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 5, SurveyCalculator.ۆ - ډ * 5, ډ * 8, ډ * 8)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 1, SurveyCalculator.ۄ - ډ * 1, ډ * 1, ډ * 1)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 1, SurveyCalculator.ۆ - ډ * 1, ډ * 1, ډ * 1)
				End If
			End If
		End If

		' open traverse
		If RoundingModule.IntSlotP = 2 Then
			If RoundingModule.IntSlotG > 0 Then
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 2
					SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
					SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
					SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
					If SurveyCalculator.ma = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 6, SurveyCalculator.ۄ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 5, SurveyCalculator.ۄ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 6, SurveyCalculator.ۆ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 5, SurveyCalculator.ۆ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 1, SurveyCalculator.ۄ - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 1, SurveyCalculator.ۆ - ډ * 1, ډ * 1, ډ * 1)
					End If
					If SurveyCalculator.ॐ = 1 Then
						gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۃ + ډ * SurveyCalculator.lu(RoundingModule.IntSlotF), SurveyCalculator.ۄ + ډ * SurveyCalculator.lv(RoundingModule.IntSlotF), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' An open traverse has no closing segment. The loop already drew the last point's
				' symbol, so only its label remains.
				SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotG - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotG - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.ॐ = 1 Then
					' As in the closed traverse, IntSlotF equals IntSlotG - 1 here, so this draws
					' the last point's label next to the last point.
					gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۅ + ډ * SurveyCalculator.lu(RoundingModule.IntSlotG - 1), SurveyCalculator.ۆ + ډ * SurveyCalculator.lv(RoundingModule.IntSlotG - 1), SurveyCalculator.CenterStringFormat)
				End If
			End If
		End If

		' radial shots
		If RoundingModule.IntSlotI > 0 Then
			For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotI
				For RoundingModule.IntSlotF = 0 To RoundingModule.IndexTable(RoundingModule.IntSlotE) - 1
					SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.VectorA(RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.VectorD(RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.ma = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 6, SurveyCalculator.ۄ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 5, SurveyCalculator.ۄ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 6, SurveyCalculator.ۆ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 5, SurveyCalculator.ۆ - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 1, SurveyCalculator.ۄ - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 1, SurveyCalculator.ۆ - ډ * 1, ډ * 1, ډ * 1)
					End If
					' With no traverse points, the station symbol and its label are drawn here
					' instead. The symbol is redrawn for each shot, so it stays above that
					' station's shot lines.
					If RoundingModule.IntSlotG < 1 Then
						If SurveyCalculator.ma = 1 Then
							gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 6, SurveyCalculator.ۄ - ډ * 6, ډ * 10, ډ * 10)
							gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 5, SurveyCalculator.ۄ - ډ * 5, ډ * 8, ډ * 8)
							gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۃ - ډ * 1, SurveyCalculator.ۄ - ډ * 1, ډ * 1, ډ * 1)
						End If
						If SurveyCalculator.ॐ = 1 Then
							gr.DrawString(RoundingModule.LabelRowsB(RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۃ + ډ * 10, SurveyCalculator.ۄ + ډ * 10, SurveyCalculator.CenterStringFormat)
						End If
					End If
					If SurveyCalculator.ॐ = 1 Then
						gr.DrawString(RoundingModule.য়(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ۅ + ډ * SurveyCalculator.ls(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ۆ + ډ * SurveyCalculator.lt(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
					End If
				Next
			Next
		End If
		' This changes the shared pen itself, not a copy. BluePenThin stays dashed after this
		' method for every later user.
		SurveyCalculator.BluePenThin.DashStyle = DashStyle.Dash

		' detail points
		If RoundingModule.IntSlotL > 0 Then
			For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
				For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
					SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.mc = 1 Then
						gr.DrawEllipse(SurveyCalculator.BlackPenThick, SurveyCalculator.ۃ - ډ * 3, SurveyCalculator.ۄ - ډ * 3, ډ * 7, ډ * 7)
					End If
					If SurveyCalculator.md = 1 Then
						currentChar = ""
						charIndex = 1
						firstPart = ""
						secondPart = ""
						found = False
						' This finds the first "-" by its 1-based position. Mid past the end
						' returns an empty string, and the length test then ends the loop. For
						' example, "15-7" gives dashPos 3, a first part of "15", and a second part
						' of "7" drawn 10 units lower. With no dash, including an empty label, the
						' whole label is drawn once. A leading dash gives an empty first part.
						Do While currentChar <> "-"
							currentChar = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), charIndex, 1)
							If currentChar = "-" Then
								dashPos = charIndex
								found = True
								Exit Do
							End If
							If charIndex > Len(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)) Then Exit Do
							charIndex += 1
						Loop
						If found Then
							firstPart = RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE).Substring(0, dashPos - 1)
							secondPart = Mid(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), dashPos + 1, Len(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)) - dashPos)
							gr.DrawString(firstPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ۃ + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ۄ + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
							gr.DrawString(secondPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ۃ + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - ډ * 1, SurveyCalculator.ۄ + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE) + ډ * 10, SurveyCalculator.CenterStringFormat)
						Else
							gr.DrawString(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ۃ + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ۄ + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
						End If
					End If
					' Every detail point in group IntSlotE is joined to that group's station at
					' VectorE and VectorF.
					SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (RoundingModule.VectorE(RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (RoundingModule.VectorF(RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.mb = 1 Then
						gr.DrawLine(SurveyCalculator.BluePenThin, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 6, SurveyCalculator.ۆ - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 5, SurveyCalculator.ۆ - ډ * 5, ډ * 8, ډ * 8)
						' The small white dot covers the dashed line's end inside the point circle
						' drawn above.
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 4, ډ * 4)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ۅ - ډ * 1, SurveyCalculator.ۆ - ډ * 1, ډ * 1, ډ * 1)
					End If
				Next
			Next
		End If

		If Ӳ.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡰ
				If SurveyCalculator.iu(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ࡱ(RoundingModule.IntSlotF) = 2 Then
						' A vertex with an x or y of exactly 0 counts as empty. Only the end
						' vertex of each segment is tested, so the start vertex is used as stored.
						If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.me = 1 Then
								If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
								Else
									gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࡱ(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࡱ(RoundingModule.IntSlotF) - 1
							' A segment is skipped when its end vertex has a zero coordinate. The
							' segments on either side are still drawn, so a gap appears in the
							' boundary.
							If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.me = 1 Then
									If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
										GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.ܘ, SurveyCalculator.ܙ)
										' The red copy is offset by ډ times the ܘ and ܙ that
										' GetQuadrantSigns sets from the segment's bearing. The
										' white dots drawn next cover the vertices on top of both
										' lines.
										gr.DrawLine(SurveyCalculator.RedPen, SurveyCalculator.ۃ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۄ + ډ * SurveyCalculator.ܙ, SurveyCalculator.ۅ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۆ + ډ * SurveyCalculator.ܙ)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 2, SurveyCalculator.ۆ - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
									End If
								End If
							End If
						Next
					End If
					' Only the x coordinate is tested against 0 before the marker square is drawn.
					If SurveyCalculator.ࡻ(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡻ(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡺ(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.me = 1 Then
							gr.FillRectangle(SurveyCalculator.BlackBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If ӳ.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡿ
				If SurveyCalculator.it(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ࢀ(RoundingModule.IntSlotF) = 2 Then
						If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.me = 1 Then
								If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
								Else
									' With only two vertices and a non-zero ࢋ, only the green
									' offset line is drawn, with no black base line.
									GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2)), SurveyCalculator.ܘ, SurveyCalculator.ܙ)
									gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ۃ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۄ + ډ * SurveyCalculator.ܙ, SurveyCalculator.ۅ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۆ + ډ * SurveyCalculator.ܙ)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࢀ(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࢀ(RoundingModule.IntSlotF) - 1
							If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.me = 1 Then
									If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) <> 0 Then
										' Both results are cleared before the tests, so a segment
										' never inherits the previous segment's outcome from these
										' two fields.
										SurveyCalculator.ܠ = 0
										SurveyCalculator.ܣ = 0
										TestPointInside(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ܠ)
										' When ܠ is 1, only the green offset line is drawn, with
										' the alternate signs. Otherwise the black base line is
										' drawn first.
										If SurveyCalculator.ܠ = 1 Then
											GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.ܘ, SurveyCalculator.ܙ)
										Else
											gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
											TestPointOnBoundary(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), CShort(RoundingModule.IntSlotF), SurveyCalculator.ܣ)
											' For ܣ other than 0 or 1, ܘ and ܙ keep the values
											' left by the previous call.
											If SurveyCalculator.ܣ = 0 Then
												GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.ܘ, SurveyCalculator.ܙ)
											ElseIf SurveyCalculator.ܣ = 1 Then
												GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.ܘ, SurveyCalculator.ܙ)
											End If
										End If
										gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ۃ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۄ + ډ * SurveyCalculator.ܙ, SurveyCalculator.ۅ + ډ * SurveyCalculator.ܘ, SurveyCalculator.ۆ + ډ * SurveyCalculator.ܙ)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 2, SurveyCalculator.ۆ - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
									End If
								End If
							End If
						Next
					End If
					If SurveyCalculator.ࢉ(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢉ(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ia(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.me = 1 Then
							gr.FillRectangle(SurveyCalculator.GreenBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If Ӵ.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ib
				If SurveyCalculator.ࢠ(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ic(RoundingModule.IntSlotF) = 2 Then
						If SurveyCalculator.ie(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.me = 1 Then
								If SurveyCalculator.im(RoundingModule.IntSlotF) <> 0 Then
									gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
								Else
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ic(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ic(RoundingModule.IntSlotF) - 1
							If SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.me = 1 Then
									If SurveyCalculator.im(RoundingModule.IntSlotF) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۅ - ډ * 2, SurveyCalculator.ۆ - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
									End If
								End If
							End If
						Next
					End If
					If SurveyCalculator.ik(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ik(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ij(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.me = 1 Then
							gr.FillRectangle(SurveyCalculator.RedBrush, SurveyCalculator.ۃ - ډ * 2, SurveyCalculator.ۄ - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		' point markers and query lines
		If SurveyCalculator.ࡡ = "ask" Then
			If ԫ.Visible Then
				If SurveyCalculator.ࡏ = 1 Or SurveyCalculator.ࡏ = 0 Then
					' The -20 sits inside the ދ factor, so the vertical offset scales with zoom:
					' -24 pixels at ދ 1.2. The -34 and +20 horizontal offsets are fixed pixels. A
					' flag of 0 or 1 puts the control to the left of its point, and any other
					' value puts it to the right.
					leftPosA = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kf - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ki - SurveyCalculator.ސ) - 20))
					ԫ.Location = leftPosA
				Else
					rightPosA = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kf - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ki - SurveyCalculator.ސ) - 20))
					ԫ.Location = rightPosA
				End If
			End If
			If ԩ.Visible Then
				If SurveyCalculator.ࡐ = 1 Or SurveyCalculator.ࡐ = 0 Then
					leftPosB = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kg - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kj - SurveyCalculator.ސ) - 20))
					ԩ.Location = leftPosB
				Else
					rightPosB = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kg - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kj - SurveyCalculator.ސ) - 20))
					ԩ.Location = rightPosB
				End If
			End If
			If Ԩ.Visible Then
				If SurveyCalculator.ࡑ = 1 Or SurveyCalculator.ࡑ = 0 Then
					leftPosC = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kh - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kk - SurveyCalculator.ސ) - 20))
					' When Ԩ would land exactly on ԩ's or ԫ's location, it moves down 30 units,
					' from -20 to +10, inside the ދ factor. Only an exact integer match of the two
					' points triggers this.
					If ԩ.Location = leftPosC Or ԫ.Location = leftPosC Then
						leftPosC = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kh - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kk - SurveyCalculator.ސ) + 10))
					End If
					Ԩ.Location = leftPosC
				Else
					rightPosC = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kh - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kk - SurveyCalculator.ސ) - 20))
					If ԩ.Location = rightPosC Or ԫ.Location = rightPosC Then
						rightPosC = New Point(SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kh - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kk - SurveyCalculator.ސ) + 10))
					End If
					Ԩ.Location = rightPosC
				End If
			End If
			' The two query lines need all four of their coordinates to be off the -9999.999
			' sentinel. The lines are drawn on the image, and the marker controls are sent back.
			If SurveyCalculator.kf <> -9999.999 And SurveyCalculator.ki <> -9999.999 And SurveyCalculator.kg <> -9999.999 And SurveyCalculator.kj <> -9999.999 Then
				SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kf - SurveyCalculator.ޏ))
				SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ki - SurveyCalculator.ސ))
				SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kg - SurveyCalculator.ޏ))
				SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kj - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
				ԫ.SendToBack()
				ԩ.SendToBack()
			End If
			If SurveyCalculator.kf <> -9999.999 And SurveyCalculator.ki <> -9999.999 And SurveyCalculator.kh <> -9999.999 And SurveyCalculator.kk <> -9999.999 Then
				SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kf - SurveyCalculator.ޏ))
				SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ki - SurveyCalculator.ސ))
				SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kh - SurveyCalculator.ޏ))
				SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kk - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
				ԫ.SendToBack()
				Ԩ.SendToBack()
			End If
		End If

		If SurveyCalculator.ࡡ = "askdistaz" Then
			' Only the second point is tested against the sentinel, and the first point is drawn
			' as stored.
			If SurveyCalculator.ࡤ <> -9999.999999 And SurveyCalculator.ࡦ <> -9999.999999 Then
				SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡣ - SurveyCalculator.ޏ))
				SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡥ - SurveyCalculator.ސ))
				SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡤ - SurveyCalculator.ޏ))
				SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡦ - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
			End If
		End If

		' These counters are passed to DrawPoints less one, together with the column they use. ऱ
		' below is passed unchanged, matching the 1 To ऱ loop over column 50 in the bounds step.
		If SurveyCalculator.ࣁ > 1 Then DrawPoints(gr, SurveyCalculator.ࣁ - 1, 59)
		If SurveyCalculator.ࣃ > 1 Then DrawPoints(gr, SurveyCalculator.ࣃ - 1, 58)
		If SurveyCalculator.jf > 1 Then DrawPoints(gr, SurveyCalculator.jf - 1, 57)
		If SurveyCalculator.jj > 1 Then DrawPoints(gr, SurveyCalculator.jj - 1, 56)
		If SurveyCalculator.jz > 1 Then DrawPoints(gr, SurveyCalculator.jz - 1, 55)
		If SurveyCalculator.ई > 1 Then DrawPoints(gr, SurveyCalculator.ई - 1, 54)
		If SurveyCalculator.च > 1 Then DrawPoints(gr, SurveyCalculator.च - 1, 53)

		Select Case SurveyCalculator.ࡡ
			Case "1p"
				If ձ.Visible Then
					' The "1p" mode walks kw and kx up to kt, while "2p" walks the same arrays up
					' to ऊ. Both draw only while ձ is visible.
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.kt - 1
						If SurveyCalculator.kw(RoundingModule.IntSlotF + 1) <> 0 And SurveyCalculator.kx(RoundingModule.IntSlotF + 1) <> 0 Then
							SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kw(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
							SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kx(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
							SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kw(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kx(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
							' Segments spanning at most one pixel on both axes are skipped.
							' Segments whose end vertex has a zero coordinate are also skipped.
							If Math.Abs(SurveyCalculator.ۃ - SurveyCalculator.ۅ) > 1 Or Math.Abs(SurveyCalculator.ۄ - SurveyCalculator.ۆ) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
							End If
						End If
					Next
				End If
			Case "2p"
				If ձ.Visible Then
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.ऊ - 1
						If SurveyCalculator.kw(RoundingModule.IntSlotF + 1) <> 0 And SurveyCalculator.kx(RoundingModule.IntSlotF + 1) <> 0 Then
							SurveyCalculator.ۃ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kw(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
							SurveyCalculator.ۄ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kx(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
							SurveyCalculator.ۅ = SurveyCalculator.ދ * (Me.Ӻ.Width / SurveyCalculator.ࡉ * (SurveyCalculator.kw(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ۆ = SurveyCalculator.ދ * (Me.Ӻ.Height - Me.Ӻ.Height / SurveyCalculator.ࡉ * (SurveyCalculator.kx(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
							If Math.Abs(SurveyCalculator.ۃ - SurveyCalculator.ۅ) > 1 Or Math.Abs(SurveyCalculator.ۄ - SurveyCalculator.ۆ) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ۃ, SurveyCalculator.ۄ, SurveyCalculator.ۅ, SurveyCalculator.ۆ)
							End If
						End If
					Next
				End If
		End Select

		If SurveyCalculator.झ > 1 Then DrawPoints(gr, SurveyCalculator.झ - 1, 52)
		If SurveyCalculator.ढ > 1 Then DrawPoints(gr, SurveyCalculator.ढ - 1, 51)
		' Column 50 is drawn last, so its points sit above every other layer.
		If SurveyCalculator.ऱ > 0 Then DrawPoints(gr, SurveyCalculator.ऱ, 50)
		' The finished image is copied to the screen in one call. Only the Graphics is released,
		' and the image is kept for the next paint.
		e.Graphics.DrawImage(ڍ, 0, 0)
		gr.Dispose()
	End Sub

End Class
