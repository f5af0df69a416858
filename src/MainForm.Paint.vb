' Redraws the whole survey map into an off-screen bitmap on every paint, then copies that bitmap
' onto the form. When KeepView is 0, it first fits a world window around the traverse, radial,
' detail and stored points. It then applies at most one pass of each pending zoom-in, zoom-out,
' zoom-to-window and pan request, and records the resulting view in a ring of history slots.
' Drawing follows a fixed order: traverses, radial shots, detail ties, the three parcel overlays
' picked by menu checks, query lines, point sets, then step lines. All view and drawing state
' lives in shared fields of SurveyCalculator and RoundingModule, including the loop counters
' SharedLoopI and SharedLoopJ, so request flags and ZoomFactor must be set before this paint runs.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' The off-screen image every paint draws into. It is created only when it is Nothing, so it
	''' keeps the client size it had at the first paint.
	''' </summary>
	Private MapBitmap As System.Drawing.Bitmap
	''' <summary>
	''' The order of sections matters here. Later drawing lands on top of earlier drawing, and
	''' ScreenX1, ScreenY1, ScreenX2 and ScreenY2 are scratch fields that each section overwrites.
	''' Every view change must also be applied before the view history step records it.
	''' </summary>
	Private Sub MainForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		' found, firstPart, secondPart, charIndex, dashPos and currentChar serve only the detail
		' label split, which draws a name on two lines at its first dash.
		Dim found As Boolean
		Dim firstPart As String, secondPart As String
		Dim charIndex As Integer, dashPos As Integer
		Dim currentChar As String
		' These hold the Point values for the three ask-step markers. The Double arguments given
		' to New Point are narrowed to whole pixels under Option Strict Off.
		Dim leftPosA As Object, rightPosA As Object
		Dim leftPosB As Object, rightPosB As Object
		Dim leftPosC As Object, rightPosC As Object

		' The bitmap is made lazily because ClientSize is only meaningful once the form exists.
		' Later paints reuse it rather than allocating a new one.
		If MapBitmap Is Nothing Then
			MapBitmap = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
		End If
		Dim gr As Graphics = Nothing
		' This Graphics draws into MapBitmap, not onto the screen. The form sees nothing until the
		' DrawImage call at the end, so partly drawn frames never show.
		gr = System.Drawing.Graphics.FromImage(MapBitmap)
		' Every paint starts from a blank white image, so anything not redrawn below disappears.
		' For example, hidden traverse lines vanish as soon as ShowTraverseLines is 0.
		gr.Clear(Color.White)
		' Pixel offsets and sizes throughout are multiplied by PixelScale. This frame uses fixed positions
		' unaffected by zoom or pan.
		gr.DrawRectangle(SurveyCalculator.GrayPen, CSng(PixelScale * 0.5), CSng(PixelScale * 32), CSng(PixelScale * 239), CSng(PixelScale * 235))

		' drawing bounds
		If SurveyCalculator.KeepView = 0 Then
			' Each fit starts from bounds not yet set, not from a previous paint's.
			SurveyCalculator.MinEast = 0
			SurveyCalculator.MinNorth = 0
			SurveyCalculator.MaxEast = 0
			SurveyCalculator.MaxNorth = 0
			' A traverse needs at least two points to seed the bounds. With TraverseCount 1, that
			' lone point never enters the bounds, and radial, detail or stored points must supply
			' them instead.
			If RoundingModule.TraverseCount >= 2 Then
				' Seeding from point 0 keeps the window from stretching back to the origin. For
				' example, points near (5000, 8000) would otherwise widen a range that started at
				' 0 all the way out to 5000.
				SurveyCalculator.MinEast = RoundingModule.TraverseEast(0)
				SurveyCalculator.MinNorth = RoundingModule.TraverseNorth(0)
				SurveyCalculator.MaxEast = RoundingModule.TraverseEast(0)
				SurveyCalculator.MaxNorth = RoundingModule.TraverseNorth(0)
				' The loop variable is the shared field SharedLoopI, so its value after the loop
				' is TraverseCount. Later code that reads it must reassign it first.
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 1
					' The comparisons include ties, so a point equal to the current maximum simply
					' rewrites the same value.
					If RoundingModule.TraverseEast(RoundingModule.SharedLoopI) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.TraverseEast(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseEast(RoundingModule.SharedLoopI) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.TraverseEast(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.TraverseNorth(RoundingModule.SharedLoopI)
					If RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.TraverseNorth(RoundingModule.SharedLoopI)
				Next
			End If

			' Radial shots widen the bounds left by the traverse. They seed the bounds themselves
			' only when the traverse step did not.
			If RoundingModule.SideShotStationCount > 0 Then
				If RoundingModule.TraverseCount < 2 Then
					' The seed is the first shot of station 1, shot index 0, not the station
					' itself. The station is checked inside the loop below.
					SurveyCalculator.MinEast = RoundingModule.SideShotEast(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.SideShotNorth(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.SideShotEast(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.SideShotNorth(0, 1)
				End If
				' Stations are numbered from 1 and the shots of each station from 0.
				' ShotsPerStation(j) gives how many shot slots of column j are read.
				For RoundingModule.SharedLoopJ = 1 To RoundingModule.SideShotStationCount
					For RoundingModule.SharedLoopI = 0 To RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) - 1
						' The station's own coordinates are tested inside the shot loop. A station
						' whose ShotsPerStation is 0 therefore never widens the bounds, even
						' though its position is stored.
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
				' Only when neither a traverse nor a radial station seeded the bounds does the
				' first detail point of group 1, index 0, seed them.
				If RoundingModule.TraverseCount < 2 And RoundingModule.SideShotStationCount = 0 Then
					SurveyCalculator.MinEast = RoundingModule.MarkerEast(0, 1)
					SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(0, 1)
					SurveyCalculator.MaxEast = RoundingModule.MarkerEast(0, 1)
					SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(0, 1)
				End If
				' Groups run from 1 to TieSetupCount, with TiesPerSetup(j) points each starting at
				' index 0.
				For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
					For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
						' Only the detail points themselves enter the bounds here. The group
						' stations at TieStationEast and TieStationNorth, which the tie lines are
						' drawn to later, are not checked.
						If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxEast Then SurveyCalculator.MaxEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinEast Then SurveyCalculator.MinEast = RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) >= SurveyCalculator.MaxNorth Then SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
						If RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) <= SurveyCalculator.MinNorth Then SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)
					Next
				Next
			End If

			' Stored points sit in column 50 of MarkerEast and MarkerNorth and are numbered from
			' 1. The single-point case below stands alone, because one point alone has no extent
			' to pad.
			If SurveyCalculator.KnownPointCount > 0 Then
				' KnownPointCount of 1 with a traverse or radial station present falls to the else
				' branch. That lone stored point then only widens the existing bounds.
				If SurveyCalculator.KnownPointCount = 1 And RoundingModule.TraverseCount < 2 And RoundingModule.SideShotStationCount = 0 Then
					' A row whose east value equals -9999.99999 is passed over, both here and in
					' the loop below. In the single-point case that leaves the bounds as the
					' earlier steps set them.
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
					' firstRow finds the first row from 1 whose east value is not -9999.99999. For
					' example, with rows 1 and 2 marked and row 3 real, it stops at 3.
					Dim firstRow As Integer = 1
					' The scan stops at KnownPointCount even when that last row is also marked, so
					' the test below repeats the marker check before seeding from it.
					Do While firstRow < SurveyCalculator.KnownPointCount And RoundingModule.MarkerEast(firstRow, 50) = -9999.99999
						firstRow += 1
					Loop
					' If every stored row is marked, nothing is seeded here. The bounds stay as
					' the traverse, radial and detail steps left them, possibly all 0.
					If RoundingModule.MarkerEast(firstRow, 50) <> -9999.99999 Then
						' A bound of exactly 0 is treated as not yet set and is seeded from the
						' first stored point not deleted. Real coordinates of 0 are therefore
						' overwritten here.
						If SurveyCalculator.MinEast = 0 Then SurveyCalculator.MinEast = RoundingModule.MarkerEast(firstRow, 50)
						If SurveyCalculator.MinNorth = 0 Then SurveyCalculator.MinNorth = RoundingModule.MarkerNorth(firstRow, 50)
						If SurveyCalculator.MaxEast = 0 Then SurveyCalculator.MaxEast = RoundingModule.MarkerEast(firstRow, 50)
						If SurveyCalculator.MaxNorth = 0 Then SurveyCalculator.MaxNorth = RoundingModule.MarkerNorth(firstRow, 50)
					End If
					' The range runs from 1 up to and including KnownPointCount, the same rows
					' DrawPoints receives at the end with column 50.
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
			' depends on UnitMode.
			If SurveyCalculator.PlacedPointCount > 1 And RoundingModule.TraverseKind = 0 And RoundingModule.SideShotFlag = 0 And SurveyCalculator.KnownPointCount = 0 Then
				' UnitMode is compared with a string read from resources. A match selects the
				' 400..600 window, and any other value selects 3..6.
				If SurveyCalculator.UnitMode = xb9d8bb5e6df032aa.ResourceStrings.GetString("jpfl", 271234444) Then
					' The fixed window skips the re-centring done in the other branch. ViewLeftE
					' and ViewBottomN stay at these values until a zoom or pan moves them.
					SurveyCalculator.ViewLeftE = 400
					SurveyCalculator.ViewBottomN = 400
					SurveyCalculator.ViewRightE = 600
					SurveyCalculator.ViewTopN = 600
				Else
					SurveyCalculator.ViewLeftE = 3
					SurveyCalculator.ViewBottomN = 3
					SurveyCalculator.ViewRightE = 6
					SurveyCalculator.ViewTopN = 6
				End If
				' The extent is 10% wider than the default window, so the view runs past ViewRightE and ViewTopN.
				' For example, 400..600 gives ViewSpan 220, and the view spans 400..620.
				SurveyCalculator.ViewSpan = 1.1 * (SurveyCalculator.ViewRightE - SurveyCalculator.ViewLeftE)
			Else
				' Each side is padded by a third of the data range. For example, x from 100 to 400
				' gives ViewLeftE 0 and ViewRightE 500.
				SurveyCalculator.ViewLeftE = SurveyCalculator.MinEast - (SurveyCalculator.MaxEast - SurveyCalculator.MinEast) / 3
				' North is padded the same way as east. For example, y from 2000 to 2300 gives
				' ViewBottomN 1900 and ViewTopN 2400. With a single fitted point both ranges are
				' 0, so padding adds nothing.
				SurveyCalculator.ViewBottomN = SurveyCalculator.MinNorth - (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth) / 3
				SurveyCalculator.ViewRightE = SurveyCalculator.MaxEast + (SurveyCalculator.MaxEast - SurveyCalculator.MinEast) / 3
				' ViewRightE and ViewTopN keep these padded values after re-centring. The drawing
				' formulas below read only ViewLeftE, ViewBottomN, ViewSpan and ZoomFactor.
				SurveyCalculator.ViewTopN = SurveyCalculator.MaxNorth + (SurveyCalculator.MaxNorth - SurveyCalculator.MinNorth) / 3
				' ViewSpan is the single world extent laid across both CanvasPicture's width and its height, taken
				' from the larger padded side.
				If SurveyCalculator.ViewRightE - SurveyCalculator.ViewLeftE <= SurveyCalculator.ViewTopN - SurveyCalculator.ViewBottomN Then
					' A taller window sets ViewSpan to its height. The narrower width then leaves
					' spare room that the re-centring below shares between left and right.
					SurveyCalculator.ViewSpan = SurveyCalculator.ViewTopN - SurveyCalculator.ViewBottomN
				Else
					SurveyCalculator.ViewSpan = SurveyCalculator.ViewRightE - SurveyCalculator.ViewLeftE
				End If
				' This re-centres the padded window on CanvasPicture. FocusPixelX and FocusPixelY are the pixel position of the
				' window's midpoint, and CanvasCenterX and CanvasCenterY are CanvasPicture's centre. The origin shifts by the pixel
				' gap times the world units per pixel, ViewSpan / ZoomFactor / size. For example, with ViewSpan 500,
				' height 240 and a padded height of 300, FocusPixelY is 168 against a CanvasCenterY of 120. ViewBottomN then drops
				' by 100, leaving 100 spare on each side.
				SurveyCalculator.FocusPixelX = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.ViewRightE / 2 - SurveyCalculator.ViewLeftE / 2))
				' Y takes the flipped form of the mapping. The window's half-height is measured
				' upward from the canvas bottom, so FocusPixelY sits above the bottom edge by that
				' many pixels.
				SurveyCalculator.FocusPixelY = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.ViewTopN / 2 - SurveyCalculator.ViewBottomN / 2))
				' The canvas centre is recomputed from CanvasPicture's current size on every fit,
				' zoom and zoom-to-window. A resized picture box therefore re-centres correctly.
				SurveyCalculator.CanvasCenterY = Me.CanvasPicture.Height / 2
				SurveyCalculator.CanvasCenterX = Me.CanvasPicture.Width / 2
				' When the padded width equals ViewSpan and ZoomFactor is 1, FocusPixelX equals
				' CanvasCenterX, and ViewLeftE does not move. For example, width 240 gives a focus
				' of 120 against a centre of 120.
				SurveyCalculator.ViewLeftE -= SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width * (SurveyCalculator.CanvasCenterX - SurveyCalculator.FocusPixelX)
				SurveyCalculator.ViewBottomN += SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Height * (SurveyCalculator.CanvasCenterY - SurveyCalculator.FocusPixelY)
			End If
		End If

		' zoom in
		If SurveyCalculator.zoomdir = 1 Then
			' The old zoom factor is taken to be ZoomFactor - 0.2, so ZoomFactor must already have been raised by
			' 0.2 before this paint. ZoomCenterE and ZoomCenterN are the world point that sat at CanvasPicture's centre under the
			' old factor. For example, with old ZoomFactor 1, new ZoomFactor 1.2, ViewSpan 500 and width 240, that point
			' now maps to X 144. ViewLeftE then grows by about 41.7 to bring it back to pixel 120.
			SurveyCalculator.ZoomCenterE = SurveyCalculator.ViewSpan / 2 / (SurveyCalculator.ZoomFactor - 0.2) + SurveyCalculator.ViewLeftE
			' This inverts the flipped Y mapping at pixel Height/2 under the old factor. It solves
			' Y = ZoomFactor × (Height − Height/ViewSpan × (n − ViewBottomN)) for n, giving the
			' north value that was at the centre.
			SurveyCalculator.ZoomCenterN = (Me.CanvasPicture.Height - Me.CanvasPicture.Height / 2 / (SurveyCalculator.ZoomFactor - 0.2)) * SurveyCalculator.ViewSpan / Me.CanvasPicture.Height + SurveyCalculator.ViewBottomN
			' The centre point is mapped again, now with the new ZoomFactor, to see where it has
			' drifted. The two lines that follow move the origin so that it returns to the canvas
			' centre.
			SurveyCalculator.FocusPixelX = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.ZoomCenterE - SurveyCalculator.ViewLeftE))
			SurveyCalculator.FocusPixelY = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.ZoomCenterN - SurveyCalculator.ViewBottomN))
			SurveyCalculator.CanvasCenterY = Me.CanvasPicture.Height / 2
			SurveyCalculator.CanvasCenterX = Me.CanvasPicture.Width / 2
			SurveyCalculator.ViewLeftE -= SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width * (SurveyCalculator.CanvasCenterX - SurveyCalculator.FocusPixelX)
			SurveyCalculator.ViewBottomN += SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Height * (SurveyCalculator.CanvasCenterY - SurveyCalculator.FocusPixelY)
			' Advancing the index before the history step gives this zoom its own slot, so the
			' view before the zoom stays in the previous one.
			SurveyCalculator.ViewHistoryIndex += 1
			' Clearing zoomdir makes the zoom apply once per request. Without it, every later
			' paint, including plain repaints, would shift the origin again.
			SurveyCalculator.zoomdir = 0
		End If

		' zoom out
		If SurveyCalculator.zoomdir = -1 Then
			' This mirrors zoom in, but the old factor is ZoomFactor + 0.2, so ZoomFactor must already have been
			' lowered by 0.2 before this paint.
			SurveyCalculator.ZoomCenterE = SurveyCalculator.ViewSpan / 2 / (SurveyCalculator.ZoomFactor + 0.2) + SurveyCalculator.ViewLeftE
			' The north value at the old centre is found with the old factor ZoomFactor + 0.2, the
			' same inversion as in zoom in.
			SurveyCalculator.ZoomCenterN = (Me.CanvasPicture.Height - Me.CanvasPicture.Height / 2 / (SurveyCalculator.ZoomFactor + 0.2)) * SurveyCalculator.ViewSpan / Me.CanvasPicture.Height + SurveyCalculator.ViewBottomN
			SurveyCalculator.FocusPixelX = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.ZoomCenterE - SurveyCalculator.ViewLeftE))
			SurveyCalculator.FocusPixelY = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.ZoomCenterN - SurveyCalculator.ViewBottomN))
			SurveyCalculator.CanvasCenterY = Me.CanvasPicture.Height / 2
			SurveyCalculator.CanvasCenterX = Me.CanvasPicture.Width / 2
			' For example, with old ZoomFactor 1.2, new ZoomFactor 1, ViewSpan 500 and width 240,
			' the old centre point maps to X 100. ViewLeftE drops by about 41.7 to bring it back
			' to 120.
			SurveyCalculator.ViewLeftE -= SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width * (SurveyCalculator.CanvasCenterX - SurveyCalculator.FocusPixelX)
			SurveyCalculator.ViewBottomN += SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Height * (SurveyCalculator.CanvasCenterY - SurveyCalculator.FocusPixelY)
			SurveyCalculator.ViewHistoryIndex += 1
			' zoomdir is cleared so the zoom-out shift happens only for this request.
			SurveyCalculator.zoomdir = 0
		End If

		' zoom to window
		If SurveyCalculator.ZoomDone Then
			' The rectangle's centre is in canvas pixels, halfway between the drag's start and end
			' on each axis.
			SurveyCalculator.ZoomRectCenterX = (SurveyCalculator.ZoomStartX + SurveyCalculator.ZoomEndX) / 2
			SurveyCalculator.ZoomRectCenterY = (SurveyCalculator.ZoomStartY + SurveyCalculator.ZoomEndY) / 2
			' This is the inverse of the world-to-pixel mapping. It gives the world point under
			' the rectangle's centre, which is then placed at CanvasPicture's centre under the new ViewSpan.
			SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomRectCenterX * SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width + SurveyCalculator.ViewLeftE
			' ScreenX1 and ScreenY1 hold world east and north here, not pixels. They are reused as
			' scratch for the point that the new window will centre on.
			SurveyCalculator.ScreenY1 = (Me.CanvasPicture.Height - SurveyCalculator.ZoomRectCenterY / SurveyCalculator.ZoomFactor) * SurveyCalculator.ViewSpan / Me.CanvasPicture.Height + SurveyCalculator.ViewBottomN
			' Each side is taken as End minus Start, so this comparison and the scale below expect
			' the drag to end to the right of and below where it started.
			If SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY <= SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX Then
				SurveyCalculator.ZoomRectSide = SurveyCalculator.ZoomEndX - SurveyCalculator.ZoomStartX
			Else
				SurveyCalculator.ZoomRectSide = SurveyCalculator.ZoomEndY - SurveyCalculator.ZoomStartY
			End If
			' The window shrinks by the ratio of the dragged rectangle's larger side to CanvasPicture's width,
			' without changing ZoomFactor. For example, ViewSpan 500 with a 60 pixel side on a 240 pixel width
			' gives ViewSpan 125. The width is used even when the larger side is vertical.
			SurveyCalculator.ViewSpan = SurveyCalculator.ViewSpan * SurveyCalculator.ZoomRectSide / Me.CanvasPicture.Width
			SurveyCalculator.FocusPixelX = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.ScreenX1 - SurveyCalculator.ViewLeftE))
			SurveyCalculator.FocusPixelY = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.ScreenY1 - SurveyCalculator.ViewBottomN))
			SurveyCalculator.CanvasCenterY = Me.CanvasPicture.Height / 2
			SurveyCalculator.CanvasCenterX = Me.CanvasPicture.Width / 2
			' For example, with ViewSpan going from 500 to 125, ZoomFactor 1 and width 240, a
			' rectangle centred at pixel 60 gives world east ViewLeftE + 125. That point maps to
			' 240, so ViewLeftE grows by 62.5 to put it at 120.
			SurveyCalculator.ViewLeftE -= SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width * (SurveyCalculator.CanvasCenterX - SurveyCalculator.FocusPixelX)
			SurveyCalculator.ViewBottomN += SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Height * (SurveyCalculator.CanvasCenterY - SurveyCalculator.FocusPixelY)
			' The zoom-to-window result takes a new history slot, just like the other view
			' changes.
			SurveyCalculator.ViewHistoryIndex += 1
			' ZoomDone is cleared so the rectangle is applied only once. Otherwise ViewSpan would
			' shrink again on every later paint.
			SurveyCalculator.ZoomDone = False
		End If

		' pan
		If SurveyCalculator.PanPending Then
			' The pixel drag is converted to world units. ViewBottomN is added to because screen y grows
			' downward.
			SurveyCalculator.ViewLeftE -= SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Width * (SurveyCalculator.PanEndX - SurveyCalculator.PanStartX)
			' For example, with ViewSpan 500, ZoomFactor 1 and height 240, dragging 24 pixels down
			' raises ViewBottomN by 50, so the map content moves down with the mouse. A 24 pixel
			' drag to the right lowers ViewLeftE by 50 in the same way.
			SurveyCalculator.ViewBottomN += SurveyCalculator.ViewSpan / SurveyCalculator.ZoomFactor / Me.CanvasPicture.Height * (SurveyCalculator.PanEndY - SurveyCalculator.PanStartY)
			SurveyCalculator.ViewHistoryIndex += 1
			' PanPending is cleared so the pan offset is applied once per drag.
			SurveyCalculator.PanPending = False
		End If

		' view history
		If SurveyCalculator.undoFlag = 0 Then
			' ViewHistoryIndex is set back to 1 on reaching 29, so slot 29 is never written and slots 1..28 are
			' reused in a ring. Each view change above advances ViewHistoryIndex first, so it gets its own slot.
			' A paint with no change rewrites the current slot.
			If SurveyCalculator.ViewHistoryIndex = 29 Then SurveyCalculator.ViewHistoryIndex = 1
			' Recording happens after every view change in this paint and before any drawing. The
			' slot therefore holds the exact view the drawing below uses.
			SurveyCalculator.ViewSpanHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ViewSpan
			SurveyCalculator.ViewLeftEHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ViewLeftE
			SurveyCalculator.ViewBottomNHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ViewBottomN
			' ViewRightE and ViewTopN are stored with the other values, though the drawing in this
			' method reads only ViewSpan, ViewLeftE, ViewBottomN and ZoomFactor.
			SurveyCalculator.ViewRightEHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ViewRightE
			SurveyCalculator.ViewTopNHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ViewTopN
			SurveyCalculator.ZoomFactorHistory(SurveyCalculator.ViewHistoryIndex) = SurveyCalculator.ZoomFactor
		Else
			' A non-zero undoFlag skips recording for exactly one paint and is then cleared.
			SurveyCalculator.undoFlag = 0
		End If

		' closed traverse
		If RoundingModule.TraverseKind = 1 Then
			' TraverseKind 1 draws a closed traverse: the consecutive legs plus a closing leg from
			' the first point to the last.
			If RoundingModule.TraverseCount > 0 Then
				' The loop runs from 0 to TraverseCount − 2, so each pass draws the leg from point
				' i to point i + 1. With TraverseCount 1 the body does not run at all.
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 2
					' Every world-to-pixel conversion in this method has this form: X = ZoomFactor *
					' CanvasPicture.Width / ViewSpan * (x - ViewLeftE) and Y = ZoomFactor * (CanvasPicture.Height - CanvasPicture.Height / ViewSpan * (y - ViewBottomN)). Y is
					' flipped, so larger K values are drawn higher. ViewLeftE and ViewBottomN are the world
					' coordinates of the left and bottom edges of the view. Any change to the view
					' math must keep every copy of this pair in step.
					SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewBottomN))
					If SurveyCalculator.ShowTraverseLines = 1 Then
						' The line is drawn before the markers. The white fill inside each ring
						' then covers the part of the line inside it, so legs appear to stop at
						' the ring.
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						' Each point marker is a blue ring 10 units across with a white disc 8
						' across and a 1 unit blue square at the point itself. All sizes are
						' multiplied by PixelScale, so they do not change with zoom.
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 6, SurveyCalculator.ScreenY1 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 5, SurveyCalculator.ScreenY1 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 6, SurveyCalculator.ScreenY2 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 5, SurveyCalculator.ScreenY2 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 1, SurveyCalculator.ScreenY1 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 1, SurveyCalculator.ScreenY2 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
					End If
					If SurveyCalculator.ShowTraverseNames = 1 Then
						' Each point's label is shifted by its own TraverseLabelDx and
						' TraverseLabelDy, scaled by PixelScale. The labels follow the point's
						' screen position but keep a fixed pixel offset.
						gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI), SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' The closing leg joins point 0 to the last point. With TraverseCount 1 both ends
				' are the same point, so the line has no length and only one marker shows.
				SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(0) - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(0) - SurveyCalculator.ViewBottomN))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.TraverseCount - 1) - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.TraverseCount - 1) - SurveyCalculator.ViewBottomN))
				If SurveyCalculator.ShowTraverseNames = 1 Then
					' After the loop above, SharedLoopI has run past its last value and equals
					' TraverseCount - 1. This label is therefore the last point's label, even when
					' TraverseCount is 1 and the loop body never ran.
					gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.TraverseLabelDx(RoundingModule.TraverseCount - 1), SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.TraverseLabelDy(RoundingModule.TraverseCount - 1), SurveyCalculator.CenterStringFormat)
				End If
				If SurveyCalculator.ShowTraverseLines = 1 Then
					' The closing leg and its two markers are drawn after the loop, so they cover
					' anything the loop drew at those two points.
					gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 6, SurveyCalculator.ScreenY1 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 5, SurveyCalculator.ScreenY1 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
					gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 6, SurveyCalculator.ScreenY2 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
					gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 5, SurveyCalculator.ScreenY2 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 1, SurveyCalculator.ScreenY1 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
					gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 1, SurveyCalculator.ScreenY2 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
				End If
			End If
		End If

		' open traverse
		If RoundingModule.TraverseKind = 2 Then
			' TraverseKind 2 draws the same legs and markers as the closed case but adds no
			' closing leg. The first and last points stay unjoined.
			If RoundingModule.TraverseCount > 0 Then
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TraverseCount - 2
					SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewBottomN))
					If SurveyCalculator.ShowTraverseLines = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 6, SurveyCalculator.ScreenY1 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 5, SurveyCalculator.ScreenY1 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 6, SurveyCalculator.ScreenY2 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 5, SurveyCalculator.ScreenY2 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 1, SurveyCalculator.ScreenY1 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 1, SurveyCalculator.ScreenY2 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
					End If
					If SurveyCalculator.ShowTraverseNames = 1 Then
						gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.TraverseLabelDx(RoundingModule.SharedLoopI), SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.TraverseLabelDy(RoundingModule.SharedLoopI), SurveyCalculator.CenterStringFormat)
					End If
				Next
				' Only the last point's screen position is needed here, because the loop labelled
				' every point before it.
				SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TraverseEast(RoundingModule.TraverseCount - 1) - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TraverseNorth(RoundingModule.TraverseCount - 1) - SurveyCalculator.ViewBottomN))
				If SurveyCalculator.ShowTraverseNames = 1 Then
					' As in the closed traverse, SharedLoopI equals TraverseCount - 1 here, so this draws
					' the last point's label next to the last point.
					gr.DrawString(RoundingModule.TraverseNames(RoundingModule.SharedLoopI), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.TraverseLabelDx(RoundingModule.TraverseCount - 1), SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.TraverseLabelDy(RoundingModule.TraverseCount - 1), SurveyCalculator.CenterStringFormat)
				End If
			End If
		End If

		' radial shots
		If RoundingModule.SideShotStationCount > 0 Then
			' Each radial shot draws a line from its station to the shot point. Stations run from
			' 1 to SideShotStationCount and shots from 0.
			For RoundingModule.SharedLoopJ = 1 To RoundingModule.SideShotStationCount
				For RoundingModule.SharedLoopI = 0 To RoundingModule.ShotsPerStation(RoundingModule.SharedLoopJ) - 1
					SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.SideShotStationEast(RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.SideShotStationNorth(RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
					SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.SideShotEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.SideShotNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
					' Radial lines and markers share ShowTraverseLines with the traverse, so one
					' setting hides or shows both.
					If SurveyCalculator.ShowTraverseLines = 1 Then
						gr.DrawLine(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 6, SurveyCalculator.ScreenY1 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 5, SurveyCalculator.ScreenY1 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 6, SurveyCalculator.ScreenY2 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 5, SurveyCalculator.ScreenY2 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 1, SurveyCalculator.ScreenY1 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 1, SurveyCalculator.ScreenY2 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
					End If
					' With no traverse point present, the station gets its own marker and name
					' here. Otherwise the station's marker and label come only from the traverse
					' drawing.
					If RoundingModule.TraverseCount < 1 Then
						If SurveyCalculator.ShowTraverseLines = 1 Then
							gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 6, SurveyCalculator.ScreenY1 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
							gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 5, SurveyCalculator.ScreenY1 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
							gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX1 - PixelScale * 1, SurveyCalculator.ScreenY1 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
						End If
						If SurveyCalculator.ShowTraverseNames = 1 Then
							' The station name is drawn once for every shot of that station,
							' always at the fixed 10 unit offset, so the copies land on top of
							' each other.
							gr.DrawString(RoundingModule.SideShotStationNames(RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX1 + PixelScale * 10, SurveyCalculator.ScreenY1 + PixelScale * 10, SurveyCalculator.CenterStringFormat)
						End If
					End If
					If SurveyCalculator.ShowTraverseNames = 1 Then
						' Shot labels use per-shot offsets from SideShotLabelDx and
						' SideShotLabelDy, indexed by shot and station like the coordinates.
						gr.DrawString(RoundingModule.SideShotNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularFont, SurveyCalculator.BlueBrush, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.SideShotLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.SideShotLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
					End If
				Next
			Next
		End If
		' The shared pen is switched to dashes just before the tie lines use it. The setting stays
		' on the pen after this paint.
		SurveyCalculator.BluePenThin.DashStyle = DashStyle.Dash

		' detail points
		If RoundingModule.TieSetupCount > 0 Then
			For RoundingModule.SharedLoopJ = 1 To RoundingModule.TieSetupCount
				For RoundingModule.SharedLoopI = 0 To RoundingModule.TiesPerSetup(RoundingModule.SharedLoopJ) - 1
					' Detail point i of group j sits in column j of MarkerEast and MarkerNorth,
					' the same layout the bounds step read.
					SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.MarkerEast(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.MarkerNorth(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
					' check_detail_minute_tenthsecond set to 1 draws a black ring around each
					' detail point. The label below is controlled separately by
					' check_detail_second_tenthsecond.
					If SurveyCalculator.check_detail_minute_tenthsecond = 1 Then
						gr.DrawEllipse(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1 - PixelScale * 3, SurveyCalculator.ScreenY1 - PixelScale * 3, PixelScale * 7, PixelScale * 7)
					End If
					' A name containing a dash is drawn on two lines, split at its first dash. For
					' example, "A-12" draws "A" at the label offset and "12" one line below it.
					If SurveyCalculator.check_detail_second_tenthsecond = 1 Then
						currentChar = ""
						charIndex = 1
						firstPart = ""
						secondPart = ""
						found = False
						' The scan walks one character at a time with the 1-based Mid. Past the
						' end of the string Mid returns "", so the length check is what stops the
						' loop when there is no dash.
						Do While currentChar <> "-"
							currentChar = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), charIndex, 1)
							If currentChar = "-" Then
								dashPos = charIndex
								found = True
								Exit Do
							End If
							' For example, with "AB", positions 1 and 2 are read, then position 3
							' gives "" and 3 > 2 ends the loop with found still False, so the
							' whole name is drawn on one line.
							If charIndex > Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) Then Exit Do
							charIndex += 1
						Loop
						If found Then
							' Substring counts from 0 while dashPos counts from 1, so a length of
							' dashPos − 1 takes exactly the characters before the dash. For "-X",
							' firstPart is "".
							firstPart = RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ).Substring(0, dashPos - 1)
							' secondPart takes everything after the dash. A name ending in a dash
							' gives "" as its second line.
							secondPart = Mid(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), dashPos + 1, Len(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ)) - dashPos)
							gr.DrawString(firstPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
							' The second line sits 10 units lower and 1 unit to the left of the
							' first, both scaled by PixelScale.
							gr.DrawString(secondPart, SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - PixelScale * 1, SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) + PixelScale * 10, SurveyCalculator.CenterStringFormat)
						Else
							gr.DrawString(RoundingModule.MarkerNames(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TahomaRegularSmall, SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.MarkerLabelDx(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.MarkerLabelDy(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.CenterStringFormat)
						End If
					End If
					' Every detail point in group SharedLoopJ is joined to that group's station at
					' TieStationEast and TieStationNorth.
					SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (RoundingModule.TieStationEast(RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
					SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (RoundingModule.TieStationNorth(RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
					If SurveyCalculator.ShowTieLines = 1 Then
						' The dashed tie line is drawn after the ring at the detail point, so it
						' crosses that ring. The small white disc drawn next then covers the
						' line's end at the point.
						gr.DrawLine(SurveyCalculator.BluePenThin, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
						' The group station gets the same ring, white disc and centre square as a
						' traverse point. It is redrawn once for every detail point in its group.
						gr.DrawEllipse(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 6, SurveyCalculator.ScreenY2 - PixelScale * 6, PixelScale * 10, PixelScale * 10)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 5, SurveyCalculator.ScreenY2 - PixelScale * 5, PixelScale * 8, PixelScale * 8)
						gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 4, PixelScale * 4)
						gr.DrawRectangle(SurveyCalculator.BluePen, SurveyCalculator.ScreenX2 - PixelScale * 1, SurveyCalculator.ScreenY2 - PixelScale * 1, PixelScale * 1, PixelScale * 1)
					End If
				Next
			Next
		End If

		' The total parcel overlay is drawn only while menuTotal is checked. Parcels run from 1 to
		' TotalParcelCount, and only those whose TotalActive is 1 are drawn.
		If menuTotal.Checked Then
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.TotalParcelCount
				If SurveyCalculator.TotalActive(RoundingModule.SharedLoopI) = 1 Then
					' A two-vertex parcel is drawn as a single segment. Three or more vertices
					' take the per-segment loop below, and fewer than two draw no lines.
					If SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) = 2 Then
						' The segment is drawn only when both coordinates of vertex 2 are
						' non-zero, so a vertex lying exactly on a zero east or north line is
						' skipped.
						If SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewBottomN))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewBottomN))
							' check_tenthsecond gates all parcel line and label drawing in the
							' three overlays.
							If SurveyCalculator.check_tenthsecond = 1 Then
								' A parcel with TotalArea 0 is drawn in heavy magenta, and any
								' other area in heavy black.
								If SurveyCalculator.TotalArea(RoundingModule.SharedLoopI) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) > 2 Then
						' Segments join vertex j to j + 1 for j from 1 to count − 1. No segment
						' runs from the last vertex back to the first, so an outline closes only
						' if its last vertex repeats the first.
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.TotalVertexCount(RoundingModule.SharedLoopI) - 1
							' Only the far end of each segment is tested for zero coordinates. The
							' near end was already tested as the far end of the previous segment,
							' except for vertex 1.
							If SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewBottomN))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.TotalArea(RoundingModule.SharedLoopI) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
										' The bearing from the segment's first vertex to its
										' second decides which way the red copy is shifted. A
										' reversed vertex order therefore shifts it to the other
										' side.
										GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.TotalVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.TotalVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
										' The red copy is offset by PixelScale times the OffsetX and OffsetY that
										' GetQuadrantSigns sets from the segment's bearing. The
										' white dots drawn next cover the vertices on top of both
										' lines.
										gr.DrawLine(SurveyCalculator.RedPen, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.OffsetY)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 2, SurveyCalculator.ScreenY2 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
									Else
										' A zero-area parcel draws its segments in plain heavy
										' magenta, with no red copy and no white vertex dots.
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					' A non-zero TotalLabelE marks a parcel label position, drawn as a 4 unit
					' black square. An east value of exactly 0 draws no square.
					If SurveyCalculator.TotalLabelE(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalLabelE(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.TotalLabelN(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.BlackBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 4, PixelScale * 4)
						End If
					End If
				End If
			Next
		End If

		' The separate-parcel overlay follows the same layout as the total overlay, but its offset
		' lines are green and its label squares are green.
		If mnBuatPlangSeparate.Checked Then
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.SeparateParcelCount
				If SurveyCalculator.SeparateActive(RoundingModule.SharedLoopI) = 1 Then
					If SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) = 2 Then
						' As in the total overlay, the two-vertex segment is drawn only when both
						' coordinates of vertex 2 are non-zero.
						If SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewBottomN))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewBottomN))
							If SurveyCalculator.check_tenthsecond = 1 Then
								' SeparateArea 0 draws heavy magenta without any offset.
								If SurveyCalculator.SeparateArea(RoundingModule.SharedLoopI) = 0 Then
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									' With only two vertices and a non-zero SeparateArea, only the green
									' offset line is drawn, with no black base line.
									GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 1), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, 2), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, 2)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
									gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.OffsetY)
								End If
							End If
						End If
					ElseIf SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) > 2 Then
						' Each segment of a separate parcel may take a different offset side,
						' chosen per segment by the edge tests below.
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.SeparateVertexCount(RoundingModule.SharedLoopI) - 1
							If SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewBottomN))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.SeparateArea(RoundingModule.SharedLoopI) <> 0 Then
										' Both flags are reset before each segment's tests, so a
										' value left by the previous segment cannot carry over if
										' a test leaves its flag unchanged.
										SurveyCalculator.InsideFlag = 0
										SurveyCalculator.BoundaryFlag = 0
										' TestTotalParcelEdge receives the segment's two end
										' points and InsideFlag, and its result picks between the
										' two branches below.
										TestTotalParcelEdge(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.InsideFlag)
										' When InsideFlag is 1, only the green offset line is drawn, with
										' the alternate signs. Otherwise the black base line is
										' drawn first.
										If SurveyCalculator.InsideFlag = 1 Then
											' When InsideFlag is 1, only the alternate signs are
											' set here. The green line after the If uses them, and
											' no black base line is drawn.
											GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
										Else
											' The black base line is drawn before the second edge
											' test, so it lies underneath the green offset copy.
											gr.DrawLine(SurveyCalculator.BlackPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
											' TestSeparateParcelEdge also receives the parcel
											' number, narrowed to Short, and reports through
											' BoundaryFlag, which picks the sign routine below.
											TestSeparateParcelEdge(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), CShort(RoundingModule.SharedLoopI), SurveyCalculator.BoundaryFlag)
											' For BoundaryFlag other than 0 or 1, OffsetX and OffsetY keep the values
											' left by the previous call.
											If SurveyCalculator.BoundaryFlag = 0 Then
												GetQuadrantSigns(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
											ElseIf SurveyCalculator.BoundaryFlag = 1 Then
												GetQuadrantSignsAlt(SurveyCalculator.CalculateBearing(SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ), SurveyCalculator.SeparateVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1), SurveyCalculator.SeparateVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1)), SurveyCalculator.OffsetX, SurveyCalculator.OffsetY)
											End If
										End If
										' The green offset line is drawn in both branches, shifted
										' by PixelScale times whichever OffsetX and OffsetY are
										' current.
										gr.DrawLine(SurveyCalculator.GreenPen, SurveyCalculator.ScreenX1 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY1 + PixelScale * SurveyCalculator.OffsetY, SurveyCalculator.ScreenX2 + PixelScale * SurveyCalculator.OffsetX, SurveyCalculator.ScreenY2 + PixelScale * SurveyCalculator.OffsetY)
										' The white dots cover both vertices, hiding where the
										' black and green lines meet at each corner.
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 2, SurveyCalculator.ScreenY2 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
									Else
										' A zero-area separate parcel draws its segments in heavy
										' magenta, with no edge tests.
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					If SurveyCalculator.SeparateLabelE(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateLabelE(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SeparateLabelN(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
						If SurveyCalculator.check_tenthsecond = 1 Then
							' A non-zero SeparateLabelE draws a green label square.
							gr.FillRectangle(SurveyCalculator.GreenBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 4, PixelScale * 4)
						End If
					End If
				End If
			Next
		End If

		' The remaining-parcel overlay draws only thick black or heavy magenta lines, with no
		' offset copy, and marks its label with a red square.
		If mnBuatPlangRamim.Checked Then
			For RoundingModule.SharedLoopI = 1 To SurveyCalculator.RemainParcelCount
				If SurveyCalculator.RemainActive(RoundingModule.SharedLoopI) = 1 Then
					If SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) = 2 Then
						If SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 2) <> 0 And SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 2) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 1) - SurveyCalculator.ViewBottomN))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, 2) - SurveyCalculator.ViewBottomN))
							If SurveyCalculator.check_tenthsecond = 1 Then
								' The two-vertex case draws thick black for a non-zero RemainArea
								' and heavy magenta for 0, the same colour rule as the other
								' overlays.
								If SurveyCalculator.RemainArea(RoundingModule.SharedLoopI) <> 0 Then
									gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								Else
									gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
								End If
							End If
						End If
					ElseIf SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) > 2 Then
						' Segments join consecutive vertices from 1 to RemainVertexCount, with the
						' same zero check on the far end as the other overlays.
						For RoundingModule.SharedLoopJ = 1 To SurveyCalculator.RemainVertexCount(RoundingModule.SharedLoopI) - 1
							If SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 And SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) <> 0 Then
								SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ) - SurveyCalculator.ViewBottomN))
								SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexE(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewLeftE))
								SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainVertexN(RoundingModule.SharedLoopI, RoundingModule.SharedLoopJ + 1) - SurveyCalculator.ViewBottomN))
								If SurveyCalculator.check_tenthsecond = 1 Then
									If SurveyCalculator.RemainArea(RoundingModule.SharedLoopI) <> 0 Then
										gr.DrawLine(SurveyCalculator.BlackPenThick, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
										' The white dots are drawn only in the multi-vertex case.
										' A two-vertex remaining parcel shows its line ends
										' uncovered.
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX2 - PixelScale * 2, SurveyCalculator.ScreenY2 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
										gr.FillEllipse(SurveyCalculator.WhiteBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 5, PixelScale * 5)
									Else
										gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
									End If
								End If
							End If
						Next
					End If
					' A non-zero RemainLabelE draws a red label square.
					If SurveyCalculator.RemainLabelE(RoundingModule.SharedLoopI) <> 0 Then
						SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainLabelE(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
						SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.RemainLabelN(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
						If SurveyCalculator.check_tenthsecond = 1 Then
							gr.FillRectangle(SurveyCalculator.RedBrush, SurveyCalculator.ScreenX1 - PixelScale * 2, SurveyCalculator.ScreenY1 - PixelScale * 2, PixelScale * 4, PixelScale * 4)
						End If
					End If
				End If
			Next
		End If

		' point markers and query lines
		If SurveyCalculator.CurrentCommand = "ask" Then
			' Only visible step controls are moved. A hidden one keeps its last location, and the
			' overlap test for picAskStep3 still compares against it.
			If picAskStep1.Visible Then
				If SurveyCalculator.AngleSign0 = 1 Or SurveyCalculator.AngleSign0 = 0 Then
					' The -20 sits inside the ZoomFactor factor, so the vertical offset scales with zoom:
					' -24 pixels at ZoomFactor 1.2. The -34 and +20 horizontal offsets are fixed pixels. A
					' flag of 0 or 1 puts the control to the left of its point, and any other
					' value puts it to the right.
					leftPosA = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE0 - SurveyCalculator.ViewLeftE)) - 34, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN0 - SurveyCalculator.ViewBottomN) - 20))
					picAskStep1.Location = leftPosA
				Else
					rightPosA = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE0 - SurveyCalculator.ViewLeftE)) + 20, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN0 - SurveyCalculator.ViewBottomN) - 20))
					picAskStep1.Location = rightPosA
				End If
			End If
			' picAskStep2 follows the same left or right rule, using AngleSign1 and the point at
			' AngleE1 and AngleN1.
			If picAskStep2.Visible Then
				If SurveyCalculator.AngleSign1 = 1 Or SurveyCalculator.AngleSign1 = 0 Then
					leftPosB = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE1 - SurveyCalculator.ViewLeftE)) - 34, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN1 - SurveyCalculator.ViewBottomN) - 20))
					picAskStep2.Location = leftPosB
				Else
					rightPosB = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE1 - SurveyCalculator.ViewLeftE)) + 20, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN1 - SurveyCalculator.ViewBottomN) - 20))
					picAskStep2.Location = rightPosB
				End If
			End If
			' picAskStep3 uses AngleSign2 and the point at AngleE2 and AngleN2, and also checks
			' for overlap with the other two controls.
			If picAskStep3.Visible Then
				If SurveyCalculator.AngleSign2 = 1 Or SurveyCalculator.AngleSign2 = 0 Then
					leftPosC = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE2 - SurveyCalculator.ViewLeftE)) - 34, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN2 - SurveyCalculator.ViewBottomN) - 20))
					' When picAskStep3 would land exactly on picAskStep2's or picAskStep1's location, it moves down 30 units,
					' from -20 to +10, inside the ZoomFactor factor. Only an exact integer match of the two
					' points triggers this.
					If picAskStep2.Location = leftPosC Or picAskStep1.Location = leftPosC Then
						leftPosC = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE2 - SurveyCalculator.ViewLeftE)) - 34, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN2 - SurveyCalculator.ViewBottomN) + 10))
					End If
					picAskStep3.Location = leftPosC
				Else
					rightPosC = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE2 - SurveyCalculator.ViewLeftE)) + 20, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN2 - SurveyCalculator.ViewBottomN) - 20))
					' The right-side placement uses the same overlap check as the left side.
					If picAskStep2.Location = rightPosC Or picAskStep1.Location = rightPosC Then
						rightPosC = New Point(SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE2 - SurveyCalculator.ViewLeftE)) + 20, SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN2 - SurveyCalculator.ViewBottomN) + 10))
					End If
					picAskStep3.Location = rightPosC
				End If
			End If
			' The line from point 0 to point 1 is drawn only when none of its four coordinates
			' equals -9999.999.
			If SurveyCalculator.AngleE0 <> -9999.999 And SurveyCalculator.AngleN0 <> -9999.999 And SurveyCalculator.AngleE1 <> -9999.999 And SurveyCalculator.AngleN1 <> -9999.999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE0 - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN0 - SurveyCalculator.ViewBottomN))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE1 - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN1 - SurveyCalculator.ViewBottomN))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
				' Both step controls involved in the line are sent to the back of the z-order on
				' every paint that draws it.
				picAskStep1.SendToBack()
				picAskStep2.SendToBack()
			End If
			' A second line joins point 0 to point 2, under the same -9999.999 check, so up to two
			' lines can meet at point 0.
			If SurveyCalculator.AngleE0 <> -9999.999 And SurveyCalculator.AngleN0 <> -9999.999 And SurveyCalculator.AngleE2 <> -9999.999 And SurveyCalculator.AngleN2 <> -9999.999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE0 - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN0 - SurveyCalculator.ViewBottomN))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleE2 - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AngleN2 - SurveyCalculator.ViewBottomN))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
				picAskStep1.SendToBack()
				picAskStep3.SendToBack()
			End If
		End If

		' For "askdistaz", one heavy magenta line joins the From point to the To point.
		If SurveyCalculator.CurrentCommand = "askdistaz" Then
			' Only the To point is compared with -9999.999999. The From coordinates are used as
			' they stand.
			If SurveyCalculator.AskToE <> -9999.999999 And SurveyCalculator.AskToN <> -9999.999999 Then
				SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AskFromE - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AskFromN - SurveyCalculator.ViewBottomN))
				SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.AskToE - SurveyCalculator.ViewLeftE))
				SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.AskToN - SurveyCalculator.ViewBottomN))
				gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
			End If
		End If

		' These counters are passed to DrawPoints less one, together with the column they use. KnownPointCount
		' below is passed unchanged, matching the 1 To KnownPointCount loop over column 50 in the bounds step.
		If SurveyCalculator.PlacedPointCount > 1 Then DrawPoints(gr, SurveyCalculator.PlacedPointCount - 1, 59)
		' Each point set passes its own number to DrawPoints, from 59 down to 51, while the stored
		' points use 50, the column read from MarkerEast above. These sets are drawn after the
		' lines and overlays, so their markers sit on top.
		If SurveyCalculator.PerpPointCount > 1 Then DrawPoints(gr, SurveyCalculator.PerpPointCount - 1, 58)
		If SurveyCalculator.AngDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.AngDistPointCount - 1, 57)
		If SurveyCalculator.AzDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.AzDistPointCount - 1, 56)
		If SurveyCalculator.DistDistPointCount > 1 Then DrawPoints(gr, SurveyCalculator.DistDistPointCount - 1, 55)
		If SurveyCalculator.SplitOnePointCount > 1 Then DrawPoints(gr, SurveyCalculator.SplitOnePointCount - 1, 54)
		If SurveyCalculator.SplitTwoPointCount > 1 Then DrawPoints(gr, SurveyCalculator.SplitTwoPointCount - 1, 53)

		' Step lines are drawn only for the "1p" and "2p" commands, and always after the point
		' sets above.
		Select Case SurveyCalculator.CurrentCommand
			Case "1p"
				If picStepMarker.Visible Then
					' The "1p" mode walks SlotE and SlotN up to OnePointSlot, while "2p" walks the same arrays up
					' to TwoPointSlot. Both draw only while picStepMarker is visible.
					For RoundingModule.SharedLoopI = 1 To SurveyCalculator.OnePointSlot - 1
						' Slot i + 1 is skipped when either of its coordinates is 0. A slot not
						' yet filled therefore ends the visible chain without drawing a line back
						' toward the origin.
						If SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewBottomN))
							' Segments that move no more than 1 pixel on both axes are left out.
							' For example, two slots 0.5 pixel apart draw nothing, while a 2 pixel
							' gap on either axis draws a line.
							If Math.Abs(SurveyCalculator.ScreenX1 - SurveyCalculator.ScreenX2) > 1 Or Math.Abs(SurveyCalculator.ScreenY1 - SurveyCalculator.ScreenY2) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
							End If
						End If
					Next
				End If
			Case "2p"
				If picStepMarker.Visible Then
					' "2p" reads the same SlotE and SlotN arrays, but only up to TwoPointSlot.
					For RoundingModule.SharedLoopI = 1 To SurveyCalculator.TwoPointSlot - 1
						If SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) <> 0 And SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) <> 0 Then
							SurveyCalculator.ScreenX1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY1 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI) - SurveyCalculator.ViewBottomN))
							SurveyCalculator.ScreenX2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Width / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotE(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewLeftE))
							SurveyCalculator.ScreenY2 = SurveyCalculator.ZoomFactor * (Me.CanvasPicture.Height - Me.CanvasPicture.Height / SurveyCalculator.ViewSpan * (SurveyCalculator.SlotN(RoundingModule.SharedLoopI + 1) - SurveyCalculator.ViewBottomN))
							If Math.Abs(SurveyCalculator.ScreenX1 - SurveyCalculator.ScreenX2) > 1 Or Math.Abs(SurveyCalculator.ScreenY1 - SurveyCalculator.ScreenY2) > 1 Then
								gr.DrawLine(SurveyCalculator.MagentaPenHeavy, SurveyCalculator.ScreenX1, SurveyCalculator.ScreenY1, SurveyCalculator.ScreenX2, SurveyCalculator.ScreenY2)
							End If
						End If
					Next
				End If
		End Select

		' The interval, walk and stored point sets are drawn last, on top of the "1p" and "2p"
		' step lines.
		If SurveyCalculator.IntervalPointCount > 1 Then DrawPoints(gr, SurveyCalculator.IntervalPointCount - 1, 52)
		If SurveyCalculator.WalkPointCount > 1 Then DrawPoints(gr, SurveyCalculator.WalkPointCount - 1, 51)
		' KnownPointCount is passed without subtracting 1, unlike the other counts, and one stored
		' point is enough to draw.
		If SurveyCalculator.KnownPointCount > 0 Then DrawPoints(gr, SurveyCalculator.KnownPointCount, 50)
		' The finished image is copied to the form at its top-left corner in a single call, so the
		' whole frame appears at once.
		e.Graphics.DrawImage(MapBitmap, 0, 0)
		' Only the bitmap's Graphics is disposed. MapBitmap itself is kept for the next paint.
		gr.Dispose()
	End Sub

End Class
