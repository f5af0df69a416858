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
	Private Sub MainForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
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
			If RoundingModule.TraverseCount >= 2 Then
				SurveyCalculator.MinEast = RoundingModule.TraverseEast(0)
				SurveyCalculator.MinNorth = RoundingModule.TraverseNorth(0)
				SurveyCalculator.MaxEast = RoundingModule.TraverseEast(0)
				SurveyCalculator.MaxNorth = RoundingModule.TraverseNorth(0)
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 1
					If RoundingModule.TraverseEast(RoundingModule.SharedLoopI) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.TraverseEast(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseEast(RoundingModule.SharedLoopI) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.TraverseEast(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.TraverseNorth(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.TraverseNorth(RoundingModule.SharedLoopI)
				Next
			End If

			If RoundingModule.SideShotStationCount > 0 Then
				' If fewer than two traverse points exist, the bounds are seeded from the first
				' shot of station 1. A station with no shots adds nothing, because its coordinates
				' are only read inside the shot loop.
				If RoundingModule.TraverseCount < 2 Then
					SurveyCalculator.MinEast = RoundingModule.SideShotEast(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.SideShotNorth(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.SideShotEast(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.SideShotNorth(0, 1)
				End If
				For RoundingModule.SharedLoopJ = 1 To RoundingModule.SideShotStationCount
					For RoundingModule.SharedLoopI = 0 To RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) - 1
						If RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
					Next
				Next
			End If

			' Detail points widen the bounds set above; with no traverse and no station they seed
			' them from the first detail point.
			If RoundingModule.TieSetupCount > 0 Then
				If RoundingModule.TraverseCount < 2 And RoundingModule.SideShotStationCount = 0 Then
					SurveyCalculator.MinEast = RoundingModule.MarkerEast(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.MarkerEast(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(0, 1)
				End If
				For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
					For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
						If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
					Next
				Next
			End If

			If SurveyCalculator.KnownPointCount > 0 Then
				If SurveyCalculator.KnownPointCount = 1 And RoundingModule.TraverseCount < 2 And RoundingModule.SideShotStationCount = 0 Then
					' The sentinel test is exact equality with this literal. Empty slots must be
					' stored with exactly -9999.99999. Other checks in this method use their own
					' literals, -9999.999 and -9999.999999.
					If RoundingModule.MarkerEast(1, 50) <> -9999.99999 Then
						SurveyCalculator.MinEast = RoundingModule.MarkerEast(1, 50)
						SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(1, 50)
						' With a single stored point and nothing else to fit, the window runs from
						' the point to the point plus a fifth of its own coordinates' size. For example,
						' (1000, 2000) gives x 1000..1200 and y 2000..2400, (-1000, 2000) x -1000..-800.
						' This replaces any bounds taken from detail points above.
						SurveyCalculator.MaxEast = RoundingModule.MarkerEast(1, 50) + Math.Abs(RoundingModule.MarkerEast(1, 50)) / 5
						SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(1, 50) + Math.Abs(RoundingModule.MarkerNorth(1, 50)) / 5
					End If
				Else
					Dim firstRow As Integer = 1
					Do While firstRow < SurveyCalculator.KnownPointCount And RoundingModule.MarkerEast(firstRow, 50) = -9999.99999
						firstRow += 1
					Loop
					If RoundingModule.MarkerEast(firstRow, 50) <> -9999.99999 Then
						' A bound of exactly 0 is treated as not yet set and is seeded from the
						' first stored point not deleted. Real coordinates of 0 are therefore
						' overwritten here.
						If SurveyCalculator.MinEast = 0 Then SurveyCalculator.MinEast = RoundingModule.MarkerEast(firstRow, 50)
						If SurveyCalculator.MinNorth = 0 Then SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(firstRow, 50)
						If SurveyCalculator.MaxEast = 0 Then SurveyCalculator.MaxEast = RoundingModule.MarkerEast(firstRow, 50)
						If SurveyCalculator.MaxNorth = 0 Then SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(firstRow, 50)
					End If
					For RoundingModule.SharedLoopI = 1 To SurveyCalculator.KnownPointCount
						If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) <> -9999.99999 Then
							If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50)
							If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, 50)
							If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50)
							If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, 50)
						End If
					Next
				End If
			End If

			' The data bounds are ignored here, and a fixed square window is used. This happens
			' only when PlacedPointCount exceeds 1 while TraverseKind, SideShotFlag and KnownPointCount are all 0. The window chosen
			' depends on mr.
			If SurveyCalculator.PlacedPointCount > 1 And RoundingModule.TraverseKind = 0 And RoundingModule.SideShotFlag = 0 And SurveyCalculator.KnownPointCount = 0 Then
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
		If RoundingModule.TraverseKind = 1 Then
			If RoundingModule.TraverseCount > 0 Then
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 2
					' Every world-to-pixel conversion in this method has this form: X = ދ *
					' CanvasPicture.Width / ࡉ * (x - ޏ) and Y = ދ * (CanvasPicture.Height - CanvasPicture.Height / ࡉ * (y - ސ)). Y is
					' flipped, so larger K values are drawn higher. ޏ and ސ are the world
					' coordinates of the left and bottom edges of the view. Any change to the view
					' math must keep every copy of this pair in step.
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ސ))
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
						gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' This is the closing segment from the last point back to point 0, drawn after the
				' loop so both end symbols cover it.
				SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(0) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(0) - SurveyCalculator.ސ))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.TraverseCount - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.TraverseCount - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.check2 = 1 Then
					' After the loop above, SharedLoopI has run past its last value and equals
					' TraverseCount - 1. This label is therefore the last point's label, even when
					' TraverseCount is 1 and the loop body never ran.
					gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.TraverseLabelDx(RoundingModule.TraverseCount - 1), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.TraverseLabelDy(RoundingModule.TraverseCount - 1), SurveyCalculator.CenterStringFormat)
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
		If RoundingModule.TraverseKind = 2 Then
			If RoundingModule.TraverseCount > 0 Then
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 2
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ސ))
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
						gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' An open traverse has no closing segment. The loop already drew the last point's
				' symbol, so only its label remains.
				SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TraverseEast(RoundingModule.TraverseCount - 1) - SurveyCalculator.ޏ))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TraverseNorth(RoundingModule.TraverseCount - 1) - SurveyCalculator.ސ))
				If SurveyCalculator.check2 = 1 Then
					' As in the closed traverse, SharedLoopI equals TraverseCount - 1 here, so this draws
					' the last point's label next to the last point.
					gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.TraverseLabelDx(RoundingModule.TraverseCount - 1), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.TraverseLabelDy(RoundingModule.TraverseCount - 1), SurveyCalculator.CenterStringFormat)
				End If
			End If
		End If

		' radial shots
		If RoundingModule.SideShotStationCount > 0 Then
			For RoundingModule.SharedLoopJ = 1 To RoundingModule.SideShotStationCount
				For RoundingModule.SharedLoopI = 0 To RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) - 1
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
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
					If RoundingModule.TraverseCount < 1 Then
						If SurveyCalculator.check = 1 Then
							gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 6, SurveyCalculator.ScreenY1 - ډ * 6, ډ * 10, ډ * 10)
							gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - ډ * 5, SurveyCalculator.ScreenY1 - ډ * 5, ډ * 8, ډ * 8)
							gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - ډ * 1, SurveyCalculator.ScreenY1 - ډ * 1, ډ * 1, ډ * 1)
						End If
						If SurveyCalculator.check2 = 1 Then
							gr.DrawString(RoundingModule.SideShotStationNames(RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + ډ * 10, SurveyCalculator.ScreenY1 + ډ * 10, SurveyCalculator.CenterStringFormat)
						End If
					End If
					If SurveyCalculator.check2 = 1 Then
						gr.DrawString(RoundingModule.SideShotNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.SideShotLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.SideShotLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
					End If
				Next
			Next
		End If
		' This changes the shared pen itself, not a copy. BluePenThin stays dashed after this
		' method for every later user.
		SurveyCalculator.BluePenThin.DashStyle = DashStyle.Dash

		' detail points
		If RoundingModule.TieSetupCount > 0 Then
			For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
					SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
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
							currentChar = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), charIndex, 1)
							If currentChar = "-" Then
								dashPos = charIndex
								found = True
								Exit Do
							End If
							If charIndex > Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) Then Exit Do
							charIndex += 1
						Loop
						If found Then
							firstPart = RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ).Substring(0, dashPos - 1)
							secondPart = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), dashPos + 1, Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) - dashPos)
							gr.DrawString(firstPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
							gr.DrawString(secondPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - ډ * 1, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) + ډ * 10, SurveyCalculator.CenterStringFormat)
						Else
							gr.DrawString(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
						End If
					End If
					' Every detail point in group SharedLoopJ is joined to that group's station at
					' TieStationEast and TieStationNorth.
					SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (RoundingModule.TieStationEast(RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (RoundingModule.TieStationNorth(RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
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
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.ࡰ
				If SurveyCalculator.iu(RoundingModule.SharedLoopI) = 1 Then
					If SurveyCalculator.ࡱ(RoundingModule.SharedLoopI) = 2 Then
						' A vertex with an x or y of exactly 0 counts as empty. Only the end
						' vertex of each segment is tested, so the start vertex is used as stored.
						If SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.ࡾ(RoundingModule.SharedLoopI) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࡱ(RoundingModule.SharedLoopI) > 2 Then
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.ࡱ(RoundingModule.SharedLoopI) - 1
							' A segment is skipped when its end vertex has a zero coordinate. The
							' segments on either side are still drawn, so a gap appears in the
							' boundary.
							If SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.ࡾ(RoundingModule.SharedLoopI) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
										GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࡴ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࡳ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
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
					If SurveyCalculator.ࡻ(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࡻ(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࡺ(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If mnBuatPlangSeparate.Checked Then
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.ࡿ
				If SurveyCalculator.it(RoundingModule.SharedLoopI) = 1 Then
					If SurveyCalculator.ࢀ(RoundingModule.SharedLoopI) = 2 Then
						If SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.ࢋ(RoundingModule.SharedLoopI) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									' With only two vertices and a non-zero ࢋ, only the green
									' offset line is drawn, with no black base line.
									GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, 1), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, 2), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
									gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ScreenX1 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + ډ * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + ډ * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + ډ * SurveyCalculator.OffsetY)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ࢀ(RoundingModule.SharedLoopI) > 2 Then
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.ࢀ(RoundingModule.SharedLoopI) - 1
							If SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.ࢋ(RoundingModule.SharedLoopI) <> 0 Then
										' Both results are cleared before the tests, so a segment
										' never inherits the previous segment's outcome from these
										' two fields.
										SurveyCalculator.InsideFlag = 0
										SurveyCalculator.BoundaryFlag = 0
										TestTotalParcelEdge(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.InsideFlag)
										' When InsideFlag is 1, only the green offset line is drawn, with
										' the alternate signs. Otherwise the black base line is
										' drawn first.
										If SurveyCalculator.InsideFlag = 1 Then
											GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
										Else
											gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
											TestSeparateParcelEdge(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), CShort(RoundingModule.SharedLoopI), SurveyCalculator.BoundaryFlag)
											' For BoundaryFlag other than 0 or 1, OffsetX and OffsetY keep the values
											' left by the previous call.
											If SurveyCalculator.BoundaryFlag = 0 Then
												GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
											ElseIf SurveyCalculator.BoundaryFlag = 1 Then
												GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ࢂ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.ࢁ(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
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
					If SurveyCalculator.ࢉ(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ࢉ(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ia(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.GreenBrush, SurveyCalculator.ScreenX1 - ډ * 2, SurveyCalculator.ScreenY1 - ډ * 2, ډ * 4, ډ * 4)
						End If
					End If
				End If
			Next
		End If

		If mnBuatPlangRamim.Checked Then
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.ib
				If SurveyCalculator.ࢠ(RoundingModule.SharedLoopI) = 1 Then
					If SurveyCalculator.ic(RoundingModule.SharedLoopI) = 2 Then
						If SurveyCalculator.ie(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.id(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ސ))
							If SurveyCalculator.check_tenthsecond = 1 Then
								If SurveyCalculator.im(RoundingModule.SharedLoopI) <> 0 Then
									gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.ic(RoundingModule.SharedLoopI) > 2 Then
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.ic(RoundingModule.SharedLoopI) - 1
							If SurveyCalculator.ie(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.id(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ސ))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ie(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ޏ))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.id(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ސ))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.im(RoundingModule.SharedLoopI) <> 0 Then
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
					If SurveyCalculator.ik(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.ik(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.ij(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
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

		' These counters are passed to DrawPoints less one, together with the column they use. KnownPointCount
		' below is passed unchanged, matching the 1 To KnownPointCount loop over column 50 in the bounds step.
		If SurveyCalculator.PlacedPointCount > 1 Then DrawPoints(gr, SurveyCalculator.PlacedPointCount - 1, 59)
		If SurveyCalculator.PerpPointCount > 1 Then DrawPoints(gr, SurveyCalculator.PerpPointCount - 1, 58)
		If SurveyCalculator.AngDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.AngDistPointCount - 1, 57)
		If SurveyCalculator.AzDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.AzDistPointCount - 1, 56)
		If SurveyCalculator.DistDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.DistDistPointCount - 1, 55)
		If SurveyCalculator.SplitOnePointCount > 1 Then DrawPoints(gr, SurveyCalculator.SplitOnePointCount - 1, 54)
		If SurveyCalculator.SplitTwoPointCount > 1 Then DrawPoints(gr, SurveyCalculator.SplitTwoPointCount - 1, 53)

		Select Case SurveyCalculator.CurrentCommand
			Case "1p"
				If picStepMarker.Visible Then
					' The "1p" mode walks SlotE and SlotN up to OnePointSlot, while "2p" walks the same arrays up
					' to TwoPointSlot. Both draw only while picStepMarker is visible.
					For RoundingModule.SharedLoopI = 1 To SurveyCalculator.OnePointSlot - 1
						If SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ސ))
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
					For RoundingModule.SharedLoopI = 1 To SurveyCalculator.TwoPointSlot - 1
						If SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI) - SurveyCalculator.ސ))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ދ * (Me.CanvasPicture.Width / SurveyCalculator.ࡉ * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ޏ))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ދ * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ࡉ * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ސ))
							If Math.Abs(SurveyCalculator.ScreenX1 - SurveyCalculator.ScreenX2) > 1 Or Math.Abs(SurveyCalculator.ScreenY1 - SurveyCalculator.ScreenY2) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
							End If
						End If
					Next
				End If
		End Select

		If SurveyCalculator.IntervalPointCount > 1 Then DrawPoints(gr, SurveyCalculator.IntervalPointCount - 1, 52)
		If SurveyCalculator.WalkPointCount > 1 Then DrawPoints(gr, SurveyCalculator.WalkPointCount - 1, 51)
		' Column 50 is drawn last, so its points sit above every other layer.
		If SurveyCalculator.KnownPointCount > 0 Then DrawPoints(gr, SurveyCalculator.KnownPointCount, 50)
		' The finished image is copied to the screen in one call. Only the Graphics is released,
		' and the image is kept for the next paint.
		e.Graphics.DrawImage(ڍ, 0, 0)
		gr.Dispose()
	End Sub

End Class
