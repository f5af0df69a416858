Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	Private ڍ As System.Drawing.Bitmap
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
		gr.DrawRectangle(SurveyCalculator.GrayPen, CSng(ډ * 0.5), CSng(ډ * 32), CSng(ډ * 239), CSng(ډ * 235))

		' drawing bounds
		If SurveyCalculator.ࡘ = 0 Then
			' Each fit starts from bounds not yet set, not from a previous paint's.
			SurveyCalculator.MinEast = 0
			SurveyCalculator.MinNorth = 0
			SurveyCalculator.MaxEast = 0
			SurveyCalculator.MaxNorth = 0
			If RoundingModule.IntSlotG >= 2 Then
				SurveyCalculator.MinEast = RoundingModule.SeriesL(0)
				SurveyCalculator.MinNorth = RoundingModule.SeriesK(0)
				SurveyCalculator.MaxEast = RoundingModule.SeriesL(0)
				SurveyCalculator.MaxNorth = RoundingModule.SeriesK(0)
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 1
					If RoundingModule.SeriesL(RoundingModule.IntSlotF) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.SeriesL(RoundingModule.IntSlotF)
					If RoundingModule.SeriesL(RoundingModule.IntSlotF) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.SeriesL(RoundingModule.IntSlotF)
					If RoundingModule.SeriesK(RoundingModule.IntSlotF) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.SeriesK(RoundingModule.IntSlotF)
					If RoundingModule.SeriesK(RoundingModule.IntSlotF) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.SeriesK(RoundingModule.IntSlotF)
				Next
			End If

			If RoundingModule.IntSlotI > 0 Then
				' If fewer than two traverse points exist, the bounds are seeded from the first
				' shot of station 1. A station with no shots adds nothing, because its coordinates
				' are only read inside the shot loop.
				If RoundingModule.IntSlotG < 2 Then
					SurveyCalculator.MinEast = RoundingModule.MatrixD(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.MatrixB(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.MatrixD(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.MatrixB(0, 1)
				End If
				For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotI
					For RoundingModule.IntSlotF = 0 To RoundingModule.IndexTable(RoundingModule.IntSlotE) - 1
						If RoundingModule.VectorA(RoundingModule.IntSlotE) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.VectorA(RoundingModule.IntSlotE)
						If RoundingModule.VectorA(RoundingModule.IntSlotE) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.VectorA(RoundingModule.IntSlotE)
						If RoundingModule.VectorD(RoundingModule.IntSlotE) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.VectorD(RoundingModule.IntSlotE)
						If RoundingModule.VectorD(RoundingModule.IntSlotE) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.VectorD(RoundingModule.IntSlotE)
						If RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
					Next
				Next
			End If

			' Detail points widen the bounds set above; with no traverse and no station they seed
			' them from the first detail point.
			If RoundingModule.IntSlotL > 0 Then
				If RoundingModule.IntSlotG < 2 And RoundingModule.IntSlotI = 0 Then
					SurveyCalculator.MinEast = RoundingModule.MatrixJ(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.MatrixK(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.MatrixJ(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.MatrixK(0, 1)
				End If
				For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotL
					For RoundingModule.IntSlotF = 0 To RoundingModule.IndexVector(RoundingModule.IntSlotE) - 1
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
						If RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE)
					Next
				Next
			End If

			If SurveyCalculator.Column50Count > 0 Then
				If SurveyCalculator.Column50Count = 1 And RoundingModule.IntSlotG < 2 And RoundingModule.IntSlotI = 0 Then
					' The sentinel test is exact equality with this literal. Empty slots must be
					' stored with exactly -9999.99999. Other checks in this method use their own
					' literals, -9999.999 and -9999.999999.
					If RoundingModule.MatrixJ(1, 50) <> -9999.99999 Then
						SurveyCalculator.MinEast = RoundingModule.MatrixJ(1, 50)
						SurveyCalculator.MinNorth = RoundingModule.MatrixK(1, 50)
						' With a single stored point and nothing else to fit, the window runs from
						' the point to the point plus a fifth of its own coordinates' size. For example,
						' (1000, 2000) gives x 1000..1200 and y 2000..2400, (-1000, 2000) x -1000..-800.
						' This replaces any bounds taken from detail points above.
						SurveyCalculator.MaxEast = RoundingModule.MatrixJ(1, 50) + Math.Abs(RoundingModule.MatrixJ(1, 50)) / 5
						SurveyCalculator.MaxNorth = RoundingModule.MatrixK(1, 50) + Math.Abs(RoundingModule.MatrixK(1, 50)) / 5
					End If
				Else
					Dim firstRow As Integer = 1
					Do While firstRow < SurveyCalculator.Column50Count And RoundingModule.MatrixJ(firstRow, 50) = -9999.99999
						firstRow += 1
					Loop
					If RoundingModule.MatrixJ(firstRow, 50) <> -9999.99999 Then
						' A bound of exactly 0 is treated as not yet set and is seeded from the
						' first stored point not deleted. Real coordinates of 0 are therefore
						' overwritten here.
						If SurveyCalculator.MinEast = 0 Then SurveyCalculator.MinEast = RoundingModule.MatrixJ(firstRow, 50)
						If SurveyCalculator.MinNorth = 0 Then SurveyCalculator.MinNorth = RoundingModule.MatrixK(firstRow, 50)
						If SurveyCalculator.MaxEast = 0 Then SurveyCalculator.MaxEast = RoundingModule.MatrixJ(firstRow, 50)
						If SurveyCalculator.MaxNorth = 0 Then SurveyCalculator.MaxNorth = RoundingModule.MatrixK(firstRow, 50)
					End If
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.Column50Count
						If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) <> -9999.99999 Then
							If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MatrixJ(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
							If RoundingModule.MatrixK(RoundingModule.IntSlotF, 50) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MatrixK(RoundingModule.IntSlotF, 50)
						End If
					Next
				End If
			End If

			' The data bounds are ignored here, and a fixed square window is used. This happens
			' only when Column59Count exceeds 1 while IntSlotP, IntSlotO and Column50Count are all 0. The window chosen
			' depends on mr.
			If SurveyCalculator.Column59Count > 1 And RoundingModule.IntSlotP = 0 And RoundingModule.IntSlotO = 0 And SurveyCalculator.Column50Count = 0 Then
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
				SurveyCalculator.ޏ = SurveyCalculator.MinEast - (SurveyCalculator.MaxEast - SurveyCalculator.MinEast) / 3
				SurveyCalculator.ސ = SurveyCalculator.MinNorth - (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth) / 3
				SurveyCalculator.ࡃ = SurveyCalculator.MaxEast + (SurveyCalculator.MaxEast - SurveyCalculator.MinEast) / 3
				SurveyCalculator.ࡄ = SurveyCalculator.MaxNorth + (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth) / 3
				' ࡉ is the single world extent laid across both CanvasPicture's width and its height, taken
				' from the larger padded side.
				If SurveyCalculator.ࡃ - SurveyCalculator.ޏ <= SurveyCalculator.ࡄ - SurveyCalculator.ސ Then
					SurveyCalculator.ࡉ = SurveyCalculator.ࡄ - SurveyCalculator.ސ
				Else
					SurveyCalculator.ࡉ = SurveyCalculator.ࡃ - SurveyCalculator.ޏ
				End If
				' This re-centres the padded window on CanvasPicture. ࢤ and ࢥ are the pixel position of the
				' window's midpoint, and ࢦ and ࢧ are CanvasPicture's centre. The origin shifts by the pixel
				' gap times the world units per pixel, ࡉ / ދ / size. For example, with ࡉ 500,
				' height 240 and a padded height of 300, ࢥ is 168 against a ࢧ of 120. ސ then drops
				' by 100, leaving 100 spare on each side.
				SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡃ / 2 - SurveyCalculator.ޏ / 2))
				SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡄ / 2 - SurveyCalculator.ސ / 2))
				SurveyCalculator.ࢧ = Me.CanvasPicture.Height / 2
				SurveyCalculator.ࢦ = Me.CanvasPicture.Width / 2
				SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
				SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			End If
		End If

		' zoom in
		If SurveyCalculator.zoomdir = 1 Then
			' The old zoom factor is taken to be ދ - 0.2, so ދ must already have been raised by
			' 0.2 before this paint. ࢢ and ࢣ are the world point that sat at CanvasPicture's centre under the
			' old factor. For example, with old ދ 1, new ދ 1.2, ࡉ 500 and width 240, that point
			' now maps to X 144. ޏ then grows by about 41.7 to bring it back to pixel 120.
			SurveyCalculator.ࢢ = SurveyCalculator.ࡉ / 2 / (SurveyCalculator.ދ - 0.2) + SurveyCalculator.ޏ
			SurveyCalculator.ࢣ = (Me.CanvasPicture.Height - Me.CanvasPicture.Height / 2 / (SurveyCalculator.ދ - 0.2)) * SurveyCalculator.ࡉ / Me.CanvasPicture.Height + SurveyCalculator.ސ
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢢ - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢣ - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.CanvasPicture.Height / 2
			SurveyCalculator.ࢦ = Me.CanvasPicture.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.lastestsave += 1
			SurveyCalculator.zoomdir = 0
		End If

		' zoom out
		If SurveyCalculator.zoomdir = -1 Then
			' This mirrors zoom in, but the old factor is ދ + 0.2, so ދ must already have been
			' lowered by 0.2 before this paint.
			SurveyCalculator.ࢢ = SurveyCalculator.ࡉ / 2 / (SurveyCalculator.ދ + 0.2) + SurveyCalculator.ޏ
			SurveyCalculator.ࢣ = (Me.CanvasPicture.Height - Me.CanvasPicture.Height / 2 / (SurveyCalculator.ދ + 0.2)) * SurveyCalculator.ࡉ / Me.CanvasPicture.Height + SurveyCalculator.ސ
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢢ - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢣ - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.CanvasPicture.Height / 2
			SurveyCalculator.ࢦ = Me.CanvasPicture.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.lastestsave += 1
			SurveyCalculator.zoomdir = 0
		End If

		' zoom to window
		If SurveyCalculator.ZoomDone Then
			SurveyCalculator.ࢱ = (SurveyCalculator.ZoomStartX + SurveyCalculator.ZoomEndX) / 2
			SurveyCalculator.ࢲ = (SurveyCalculator.ZoomStartY + SurveyCalculator.ZoomEndY) / 2
			' This is the inverse of the world-to-pixel mapping. It gives the world point under
			' the rectangle's centre, which is then placed at CanvasPicture's centre under the new ࡉ.
			SurveyCalculator.ScreenX1 = SurveyCalculator.ࢱ * SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width + SurveyCalculator.ޏ
			SurveyCalculator.ScreenY1 = (Me.CanvasPicture.Height - SurveyCalculator.ࢲ / SurveyCalculator.ދ) * SurveyCalculator.ࡉ / Me.CanvasPicture.Height + SurveyCalculator.ސ
			If SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY <= SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX Then
				SurveyCalculator.ࢳ = SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX
			Else
				SurveyCalculator.ࢳ = SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY
			End If
			' The window shrinks by the ratio of the dragged rectangle's larger side to CanvasPicture's width,
			' without changing ދ. For example, ࡉ 500 with a 60 pixel side on a 240 pixel width
			' gives ࡉ 125. The width is used even when the larger side is vertical.
			SurveyCalculator.ࡉ = SurveyCalculator.ࡉ * SurveyCalculator.ࢳ / Me.CanvasPicture.Width
			SurveyCalculator.ࢤ = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ScreenX1 - SurveyCalculator.ޏ))
			SurveyCalculator.ࢥ = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ScreenY1 - SurveyCalculator.ސ))
			SurveyCalculator.ࢧ = Me.CanvasPicture.Height / 2
			SurveyCalculator.ࢦ = Me.CanvasPicture.Width / 2
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width * (SurveyCalculator.ࢦ - SurveyCalculator.ࢤ)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Height * (SurveyCalculator.ࢧ - SurveyCalculator.ࢥ)
			SurveyCalculator.lastestsave += 1
			SurveyCalculator.ZoomDone = False
		End If

		' pan
		If SurveyCalculator.cpic Then
			' The pixel drag is converted to world units. ސ is added to because screen y grows
			' downward.
			SurveyCalculator.ޏ -= SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Width * (SurveyCalculator.adplanendx - SurveyCalculator.adplanx)
			SurveyCalculator.ސ += SurveyCalculator.ࡉ / SurveyCalculator.ދ / Me.CanvasPicture.Height * (SurveyCalculator.adplanendy - SurveyCalculator.adplany)
			SurveyCalculator.lastestsave += 1
			SurveyCalculator.cpic = False
		End If

		' view history
		If SurveyCalculator.undoFlag = 0 Then
			' lastestsave is set back to 1 on reaching 29, so slot 29 is never written and slots 1..28 are
			' reused in a ring. Each view change above advances lastestsave first, so it gets its own slot.
			' A paint with no change rewrites the current slot.
			If SurveyCalculator.lastestsave = 29 Then SurveyCalculator.lastestsave = 1
			SurveyCalculator.viewStateHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ࡉ
			SurveyCalculator.originXHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ޏ
			SurveyCalculator.originYHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ސ
			SurveyCalculator.panXHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ࡃ
			SurveyCalculator.panYHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ࡄ
			SurveyCalculator.usepicHistory(SurveyCalculator.lastestsave) = SurveyCalculator.ދ
		Else
			' A non-zero undoFlag skips recording for exactly one paint and is then cleared.
			SurveyCalculator.undoFlag = 0
		End If

		' closed traverse
		If RoundingModule.IntSlotP = 1 Then
			If RoundingModule.IntSlotG > 0 Then
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 2
					' Every world-to-pixel conversion in this method has this form: X = ދ *
					' CanvasPicture.Width / ࡉ * (x - ޏ) and Y = ދ * (CanvasPicture.Height - CanvasPicture.Height / ࡉ * (y - ސ)). Y is
					' flipped, so larger K values are drawn higher. ޏ and ސ are the world
					' coordinates of the left and bottom edges of the view. Any change to the view
					' math must keep every copy of this pair in step.
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
					If SurveyCalculator.check = 1 Then
						' Both end symbols are drawn after each line. The white fill hides the
						' line end inside the ring, and every station symbol ends up above all
						' lines meeting it.
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 6, SurveyCalculator.ScreenY2 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 5, SurveyCalculator.ScreenY2 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 1, SurveyCalculator.ScreenY2 - ډ * 1, ډ * 1, ډ * 1)
					End If
					If SurveyCalculator.check2 = 1 Then
						gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.lu(RoundingModule.IntSlotF), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.lv(RoundingModule.IntSlotF), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' This is the closing segment from the last point back to point 0, drawn after the
				' loop so both end symbols cover it.
				SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(0) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(0) - SurveyCalculator.ސ))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotG - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotG - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.check2 = 1 Then
					' After the loop above, IntSlotF has run past its last value and equals
					' IntSlotG - 1. This label is therefore the last point's label, even when
					' IntSlotG is 1 and the loop body never ran.
					gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.lu(RoundingModule.IntSlotG - 1), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.lv(RoundingModule.IntSlotG - 1), SurveyCalculator.CenterStringFormat)
				End If
				If SurveyCalculator.check = 1 Then
					gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 6, SurveyCalculator.ScreenY2 - ډ * 6, ډ * 10, ډ * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 5, SurveyCalculator.ScreenY2 - ډ * 5, ډ * 8, ډ * 8)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 1, SurveyCalculator.ScreenY2 - ډ * 1, ډ * 1, ډ * 1)
				End If
			End If
		End If

		' open traverse
		If RoundingModule.IntSlotP = 2 Then
			If RoundingModule.IntSlotG > 0 Then
				For RoundingModule.IntSlotF = 0 To RoundingModule.IntSlotG - 2
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
					If SurveyCalculator.check = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 6, SurveyCalculator.ScreenY2 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 5, SurveyCalculator.ScreenY2 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 1, SurveyCalculator.ScreenY2 - ډ * 1, ډ * 1, ډ * 1)
					End If
					If SurveyCalculator.check2 = 1 Then
						gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.lu(RoundingModule.IntSlotF), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.lv(RoundingModule.IntSlotF), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' An open traverse has no closing segment. The loop already drew the last point's
				' symbol, so only its label remains.
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SeriesL(RoundingModule.IntSlotG - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SeriesK(RoundingModule.IntSlotG - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.check2 = 1 Then
					' As in the closed traverse, IntSlotF equals IntSlotG - 1 here, so this draws
					' the last point's label next to the last point.
					gr.DrawString(RoundingModule.LabelArray(RoundingModule.IntSlotF), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.lu(RoundingModule.IntSlotG - 1), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.lv(RoundingModule.IntSlotG - 1), SurveyCalculator.CenterStringFormat)
				End If
			End If
		End If

		' radial shots
		If RoundingModule.IntSlotI > 0 Then
			For RoundingModule.IntSlotE = 1 To RoundingModule.IntSlotI
				For RoundingModule.IntSlotF = 0 To RoundingModule.IndexTable(RoundingModule.IntSlotE) - 1
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.VectorA(RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.VectorD(RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.MatrixD(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.MatrixB(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.check = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 6, SurveyCalculator.ScreenY2 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 5, SurveyCalculator.ScreenY2 - ډ * 5, ډ * 8, ډ * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 1, SurveyCalculator.ScreenY2 - ډ * 1, ډ * 1, ډ * 1)
					End If
					' With no traverse points, the station symbol and its label are drawn here
					' instead. The symbol is redrawn for each shot, so it stays above that
					' station's shot lines.
					If RoundingModule.IntSlotG < 1 Then
						If SurveyCalculator.check = 1 Then
							gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
							gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
							gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
						End If
						If SurveyCalculator.check2 = 1 Then
							gr.DrawString(RoundingModule.LabelRowsB(RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * 10, SurveyCalculator.ScreenY1 + ډ * 10, SurveyCalculator.CenterStringFormat)
						End If
					End If
					If SurveyCalculator.check2 = 1 Then
						gr.DrawString(RoundingModule.LabelGridA(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.ls(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.lt(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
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
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.MatrixJ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.MatrixK(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.check_detail_minute_tenthsecond = 1 Then
						gr.DrawEllipse(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1 - ډ * 3, SurveyCalculator.ScreenY1 - ډ * 3, ډ * 7, ډ * 7)
					End If
					If SurveyCalculator.check_detail_second_tenthsecond = 1 Then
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
							gr.DrawString(firstPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
							gr.DrawString(secondPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - ډ * 1, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE) + ډ * 10, SurveyCalculator.CenterStringFormat)
						Else
							gr.DrawString(RoundingModule.LabelGridB(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.lq(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.lr(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.CenterStringFormat)
						End If
					End If
					' Every detail point in group IntSlotE is joined to that group's station at
					' VectorE and VectorF.
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.VectorE(RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.VectorF(RoundingModule.IntSlotE) - SurveyCalculator.ސ))
					If SurveyCalculator.check3 = 1 Then
						gr.DrawLine(SurveyCalculator.BluePenThin, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 6, SurveyCalculator.ScreenY2 - ډ * 6, ډ * 10, ډ * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 5, SurveyCalculator.ScreenY2 - ډ * 5, ډ * 8, ډ * 8)
						' The small white dot covers the dashed line's end inside the point circle
						' drawn above.
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - ډ * 1, SurveyCalculator.ScreenY2 - ډ * 1, ډ * 1, ډ * 1)
					End If
				Next
			Next
		End If

		If menuTotal.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡰ
				If SurveyCalculator.iu(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ࡱ(RoundingModule.IntSlotF) = 2 Then
						' A vertex with an x or y of exactly 0 counts as empty. Only the end
						' vertex of each segment is tested, so the start vertex is used as stored.
						If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࡱ(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࡱ(RoundingModule.IntSlotF) - 1
							' A segment is skipped when its end vertex has a zero coordinate. The
							' segments on either side are still drawn, so a gap appears in the
							' boundary.
							If SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.ࡾ(RoundingModule.IntSlotF) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
										GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࡴ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࡳ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
										' The red copy is offset by ډ times the OffsetX and OffsetY that
										' GetQuadrantSigns sets from the segment's bearing. The
										' white dots drawn next cover the vertices on top of both
										' lines.
										gr.DrawLine(SurveyCalculator.RedPen, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.OffsetY)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 2, SurveyCalculator.ScreenY2 - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					' Only the x coordinate is tested against 0 before the marker square is drawn.
					If SurveyCalculator.ࡻ(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡻ(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡺ(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If mnBuatPlangSeparate.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ࡿ
				If SurveyCalculator.it(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ࢀ(RoundingModule.IntSlotF) = 2 Then
						If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									' With only two vertices and a non-zero ࢋ, only the green
									' offset line is drawn, with no black base line.
									GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 1), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, 2), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
									gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.OffsetY)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࢀ(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ࢀ(RoundingModule.IntSlotF) - 1
							If SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.ࢋ(RoundingModule.IntSlotF) <> 0 Then
										' Both results are cleared before the tests, so a segment
										' never inherits the previous segment's outcome from these
										' two fields.
										SurveyCalculator.InsideFlag = 0
										SurveyCalculator.BoundaryFlag = 0
										TestPointInside(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.InsideFlag)
										' When InsideFlag is 1, only the green offset line is drawn, with
										' the alternate signs. Otherwise the black base line is
										' drawn first.
										If SurveyCalculator.InsideFlag = 1 Then
											GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
										Else
											gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
											TestPointOnBoundary(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), CShort(RoundingModule.IntSlotF), SurveyCalculator.BoundaryFlag)
											' For BoundaryFlag other than 0 or 1, OffsetX and OffsetY keep the values
											' left by the previous call.
											If SurveyCalculator.BoundaryFlag = 0 Then
												GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
											ElseIf SurveyCalculator.BoundaryFlag = 1 Then
												GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE), SurveyCalculator.ࢂ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1), SurveyCalculator.ࢁ(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
											End If
										End If
										gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.OffsetY)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 2, SurveyCalculator.ScreenY2 - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					If SurveyCalculator.ࢉ(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢉ(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ia(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.GreenBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If mnBuatPlangRamim.Checked Then
			For RoundingModule.IntSlotF = 1 To SurveyCalculator.ib
				If SurveyCalculator.ࢠ(RoundingModule.IntSlotF) = 1 Then
					If SurveyCalculator.ic(RoundingModule.IntSlotF) = 2 Then
						If SurveyCalculator.ie(RoundingModule.IntSlotF, 2) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.im(RoundingModule.IntSlotF) <> 0 Then
									gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ic(RoundingModule.IntSlotF) > 2 Then
						For RoundingModule.IntSlotE = 1 To SurveyCalculator.ic(RoundingModule.IntSlotF) - 1
							If SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 And SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.IntSlotF, RoundingModule.IntSlotE + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.im(RoundingModule.IntSlotF) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - ډ * 2, SurveyCalculator.ScreenY2 - ډ * 2, ډ * 5, ډ * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 5, ډ * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					If SurveyCalculator.ik(RoundingModule.IntSlotF) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ik(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ij(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.RedBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		' point markers and query lines
		If SurveyCalculator.CurrentCommand = "ask" Then
			If picAskStep1.Visible Then
				If SurveyCalculator.AngleSign0 = 1 Or SurveyCalculator.AngleSign0 = 0 Then
					' The -20 sits inside the ދ factor, so the vertical offset scales with zoom:
					' -24 pixels at ދ 1.2. The -34 and +20 horizontal offsets are fixed pixels. A
					' flag of 0 or 1 puts the control to the left of its point, and any other
					' value puts it to the right.
					leftPosA = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE0 - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN0 - SurveyCalculator.ސ) - 20))
					picAskStep1.Location = leftPosA
				Else
					rightPosA = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE0 - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN0 - SurveyCalculator.ސ) - 20))
					picAskStep1.Location = rightPosA
				End If
			End If
			If picAskStep2.Visible Then
				If SurveyCalculator.AngleSign1 = 1 Or SurveyCalculator.AngleSign1 = 0 Then
					leftPosB = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE1 - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN1 - SurveyCalculator.ސ) - 20))
					picAskStep2.Location = leftPosB
				Else
					rightPosB = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE1 - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN1 - SurveyCalculator.ސ) - 20))
					picAskStep2.Location = rightPosB
				End If
			End If
			If picAskStep3.Visible Then
				If SurveyCalculator.AngleSign2 = 1 Or SurveyCalculator.AngleSign2 = 0 Then
					leftPosC = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE2 - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN2 - SurveyCalculator.ސ) - 20))
					' When picAskStep3 would land exactly on picAskStep2's or picAskStep1's location, it moves down 30 units,
					' from -20 to +10, inside the ދ factor. Only an exact integer match of the two
					' points triggers this.
					If picAskStep2.Location = leftPosC Or picAskStep1.Location = leftPosC Then
						leftPosC = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE2 - SurveyCalculator.ޏ)) - 34, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN2 - SurveyCalculator.ސ) + 10))
					End If
					picAskStep3.Location = leftPosC
				Else
					rightPosC = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE2 - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN2 - SurveyCalculator.ސ) - 20))
					If picAskStep2.Location = rightPosC Or picAskStep1.Location = rightPosC Then
						rightPosC = New Point(SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE2 - SurveyCalculator.ޏ)) + 20, SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN2 - SurveyCalculator.ސ) + 10))
					End If
					picAskStep3.Location = rightPosC
				End If
			End If
			' The two query lines need all four of their coordinates to be off the -9999.999
			' sentinel. The lines are drawn on the image, and the marker controls are sent back.
			If SurveyCalculator.AngleE0 <> -9999.999 And SurveyCalculator.AngleN0 <> -9999.999 And SurveyCalculator.AngleE1 <> -9999.999 And SurveyCalculator.AngleN1 <> -9999.999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE0 - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN0 - SurveyCalculator.ސ))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE1 - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN1 - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
				picAskStep1.SendToBack()
				picAskStep2.SendToBack()
			End If
			If SurveyCalculator.AngleE0 <> -9999.999 And SurveyCalculator.AngleN0 <> -9999.999 And SurveyCalculator.AngleE2 <> -9999.999 And SurveyCalculator.AngleN2 <> -9999.999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE0 - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN0 - SurveyCalculator.ސ))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AngleE2 - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AngleN2 - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
				picAskStep1.SendToBack()
				picAskStep3.SendToBack()
			End If
		End If

		If SurveyCalculator.CurrentCommand = "askdistaz" Then
			' Only the second point is tested against the sentinel, and the first point is drawn
			' as stored.
			If SurveyCalculator.AskToE <> -9999.999999 And SurveyCalculator.AskToN <> -9999.999999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AskFromE - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AskFromN - SurveyCalculator.ސ))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.AskToE - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.AskToN - SurveyCalculator.ސ))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
			End If
		End If

		' These counters are passed to DrawPoints less one, together with the column they use. Column50Count
		' below is passed unchanged, matching the 1 To Column50Count loop over column 50 in the bounds step.
		If SurveyCalculator.Column59Count > 1 Then DrawPoints(gr, SurveyCalculator.Column59Count - 1, 59)
		If SurveyCalculator.Column58Count > 1 Then DrawPoints(gr, SurveyCalculator.Column58Count - 1, 58)
		If SurveyCalculator.Column57Count > 1 Then DrawPoints(gr, SurveyCalculator.Column57Count - 1, 57)
		If SurveyCalculator.Column56Count > 1 Then DrawPoints(gr, SurveyCalculator.Column56Count - 1, 56)
		If SurveyCalculator.Column55Count > 1 Then DrawPoints(gr, SurveyCalculator.Column55Count - 1, 55)
		If SurveyCalculator.Column54Count > 1 Then DrawPoints(gr, SurveyCalculator.Column54Count - 1, 54)
		If SurveyCalculator.Column53Count > 1 Then DrawPoints(gr, SurveyCalculator.Column53Count - 1, 53)

		Select Case SurveyCalculator.CurrentCommand
			Case "1p"
				If picStepMarker.Visible Then
					' The "1p" mode walks SlotE and SlotN up to OnePointSlot, while "2p" walks the same arrays up
					' to TwoPointSlot. Both draw only while picStepMarker is visible.
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.OnePointSlot - 1
						If SurveyCalculator.SlotE(RoundingModule.IntSlotF + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.IntSlotF + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
							' Segments spanning at most one pixel on both axes are skipped.
							' Segments whose end vertex has a zero coordinate are also skipped.
							If Math.Abs(SurveyCalculator.ScreenX1 - SurveyCalculator.ScreenX2) > 1 Or Math.Abs(SurveyCalculator.ScreenY1 - SurveyCalculator.ScreenY2) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
							End If
						End If
					Next
				End If
			Case "2p"
				If picStepMarker.Visible Then
					For RoundingModule.IntSlotF = 1 To SurveyCalculator.TwoPointSlot - 1
						If SurveyCalculator.SlotE(RoundingModule.IntSlotF + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.IntSlotF + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.IntSlotF) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.IntSlotF) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.IntSlotF + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.IntSlotF + 1) - SurveyCalculator.ސ))
							If Math.Abs(SurveyCalculator.ScreenX1 - SurveyCalculator.ScreenX2) > 1 Or Math.Abs(SurveyCalculator.ScreenY1 - SurveyCalculator.ScreenY2) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
							End If
						End If
					Next
				End If
		End Select

		If SurveyCalculator.Column52Count > 1 Then DrawPoints(gr, SurveyCalculator.Column52Count - 1, 52)
		If SurveyCalculator.Column51Count > 1 Then DrawPoints(gr, SurveyCalculator.Column51Count - 1, 51)
		' Column 50 is drawn last, so its points sit above every other layer.
		If SurveyCalculator.Column50Count > 0 Then DrawPoints(gr, SurveyCalculator.Column50Count, 50)
		' The finished image is copied to the screen in one call. Only the Graphics is released,
		' and the image is kept for the next paint.
		e.Graphics.DrawImage(ڍ, 0, 0)
		gr.Dispose()
	End Sub

End Class
