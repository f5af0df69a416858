' Module-wide drawing resources and survey state, plus the helper functions that read and format
' that state. The helpers look up a traverse point by name, compute a grid bearing from two
' points, and convert between decimal degrees and a D.MMSS number. They convert land areas between
' square metres, decimal rai and a packed R.NWW rai-ngan-square-wa number, and check whether a
' marker name is already in use. Two functions build a digit string from per-character weights
' looked up in GetCharValue and GetSymbolValue. Every field is Public in a Module, so any form can
' read or change it, and the comments on each group record which forms set and read it.
Imports xb9d8bb5e6df032aa

Friend Module SurveyCalculator
    ''' <summary>
    ''' Shared pens, created once and never disposed here. Widths are in the units of whichever
    ''' Graphics draws with them, so the same pen can look different on screen and in print.
    ''' </summary>
    Public BlackPenThick As New Pen(Color.Black, 2)
    Public BlackPenThin As New Pen(Color.Black, 0.4)
    Public GrayPen As New Pen(Color.Gray, 3.2)
    Public BlackPenHeavy As New Pen(Color.Black, 4)
    Public BluePen As New Pen(Color.Blue, 2)
    Public RedPen As New Pen(Color.Red, 2)
    Public GreenPen As New Pen(Color.Green, 2)
    Public MagentaPenWide As New Pen(Color.Magenta, 6)
    Public MagentaPen As New Pen(Color.Magenta, 2)
    Public IndianRedPen As New Pen(Color.IndianRed, 4)
    Public MagentaPenHeavy As New Pen(Color.Magenta, 4)
    Public BluePenThin As New Pen(Color.Blue, 1)
    ''' <summary>
    ''' Shared fonts, built by family name. If the "tahoma" family is not installed, GDI+
    ''' substitutes another family rather than failing.
    ''' </summary>
    Public TahomaBoldSmall As New Font("tahoma", 8, FontStyle.Bold)
    Public TahomaBoldFont As New Font("tahoma", 9, FontStyle.Bold)
    Public TahomaRegularFont As New Font("tahoma", 9, FontStyle.Regular)
    ''' <summary>
    ''' Shared solid brushes for filled text and markers. They are shared by every drawing routine,
    ''' so changing one brush's Color changes it for all of them.
    ''' </summary>
    Public BlueBrush As New SolidBrush(Color.Blue)
    Public TahomaRegularSmall As New Font("tahoma", 8, FontStyle.Regular)
    Public TahomaRegularTiny As New Font("tahoma", 7, FontStyle.Regular)
    Public BlackBrush As New SolidBrush(Color.Black)
    Public GreenBrush As New SolidBrush(Color.Green)
    Public WhiteBrush As New SolidBrush(Color.White)
    Public RedBrush As New SolidBrush(Color.Red)
    ''' <summary>
    ''' Created with default settings; nothing here sets alignment, so whatever centres or
    ''' left-aligns them has to do it before first use.
    ''' </summary>
    Public CenterStringFormat As New StringFormat
    Public LeftStringFormat As New StringFormat
    ''' <summary>
    ''' Text that holds status messages.
    ''' </summary>
    Public StatusText As String
    ''' <summary>
    ''' Starts as "0.000", so a readout bound to it shows three decimals before anything is
    ''' computed.
    ''' </summary>
    Public DisplayText As String = "0.000"
    Public DefaultPenState As Short = 1
    ''' <summary>
    ''' Rai-ngan-wa text in the "R-N-WW" form, overwritten by every FormatLandArea call. For
    ''' example, 2000 m² gives "1-1-00".
    ''' </summary>
    Public AreaDashText As String

    ''' <summary>
    ''' Counts of the points made by each point command. MarkerNameExists pairs them with the marker
    ''' columns: Known→50, Walk→51, Interval→52, SplitTwo→53, SplitOne→54, DistDist→55, AzDist→56,
    ''' AngDist→57, Perp→58, Placed→59.
    ''' </summary>
    Public KnownPointCount As Integer
    Public WalkPointCount As Integer
    Public IntervalPointCount As Integer
    Public SplitTwoPointCount As Integer
    Public SplitOnePointCount As Integer
    Public DistDistPointCount As Integer
    Public AzDistPointCount As Integer
    Public AngDistPointCount As Integer
    Public PerpPointCount As Integer
    Public PlacedPointCount As Integer

    Public Const IoctlHalGetDeviceId As Integer = &H1010054
    Public Const ErrorNotSupported As Integer = 50
    Public Const ErrorInsufficientBuffer As Integer = 122

    ''' <summary>
    ''' Linear search of TraverseNames from index 0 to TraverseCount−1 for an exact match of key.
    ''' The first match wins, so a duplicate name later in the list is never found. On a hit, index,
    ''' north and east are written and True is returned. On a miss, the ByRef outputs keep their old
    ''' values and False is returned.
    ''' </summary>
    Public Function FindTraversePoint(ByVal key As String, ByRef index As Integer, ByRef north As Double, ByRef east As Double) As Boolean
        Dim position As Integer
        ' The loop variable is declared outside the For, so after a full pass with no Exit it
        ' holds TraverseCount+1. The test below relies on that to tell a miss from a hit.
        For position = 1 To RoundingModule.TraverseCount
            If RoundingModule.TraverseNames(position - 1) = key Then Exit For
        Next
        ' With TraverseCount = 0 the loop body never runs and position is 1, so 1 <= 0 is False
        ' and the call reports a miss.
        If position <= RoundingModule.TraverseCount Then
            index = position - 1 'มีคืนจ้า
            north = RoundingModule.TraverseNorth(index)
            east = RoundingModule.TraverseEast(index) : Return True
        Else
            Return False 'ไม่มีจ้า
        End If
    End Function

    ''' <summary>
    ''' Builds a digit string from two weighted sums. sumA sums GetSymbolValue over the characters
    ''' of key, and sumB sums GetCharValue over the characters of text. Each character's weight is
    ''' multiplied by its 1-based position, so reordering characters changes the result. offset
    ''' shifts sumA by 288·offset and sumB by −offset.
    ''' </summary>
    Public Function ComputeCode(ByVal offset As Integer, ByVal text As String, ByVal key As String) As String
        Dim textLength As Long = Len(text), keyLength As Long, position As Long
        Dim sumA As Long, sumB As Long = 0
        keyLength = Len(key)
        ' Starting constant of the key sum. ComputeStringCode uses a different start (52367), so
        ' the two functions give different codes for the same text.
        sumA = 5742
        ' Mid is 1-based, hence the loop from 1. Each step adds position × weight; for example,
        ' the third character adds 3 × its GetSymbolValue.
        For position = 1 To keyLength
            sumA += position * GetSymbolValue(Mid(key, position, 1))
        Next
        For position = 1 To textLength
            sumB += position * GetCharValue(Mid(text, position, 1))
        Next
        ' The constants fold into two totals: sumA gains 288·offset + 88028622 and sumB gains
        ' 1070407153 − offset.
        sumA = sumA + offset * 288 + 24 + 86793120 + 1235478
        sumB = sumB - offset + 4440 + 35 + 234 + 1070402444
        ' The result is the text of |sumA+sumB−52| followed directly by the text of
        ' |sumA−sumB+51|, with no separator. The split point between the two numbers can only be
        ' recovered by recomputing them.
        Return Math.Abs(CDbl(sumB + sumA - 52)) & Math.Abs(CDbl(sumA - sumB + 51))
    End Function

    ''' <summary>
    ''' Maps one character to its weight for the text sums. Cases are tried in order and the first
    ''' equal string wins. Several different cases share a value (5696541 and 12536541 each appear
    ''' twice). Any string not listed, including a string longer than one character, falls to Case
    ''' Else.
    ''' </summary>
    Public Function GetCharValue(ByVal character As String) As Long
        Select Case character
            Case ResourceStrings.GetString("", 435145595) : Return 114581
            Case ResourceStrings.GetString("", 1640176198) : Return 2545851
            Case ResourceStrings.GetString("", 1450898661) : Return 33551
            Case ResourceStrings.GetString("", 305844631) : Return 47751
            Case ResourceStrings.GetString("", 68990034) : Return 5698561
            Case ResourceStrings.GetString("", 197020589) : Return 6956461
            Case ResourceStrings.GetString("", 866934812) : Return 5879791
            Case ResourceStrings.GetString("", 365925153) : Return 6547651
            Case ResourceStrings.GetString("", 1339206825) : Return 7879871
            Case ResourceStrings.GetString("", 165811814) : Return 8974651
            Case ResourceStrings.GetString("", 1227108503) : Return 9645651
            Case ResourceStrings.GetString("", 1129753945) : Return 1114641
            Case ResourceStrings.GetString("", 1812543535) : Return 12464781
            Case ResourceStrings.GetString("", 686958090) : Return 1356451
            Case ResourceStrings.GetString("", 252747305) : Return 5894561
            Case ResourceStrings.GetString("", 1551690842) : Return 5696541
            Case ResourceStrings.GetString("", 785690002) : Return 65946461
            Case ResourceStrings.GetString("", 1624659141) : Return 6534651
            Case ResourceStrings.GetString("", 1874591040) : Return 6396451
            Case ResourceStrings.GetString("", 232648174) : Return 59865661
            Case ResourceStrings.GetString("", 23008483) : Return 7896551
            Case ResourceStrings.GetString("", 670589052) : Return 96365451
            Case ResourceStrings.GetString("", 916387431) : Return 7012441
            Case ResourceStrings.GetString("", 351851193) : Return 5896641
            Case ResourceStrings.GetString("", 891398603) : Return 12536541
            Case ResourceStrings.GetString("", 881888889) : Return 69325461
            Case ResourceStrings.GetString("", 2073462195) : Return 25464551
            Case ResourceStrings.GetString("", 1858623461) : Return 3656641
            Case ResourceStrings.GetString("", 1710034182) : Return 6953651
            Case ResourceStrings.GetString("", 530187162) : Return 6935541
            Case ResourceStrings.GetString("", 1547280298) : Return 458541
            Case ResourceStrings.GetString("", 922580219) : Return 5696541
            Case ResourceStrings.GetString("", 523010578) : Return 693651
            Case ResourceStrings.GetString("", 1051776949) : Return 255261
            Case ResourceStrings.GetString("", 1134267353) : Return 69351
            ' "0", "/" and ":" are the only cases written as literals; every other case key comes
            ' from ResourceStrings at each call.
            Case "0" : Return 58962121
            Case ResourceStrings.GetString("", 522538878) : Return 118211
            Case ResourceStrings.GetString("", 1197048054) : Return 258121
            Case ResourceStrings.GetString("", 1534150249) : Return 338211
            Case ResourceStrings.GetString("", 1643020688) : Return 474121
            Case ResourceStrings.GetString("", 1524570327) : Return 564121
            Case ResourceStrings.GetString("", 1204142664) : Return 69421211
            Case ResourceStrings.GetString("", 1875035788) : Return 58421121
            Case ResourceStrings.GetString("", 329564723) : Return 65412121
            Case ResourceStrings.GetString("", 1326190928) : Return 78478981
            Case ResourceStrings.GetString("", 1124511964) : Return 89421121
            Case ResourceStrings.GetString("", 509819501) : Return 9645441
            Case ResourceStrings.GetString("", 947117777) : Return 11134561
            Case ResourceStrings.GetString("", 1891135797) : Return 12435441
            Case ResourceStrings.GetString("", 1113213709) : Return 13534551
            Case ResourceStrings.GetString("", 1953416758) : Return 58934781
            Case ResourceStrings.GetString("", 1237344531) : Return 56939881
            Case ResourceStrings.GetString("", 474219247) : Return 65938781
            Case ResourceStrings.GetString("", 1419988605) : Return 65329651
            Case ResourceStrings.GetString("", 1752095268) : Return 63925441
            Case ResourceStrings.GetString("", 547849057) : Return 59825441
            Case ResourceStrings.GetString("", 1569412948) : Return 78924561
            Case ResourceStrings.GetString("", 15231429) : Return 963278851
            Case ResourceStrings.GetString("", 500463068) : Return 70122541
            Case ResourceStrings.GetString("", 1839994880) : Return 58962641
            Case ResourceStrings.GetString("", 1840041277) : Return 1253254461
            Case ResourceStrings.GetString("", 1593560361) : Return 12536541
            Case "/" : Return 2698781
            Case ":" : Return 6963991
            ' Default weight for any character not matched above, so unknown characters still add
            ' position × 1253251 to the sum.
            Case Else : Return 1253251
        End Select
    End Function

    ''' <summary>
    ''' Weight table for the key sums, shaped like GetCharValue but with its own values and default.
    ''' Some values (4578412121 and 8899254461) exceed the Integer range, which is why the return
    ''' type and the callers' sums are Long.
    ''' </summary>
    Public Function GetSymbolValue(ByVal character As String) As Long
        Select Case character
            Case ResourceStrings.GetString("", 2020038866) : Return 334581
            Case ResourceStrings.GetString("", 1927253723) : Return 4445851
            Case ResourceStrings.GetString("", 1517376085) : Return 3355561
            Case ResourceStrings.GetString("", 871885926) : Return 4775451
            Case ResourceStrings.GetString("", 704582112) : Return 54788561
            Case ResourceStrings.GetString("", 256838694) : Return 659461
            Case ResourceStrings.GetString("", 2135319979) : Return 5858691
            Case ResourceStrings.GetString("", 1370384625) : Return 6123651
            Case ResourceStrings.GetString("", 1805541449) : Return 4569871
            Case ResourceStrings.GetString("", 1704868031) : Return 3214651
            Case ResourceStrings.GetString("", 178659042) : Return 789651
            Case ResourceStrings.GetString("", 419010747) : Return 5624641
            Case ResourceStrings.GetString("", 1634663167) : Return 4524781
            Case ResourceStrings.GetString("", 2042923969) : Return 478451
            Case ResourceStrings.GetString("", 952747861) : Return 5964561
            Case ResourceStrings.GetString("", 1540634690) : Return 8563541
            Case ResourceStrings.GetString("", 571506627) : Return 4123641
            Case ResourceStrings.GetString("", 1074034771) : Return 8964651
            Case ResourceStrings.GetString("", 869284488) : Return 5636451
            Case ResourceStrings.GetString("", 37129276) : Return 89635661
            Case ResourceStrings.GetString("", 998157057) : Return 8547551
            Case ResourceStrings.GetString("", 1308308266) : Return 1265451
            Case ResourceStrings.GetString("", 37043160) : Return 954241
            Case ResourceStrings.GetString("", 841657917) : Return 741261
            Case ResourceStrings.GetString("", 1882723435) : Return 624651
            Case ResourceStrings.GetString("", 395574451) : Return 7455461
            Case ResourceStrings.GetString("", 526936375) : Return 8964551
            Case ResourceStrings.GetString("", 481241836) : Return 4523641
            Case ResourceStrings.GetString("", 1048436179) : Return 86543651
            Case ResourceStrings.GetString("", 1177896501) : Return 32568551
            Case ResourceStrings.GetString("", 812898855) : Return 7856461
            Case ResourceStrings.GetString("", 585553972) : Return 52396541
            Case ResourceStrings.GetString("", 1876441606) : Return 456365781
            Case ResourceStrings.GetString("", 991688649) : Return 85695261
            Case ResourceStrings.GetString("", 370827357) : Return 69357451
            Case "0" : Return 45552121
            Case ResourceStrings.GetString("", 164262009) : Return 2356821
            Case ResourceStrings.GetString("", 357198764) : Return 14581821
            Case ResourceStrings.GetString("", 320171795) : Return 44482811
            Case ResourceStrings.GetString("", 1940309921) : Return 44474121
            Case ResourceStrings.GetString("", 447309263) : Return 5568921
            Case ResourceStrings.GetString("", 1386717061) : Return 69421211
            Case ResourceStrings.GetString("", 269791573) : Return 58421121
            Case ResourceStrings.GetString("", 748460247) : Return 4578412121
            Case ResourceStrings.GetString("", 1792840859) : Return 74547891
            Case ResourceStrings.GetString("", 1797462934) : Return 2561121
            Case ResourceStrings.GetString("", 18361547) : Return 41245441
            Case ResourceStrings.GetString("", 971494490) : Return 96334561
            Case ResourceStrings.GetString("", 1852027305) : Return 4585441
            Case ResourceStrings.GetString("", 655601876) : Return 74564551
            Case ResourceStrings.GetString("", 1560660939) : Return 56334781
            Case ResourceStrings.GetString("", 772660771) : Return 74539881
            Case ResourceStrings.GetString("", 55719174) : Return 98538781
            Case ResourceStrings.GetString("", 1775414259) : Return 777632971
            Case ResourceStrings.GetString("", 1965157249) : Return 8825441
            Case ResourceStrings.GetString("", 1402073895) : Return 5525441
            Case ResourceStrings.GetString("", 243382576) : Return 75554561
            Case ResourceStrings.GetString("", 2091515732) : Return 45278851
            Case ResourceStrings.GetString("", 1229084690) : Return 551822541
            Case ResourceStrings.GetString("", 1837547880) : Return 58962641
            Case ResourceStrings.GetString("", 497408386) : Return 8899254461
            Case ResourceStrings.GetString("", 1643555755) : Return 78996541
            Case "/" : Return 9698781
            Case ":" : Return 78563991
            ' Default weight for any character this table does not list.
            Case Else : Return 87883251
        End Select
    End Function

    ''' <summary>
    ''' Returns the direction from (x1,y1) to (x2,y2), measured from the +y axis turning toward +x.
    ''' Each sign pair of dx and dy picks one branch. For example, dx = 1 and dy = −1 give angle =
    ''' Atan(1) and land in the second branch, PiValue − Atan(1).
    ''' </summary>
    Public Function CalculateBearing(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim angle As Double, bearing As Double, dx As Double, dy As Double
        dx = x2 - x1
        dy = y2 - y1
        ' When dy = 0, the division gives +Infinity and Atan returns a finite value, but the axis
        ' branches below assign fixed results anyway. When both deltas are 0, the division gives
        ' NaN and no branch matches.
        angle = Math.Atan(Math.Abs(dx) / Math.Abs(dy))
        ' The four quadrant cases come first. The four cases after them handle a point lying
        ' straight along an axis, where Math.Sign returns 0.
        If Math.Sign(dx) = 1 And Math.Sign(dy) = 1 Then
            bearing = angle
        ElseIf Math.Sign(dx) = 1 And Math.Sign(dy) = -1 Then
            bearing = PiValue - angle
        ElseIf Math.Sign(dx) = -1 And Math.Sign(dy) = -1 Then
            bearing = PiValue + angle
        ElseIf Math.Sign(dx) = -1 And Math.Sign(dy) = 1 Then
            bearing = 2 * PiValue - angle
        ElseIf Math.Sign(dx) = 0 And Math.Sign(dy) = 1 Then
            bearing = 0
        ElseIf Math.Sign(dx) = 0 And Math.Sign(dy) = -1 Then
            bearing = PiValue
        ElseIf Math.Sign(dx) = 1 And Math.Sign(dy) = 0 Then
            bearing = PiValue / 2
        ElseIf Math.Sign(dx) = -1 And Math.Sign(dy) = 0 Then
            bearing = PiValue * 3 / 2
        End If
        ' If the two points coincide, no branch assigns bearing, so its default of 0 is returned.
        Return bearing
    End Function

    ''' <summary>
    ''' Turns decimal degrees into a D.MMSS string: whole degrees, then two minute digits and two
    ''' second digits after the point. For example, 10.5 gives 10° 30′ 0″, which is "10.3000".
    ''' </summary>
    Public Function FormatDegreesMinutes(ByVal value As Double) As String
        Dim degrees As Integer, minutes As Integer, seconds As Double
        ' Fix truncates toward zero, so the minutes and seconds come from the fractional part
        ' alone.
        degrees = Fix(value)
        minutes = Fix((value - degrees) * 60)
        seconds = ((value - degrees) * 60 - minutes) * 60
        ' Rounds seconds to one decimal through Format, and the string is converted back to Double
        ' on assignment. The rollover checks below test this rounded value.
        seconds = Format(seconds, "0.0")
        ' Carry checks. For example, 1.99999 gives minutes 59 and seconds 59.964, which rounds to
        ' 60.0. The branch below resets seconds to 0 and raises minutes to 60, then the minute
        ' check carries that into degrees 2, giving "2.0000".
        If seconds > 60 Then
            seconds = seconds - 60 : minutes = minutes + 1
        ElseIf seconds = 60 Then
            seconds = 0 : minutes = minutes + 1
        ElseIf Format(seconds, "00") = "60" Then
            seconds = 0 : minutes = minutes + 1
        End If
        If Format(minutes, "00") = "60" Then
            minutes = 0 : degrees = degrees + 1
        End If
        ' An exact zero input gets a fixed four-digit string instead of "0.0000" built from the
        ' parts.
        If value = 0 Then
            FormatDegreesMinutes = "0.0000"
        Else
            FormatDegreesMinutes = degrees & "." & Format(minutes, "00") & Format(seconds, "00")
        End If
    End Function

    ''' <summary>
    ''' Splits an area in square metres into rai (1600 m²), ngan (a quarter rai) and square wa (a
    ''' hundredth of a ngan). It stores the dash form in AreaDashText and returns a Thai phrase that
    ''' leaves out the zero parts.
    ''' </summary>
    Public Function FormatLandArea(ByVal area As Double) As String
        Dim rai As Integer, ngan As Integer, squareWa As Double
        ' For example, 2000 m²: 2000/1600 = 1.25 gives rai 1. Then 0.25 × 4 = 1 gives ngan 1, and
        ' (1 − 1) × 100 = 0 gives wa 0.
        rai = Fix(area / 1600)
        ngan = Fix((area / 1600 - rai) * 4)
        squareWa = ((area / 1600 - rai) * 4 - ngan) * 100
        ' A remainder just under a whole ngan shows as "100.00". For example, 1599.99 m² gives wa
        ' 99.9975; the check sets wa to 0 and moves it up as one more ngan.
        If Format(squareWa, "00.00") = "100.00" Then
            squareWa = 0 : ngan = ngan + 1
        End If
        ' The ngan text is compared with a ResourceStrings value; on a match ngan resets to 0 and
        ' rai goes up by one, the second carry step after the square-wa one.
        If Format(ngan, "0") = ResourceStrings.GetString("", 1325090930) Then
            ngan = 0 : rai = rai + 1
        End If
        ' Written before the phrase is chosen, so AreaDashText always matches this call even
        ' though only the returned phrase varies by case.
        AreaDashText = rai & "-" & ngan & "-" & Format(squareWa, "00")
        ' Each of the seven explicit cases names one pattern of zero and non-zero parts. Only the
        ' case where all three parts are non-zero reaches the final Else; for 2000 m² the second
        ' case returns "1 ไร่  1 งาน  ".
        If rai <> 0 And ngan = 0 And squareWa <> 0 Then
            FormatLandArea = rai & " ไร่  " & Format(squareWa, ResourceStrings.GetString("", 1625189022)) & " ตร.วา "
        ElseIf rai <> 0 And ngan <> 0 And squareWa = 0 Then
            FormatLandArea = rai & " ไร่  " & ngan & " งาน  "
        ElseIf rai = 0 And ngan <> 0 And squareWa <> 0 Then
            FormatLandArea = ngan & " งาน  " & Format(squareWa, ResourceStrings.GetString("", 1871708239)) & " ตร.วา  "
        ElseIf rai = 0 And ngan = 0 And squareWa <> 0 Then
            FormatLandArea = Format(squareWa, "0.00") & " ตร.วา  "
        ElseIf rai = 0 And ngan <> 0 And squareWa = 0 Then
            FormatLandArea = ngan & " งาน  "
        ElseIf rai <> 0 And ngan = 0 And squareWa = 0 Then
            FormatLandArea = rai & " ไร่  "
        ElseIf rai = 0 And ngan = 0 And squareWa = 0 Then
            FormatLandArea = Format(squareWa, "0") & " ตร.วา"
        Else
            FormatLandArea = rai & " ไร่  " & ngan & " งาน  " & Format(squareWa, "00") & " ตร.วา  "
        End If
    End Function

    ''' <summary>
    ''' Inverse of FormatDegreesMinutes: reads a D.MMSS number and returns decimal degrees. For
    ''' example, 10.3 gives 10 + 30/60 = 10.5.
    ''' </summary>
    Public Function DegreesMinutesToDecimal(ByVal value As Double) As Double
        Dim result As Double, minutes As Integer, minutesPart As Single, seconds As Single
        ' Stored as a Single, which rounds away a tiny Double error. For example, 10.29 gives
        ' 28.99999999999991 as a Double, which becomes 29 as a Single, so Fix below gives 29
        ' rather than 28.
        minutesPart = (value - Fix(value)) * 100
        minutes = Fix(minutesPart)
        ' The seconds are the two digits after the minutes. Any digits beyond them become
        ' fractional seconds, so 10.30305 gives 30.5 seconds.
        seconds = (value - Fix(value)) * 10000 - minutes * 100.0
        result = Fix(value) + minutes / 60 + seconds / 3600.0
        Return result
    End Function

    ''' <summary>
    ''' Turns decimal rai into the packed R.NWW number as text: whole rai, then one ngan digit, then
    ''' two square-wa digits. For example, 1.3 rai gives ngan Fix(1.2) = 1 and wa 20, so the result
    ''' is "1.120".
    ''' </summary>
    Public Function FormatRaiNganWaCode(ByVal value As Double) As String
        Dim rai As Integer, ngan As Integer, squareWa As Double
        rai = Fix(value)
        ngan = Fix((value - rai) * 4)
        squareWa = ((value - rai) * 4 - ngan) * 100
        ' Only an exact 100 carries here; unlike FormatLandArea, a value such as 99.999 is left
        ' for Format to round to "100".
        If squareWa = 100 Then
            squareWa = 0 : ngan = ngan + 1
        End If
        ' After the wa carry, four ngan make one rai, so ngan stays in 0 to 3 when the wa part is
        ' exact.
        If ngan = 4 Then
            ngan = 0 : rai = rai + 1
        End If
        ' Format "00" rounds the square-wa part to whole units, so fractional wa are dropped from
        ' the code.
        Return Format(rai, "0") & "." & Format(ngan, "0") & Format(squareWa, "00")
    End Function

    ''' <summary>
    ''' Returns True if label equals any tie marker name or the name of any live row in the
    ''' point-command columns 50 to 59. The first match returns at once; if nothing matches, the
    ''' result is False.
    ''' </summary>
    Public Function MarkerNameExists(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal label As String) As Boolean
        Dim i As Integer, j As Integer

        ' Tie markers are read from columns 1 to TieSetupCount, rows 0 to TiesPerSetup(j)−1. No
        ' coordinate check is made for them.
        If RoundingModule.TieSetupCount > 0 Then
            For j = 1 To RoundingModule.TieSetupCount
                For i = 0 To RoundingModule.TiesPerSetup(j) - 1
                    If label = RoundingModule.MarkerNames(i, j) Then Return True
                Next
            Next
        End If
        ' In this and the following command columns, the count is treated as one past the last
        ' filled row. Rows 1 to Count−1 are scanned, so a count of 0 or 1 scans nothing.
        If PlacedPointCount > 1 Then
            For j = 1 To PlacedPointCount - 1
                ' Rows whose north or east equals −9999.99999 are skipped, so their names count as
                ' free.
                If RoundingModule.MarkerNorth(j, 59) <> -9999.99999 And RoundingModule.MarkerEast(j, 59) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 59) Then Return True
                End If
            Next
        End If
        If PerpPointCount > 1 Then
            For j = 1 To PerpPointCount - 1
                If RoundingModule.MarkerNorth(j, 58) <> -9999.99999 And RoundingModule.MarkerEast(j, 58) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 58) Then Return True
                End If
            Next
        End If
        If AngDistPointCount > 1 Then
            For j = 1 To AngDistPointCount - 1
                If RoundingModule.MarkerNorth(j, 57) <> -9999.99999 And RoundingModule.MarkerEast(j, 57) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 57) Then Return True
                End If
            Next
        End If
        If AzDistPointCount > 1 Then
            For j = 1 To AzDistPointCount - 1
                If RoundingModule.MarkerNorth(j, 56) <> -9999.99999 And RoundingModule.MarkerEast(j, 56) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 56) Then Return True
                End If
            Next
        End If
        If DistDistPointCount > 1 Then
            For j = 1 To DistDistPointCount - 1
                If RoundingModule.MarkerNorth(j, 55) <> -9999.99999 And RoundingModule.MarkerEast(j, 55) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 55) Then Return True
                End If
            Next
        End If
        If SplitOnePointCount > 1 Then
            For j = 1 To SplitOnePointCount - 1
                If RoundingModule.MarkerNorth(j, 54) <> -9999.99999 And RoundingModule.MarkerEast(j, 54) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 54) Then Return True
                End If
            Next
        End If
        If SplitTwoPointCount > 1 Then
            For j = 1 To SplitTwoPointCount - 1
                If RoundingModule.MarkerNorth(j, 53) <> -9999.99999 And RoundingModule.MarkerEast(j, 53) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 53) Then Return True
                End If
            Next
        End If
        If IntervalPointCount > 1 Then
            For j = 1 To IntervalPointCount - 1
                If RoundingModule.MarkerNorth(j, 52) <> -9999.99999 And RoundingModule.MarkerEast(j, 52) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 52) Then Return True
                End If
            Next
        End If
        If WalkPointCount > 1 Then
            For j = 1 To WalkPointCount - 1
                If RoundingModule.MarkerNorth(j, 51) <> -9999.99999 And RoundingModule.MarkerEast(j, 51) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 51) Then Return True
                End If
            Next
        End If
        ' Known points are scanned from row 1 through KnownPointCount itself, one more row than
        ' the pattern used for the other columns.
        If KnownPointCount > 0 Then
            For j = 1 To KnownPointCount
                If RoundingModule.MarkerNorth(j, 50) <> -9999.99999 And RoundingModule.MarkerEast(j, 50) <> -9999.99999 Then
                    If label = RoundingModule.MarkerNames(j, 50) Then Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Decodes a packed R.NWW number into decimal rai. The first decimal digit is ngan (a quarter
    ''' rai each) and the next two are square wa (a 400th of a rai each). For example, 1.120 gives 1
    ''' + 1/4 + 20/400 = 1.3, the reverse of FormatRaiNganWaCode.
    ''' </summary>
    Public Function RaiNganWaCodeToRai(ByVal value As Double) As Double
        Dim rai As Long, ngan As Long, squareWa As Double
        ' Fix on the first decimal digit: 0.12 × 10 = 1.2 gives ngan 1. A ngan digit above 3 is
        ' not rejected, so 1.500 decodes to 2.25 rai.
        rai = Fix(value) : ngan = Fix((value - rai) * 10)
        ' Taking the whole-number part of value × 1000 off isolates the square-wa digits. Digits
        ' past the third decimal stay as fractional wa.
        squareWa = (value * 1000 - rai * 1000) - ngan * 100
        Return rai + ngan / 4 + squareWa / 400
    End Function

    ''' <summary>
    ''' Same R.NWW decode as RaiNganWaCodeToRai, returned in square metres: (rai·400 + ngan·100 +
    ''' wa) × 4. For example, 1.120 gives (400 + 100 + 20) × 4 = 2080, which is 1.3 rai × 1600.
    ''' </summary>
    Public Function RaiNganWaCodeToSquareMetres(ByVal value As Single) As Double
        Dim rai As Integer, ngan As Integer, squareWa As Single
        rai = Fix(value) : ngan = Fix((value - rai) * 10)
        ' The arithmetic runs in Single because value and squareWa are Single. Results are near
        ' whole wa but not always exact.
        squareWa = value * 1000 - rai * 1000 - ngan * 100
        Return (rai * 400 + ngan * 100 + squareWa) * 4
    End Function

    ''' <summary>
    ''' Formats signed decimal degrees as degrees, the Thai mark, minutes with a prime and seconds
    ''' to tenths with a double prime. For example, −30.5 gives "-30 ํ  30' 00.0"". The sign is
    ''' stripped first and put back only in the returned text.
    ''' </summary>
    Public Function FormatDmsString(ByVal value As Double) As String
        Dim degrees As Integer, minutes As Integer
        Dim seconds As Single
        Dim secondsText As String
        Dim sign As Integer = 1
        ' Working on the absolute value keeps Fix and the minute and second arithmetic positive,
        ' so −30.5 yields the same parts as 30.5.
        If Math.Sign(value) = -1 Then
            sign = -1
            value = -1 * value
        End If
        degrees = Fix(value)
        minutes = Fix((value - degrees) * 60)
        seconds = ((value - degrees) * 60 - minutes) * 60
        ' Rounds seconds to one decimal before the carry, so 59.96 becomes 60.0 and is carried
        ' into the minutes.
        seconds = Format(seconds, "0.0")
        ' Written as Not (< 60) so that exactly 60.0 also carries. Because of the rounding above,
        ' seconds here never exceed 60.0.
        If Not (seconds < 60.0) Then
            seconds = seconds - 60.0
            minutes = minutes + 1
        End If
        ' The minute text is compared with a ResourceStrings value; on a match minutes reset and
        ' degrees go up by one, the second carry step.
        If Format(minutes, "00") = ResourceStrings.GetString("", 1770270743) Then
            minutes = 0
            degrees = degrees + 1
        End If
        secondsText = Format(seconds * 10.0, "000")
        If secondsText.Substring(Len(secondsText) - 1, 1) = "0" Then
            secondsText = secondsText.Substring(0, 2)
        End If
        ' Checked after the sign is stripped, so only zero input takes this short form, which
        ' shows degrees and the mark without minutes or seconds.
        If value = 0 Then
            Return Format(degrees, "0") & "  ํ   "
        End If
        If sign = -1 Then
            Return "-" & Format(degrees, "0") & " ํ  " & Format(minutes, "00") & "' " & Format(seconds, "00.0") & """"
        Else
            Return Format(degrees, "0") & " ํ  " & Format(minutes, "00") & "' " & Format(seconds, "00.0") & """"
        End If
    End Function

    ''' <summary>
    ''' Variant of ComputeCode that weights the same text with both tables, with fixed constants in
    ''' place of the offset. The symbol sum starts at 52367, the character sum starts at 0, and each
    ''' term is position × weight.
    ''' </summary>
    Public Function ComputeStringCode(ByVal text As String) As String
        Dim textLength As Long = Len(text), position As Long
        Dim sumA As Long = 52367, sumB As Long
        For position = 1 To textLength
            sumB += position * GetCharValue(Mid(text, position, 1))
        Next
        For position = 1 To textLength
            sumA += position * GetSymbolValue(Mid(text, position, 1))
        Next
        ' Folds to +20920367 on the symbol sum; the next line folds to +1070408809 on the
        ' character sum.
        sumA = sumA + 288 + 24 + 4445 + 19680132 + 1235478
        sumB = sumB - 456 + 4440 + 35 + 2346 + 1070402444
        ' Same output shape as ComputeCode: two absolute values written side by side with no
        ' separator.
        Return Math.Abs(CDbl(sumB + sumA - 52)) & Math.Abs(CDbl(sumA - sumB + 51))
    End Function

    ' the running command
    Public CurrentCommand As String = ""
    Public ScaleUnit As String = ""
    ' steps of the commands (pen-down moves the odd steps on, pen-up the even ones)
    Public AskStep As Integer, AngleStep As Integer, ParcelStep As Integer, DeleteParcelStep As Integer, ChangeParcelStep As Integer
    Public FindStep As Integer, PerpStep As Integer, Right90Step As Integer, AngStep As Integer, AzStep As Integer, DistStep As Integer
    Public InterStep As Integer, OnePointStep As Integer, TwoPointStep As Integer, OnlineStep As Integer, DeleteStep As Integer
    Public EditStep As Integer, MoveStep As Integer, RenameStep As Integer, RenameParcelStep As Integer
    ' corner picked on pen-down, counted on pen-up; highlight shown in the parcel modes
    Public PointHit As Boolean, ShowMarkers As Boolean
    ' zoom window state that pen-up clears after the repaint
    Public ZoomActive As Boolean
    Public MouseX As Integer, MouseY As Integer, CursorE As Double, CursorN As Double
    ' hit-test outputs: traverse point, detail/column point, station shot, parcel
    Public TraversePointIndex As Integer, TraversePointName As String
    Public PointGroup As Integer, PointIndex As Integer, PointName As String
    Public StationGroup As Integer, StationIndex As Integer, StationName As String
    Public ParcelIndex As Integer, ParcelKind As Integer
    ' picked targets (move, rename, delete, edit)
    Public MoveGroup As Integer, MoveIndex As Integer, MoveStationGroup As Integer, MoveStationIndex As Integer, MoveTraversePoint As Integer
    Public PickKind As Short, MoveLabel As String, SelectedRow As String, SelectedColumn As String, EditRow As Integer, EditColumn As Integer
    Public MoveCellGroup As Integer, MoveCellIndex As Integer, MoveCellName As String, MoveNameIndex As Integer, MoveNameText As String
    Public MoveMarkerGroup As Integer, MoveMarkerIndex As Integer, MoveMarkerName As String, RenameParcelIndex As Integer
    ' "ask" and "askdistaz" results
    Public AngleName0 As String, AngleName1 As String, AngleName2 As String, AngleDistance As Double, AngleValue As Double
    Public AngleBearing1 As Double, AngleBearing2 As Double
    Public AskFromName As String, AskToName As String, AskDistance As Double, AskDistAzAzimuth As Double
    ' picked points of the point commands
    Public LineE1 As Double, LineN1 As Double, LineE2 As Double, LineN2 As Double, LineE3 As Double, LineN3 As Double, LineE4 As Double, LineN4 As Double
    Public SlopeA As Double, SlopeB As Double, SlopeLine As Double, SlopePerp As Double
    Public BaseE As Double, BaseN As Double, FromE As Double, FromN As Double, ToE As Double, ToN As Double
    Public FindE1 As Double, FindN1 As Double, FindE2 As Double, FindN2 As Double
    Public AngE1 As Double, AngN1 As Double, AngE2 As Double, AngN2 As Double, AzE As Double, AzN As Double
    Public DistE1 As Double, DistN1 As Double, DistE2 As Double, DistN2 As Double
    Public OnlineName1 As String, OnlineName2 As String, OnlineE1 As Double, OnlineN1 As Double, OnlineE2 As Double, OnlineN2 As Double, OnlineDistance As Double
    Public OnlineMode As String = "", PerpendicularMode As Integer
    ' parcel being built (first corner, running sums, corner names)
    Public FirstGroup As Integer, FirstIndex As Integer, AreaTerm As Double
    ''' <summary>
    ''' A (60, 60) bound gives 61 × 61 slots, indices 0 to 60 in each dimension. The same holds for
    ''' the Separate and Remain arrays below.
    ''' </summary>
    Public TotalSumE As Double, TotalSumN As Double, TotalDoubleArea As Double, TotalNames(60, 60) As String
    Public SeparateSumE As Double, SeparateSumN As Double, SeparateDoubleArea As Double, SeparateNames(60, 60) As String
    Public RemainSumE As Double, RemainSumN As Double, RemainDoubleArea As Double, RemainNames(60, 60) As String
    ' deleted points (undo stack; its base is 1: the undo refuses below 2)
    Public DeletedCount As Integer = 1, DeletedEast(100) As Double, DeletedNorth(100) As Double, DeletedRows(100) As Integer, DeletedColumns(100) As Integer
    Public RenameTarget As Integer
    ' Graphics of the hit-test highlight (DrawHighlightCircle, DrawWideHighlightCircle, DrawRedHighlightLine and DrawHighlightLine create it; pen-up disposes it)
    Public SelectionGraphics As System.Drawing.Graphics
    ' HitTestParcel / HitTestSideShot / HitTestTraversePoint gates: set nowhere, so they start where a tap can hit
    ' (a total/remaining parcel is selectable unless its build has just started: menuTotal_Click clears its slot)
    Public TotalSelectable() As Integer = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Repeat(1, 61))
    ''' <summary>
    ''' 61 entries, one per parcel slot 0 to 60 of the (60)-bounded parcel arrays, each starting as
    ''' 1.
    ''' </summary>
    Public RemainSelectable() As Integer = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Repeat(1, 61))
    Public select1 As Integer, select2 As Integer, select3 As Integer
    Public SideShotHitGateA As Integer = 1, SideShotHitGateB As Integer, SideShotHitGateC As Integer, TraverseHitGateA As Integer = 1, TraverseHitGateB As Integer, TraverseHitGateC As Integer

    ' licence: the code Form3_Load computes (the input panel's OK compares the typed password with it) and the code setregistry saves
    Public serialNumber As String, ez As String
    ' current survey file path
    Public placename As String = ""
    ' overlay tool ("zoom") and its step; drag-pan button state
    Public ToolMode As String = "", ZoomStep As Integer, ZoomButtonDown As Integer
    ' 1 = a typed point name may repeat an existing one
    Public AllowDuplicateNames As Integer
    ' 1p / 2p: running double area, totals and the part cut off before the online line(s)
    Public LimitedArea As Double, OnePointArea As Double, TwoPointArea As Double, Area_1p_sub As Double, Area1_sub As Double
    Public AreaOffset As Double, SplitAreaOffset As Double, TargetArea As Double, SplitArea As Double, SplitAzimuth As Double
    Public LineSlope As Double, LineIntercept As Double, LineConstant As Double, Line2Slope As Double, Line2Constant As Double
    Public CoefP As Double, CoefQ As Double, CoefR As Double, CoefS As Double, QuadA As Double, QuadB As Double, QuadC As Double
    Public Discriminant As Double, RootA As Double, RootB As Double
    ' angle+distance, azimuth+distance, triangle sides
    Public InputAngle As Double, AngleDecimal As Double, AngDistance As Double, AngBearing As Double, AngDistDone As Integer
    Public AzimuthDeg As Double, InputDistance As Double, AzDistDone As Integer
    Public DistA As Double, DistB As Double, DistBase As Double, CosAngle As Double, AngleDeg As Double, BearingDeg As Double
    ' edit tie angle/distance
    Public EditedTieAzimuths(60, 100) As Double
    ' input panel states
    ' The new-job block of the input panel's OK tests the blanked "" (its literal is lost): FileCommand
    ' holds "none" but while the new-file panel's create button runs it, else every OK of every command starts a new job.
    Public FileCommand As String = "none", DrawMode As Integer, IsModified As Integer, IsDrawing As Boolean, GridVisible As Boolean
    Public LabelRenamed As Integer, ParcelRenamed As Integer, ParcelNumberChanged As Integer
    Public SeparateFlags(60) As Integer, SeparateStart As Integer, PolygonIndex As Integer, MarkerCount As Integer
    ' command states
    Public lastmod As String = "", lastmodData As String = "", invbri As Integer, disable_down_bri As Boolean, disable_up_bri As Boolean
    Public minus_type As String = "", auto_prename As Integer, edit_mode As Integer, check_dis_ok As Boolean, find_zero As Boolean
    ' TraverseReentryAllowed: 1 = the traverse may still be entered again (NavigateBack); set nowhere, so it starts 1
    Public alphavalue As Integer = 2, TraverseReentryAllowed As Integer = 1

    ' view: extent, zoom factor (starts 1: the paint divides by it), left E / bottom N, right E / top N
    Public ViewSpan As Double, ZoomFactor As Double = 1, ViewLeftE As Double, ViewBottomN As Double, ViewRightE As Double, ViewTopN As Double
    Public KeepView As Integer
    Public UnitMode As String = ""
    Public PanPending As Boolean, ZoomDone As Boolean
    Public PanStartX As Double, PanStartY As Double, PanEndX As Double, PanEndY As Double
    Public ZoomStartX As Integer, ZoomEndX As Integer, ZoomStartY As Integer, ZoomEndY As Integer
    Public zoomdir As Integer, ViewHistoryIndex As Integer, undoFlag As Integer
    ''' <summary>
    ''' View history of 30 entries, 0 to 29, one per saved view. The six arrays are read with the
    ''' same ViewHistoryIndex.
    ''' </summary>
    Public ViewSpanHistory(29) As Double, ViewLeftEHistory(29) As Double, ViewBottomNHistory(29) As Double, ViewRightEHistory(29) As Double, ViewTopNHistory(29) As Double, ZoomFactorHistory(29) As Double
    Public FocusPixelX As Double, FocusPixelY As Double, CanvasCenterX As Double, CanvasCenterY As Double, ZoomCenterE As Double, ZoomCenterN As Double, ZoomRectCenterX As Double, ZoomRectCenterY As Double, ZoomRectSide As Double
    Public MinEast As Double, MinNorth As Double, MaxEast As Double, MaxNorth As Double
    Public ScreenX1 As Single, ScreenY1 As Single, ScreenX2 As Single, ScreenY2 As Single
    Public OffsetX As Single, OffsetY As Single
    Public InsideFlag As Short, BoundaryFlag As Short
    ' label offsets: details and columns (as MarkerEast), shots (as SideShotEast), traverse
    Public MarkerLabelDx(60, 100) As Double, MarkerLabelDy(60, 100) As Double, SideShotLabelDx(60, 60) As Double, SideShotLabelDy(60, 60) As Double, TraverseLabelDx(60) As Double, TraverseLabelDy(60) As Double
    ' parcels: total, separate, remaining (count, vertex counts, vertices E/N, area, label E/N, active)
    Public TotalParcelCount As Integer, TotalVertexCount(60) As Integer, TotalVertexE(60, 60) As Double, TotalVertexN(60, 60) As Double, TotalArea(60) As Double, TotalLabelE(60) As Double, TotalLabelN(60) As Double, TotalActive(60) As Integer
    Public SeparateParcelCount As Integer, SeparateVertexCount(60) As Integer, SeparateVertexE(60, 60) As Double, SeparateVertexN(60, 60) As Double, SeparateArea(60) As Double, SeparateLabelE(60) As Double, SeparateLabelN(60) As Double, SeparateActive(60) As Integer, SeparateLandNo(60) As Long, SeparateSurveyPage(60) As Long, SeparateNumber(60) As Integer
    Public RemainParcelCount As Integer, RemainVertexCount(60) As Integer, RemainVertexE(60, 60) As Double, RemainVertexN(60, 60) As Double, RemainArea(60) As Double, RemainLabelE(60) As Double, RemainLabelN(60) As Double, RemainActive(60) As Integer, RemainLandNo(60) As Long, RemainSurveyPage(60) As Long
    ' "ask" (station, backsight, foresight), "askdistaz", 1p/2p polygon
    Public AngleE0 As Double, AngleN0 As Double, AngleSign0 As Short, AngleE1 As Double, AngleN1 As Double, AngleSign1 As Short, AngleE2 As Double, AngleN2 As Double, AngleSign2 As Short
    Public AskFromE As Double, AskFromN As Double, AskToE As Double, AskToN As Double
    Public SlotE(60) As Double, SlotN(60) As Double, OnePointSlot As Integer, TwoPointSlot As Integer
    ' display flags (option CheckBoxes MenuItem47/48/49/50/53/52); the paint reads them before any box changes
    Public ShowTraverseLines As Integer = 1, ShowTraverseNames As Integer = 1, ShowTieLines As Integer = 1, check_detail_minute_tenthsecond As Integer = 1, check_tenthsecond As Integer = 1, check_detail_second_tenthsecond As Integer = 1
    ' pin search
    Public TargetX As Double, TargetY As Double, SearchText As String, CoordinateMode As String = "", ViewRange As Double = 100
    Public SaveFileName As String

    ' work system: "" = metre, "m" = เส้น (ConfirmModeChange)
    Public ptype As String = ""
    ' 1 = traverse points saved as name,N,E only: the 3rd value of the TraverseKind line of the survey file
    Public TraverseCoordsOnly As Integer
    ' parcel labels shown (chk27/chk28)
    Public initpllab As Integer
    ' default name of the point export (ExportMenuItem_Click)
    Public thaititle As String = ""
    ' Form7 new-file panel message
    Public ExistingFileMessage As String = ""
    ' licence screen (Form3): serial read back from the registry, level and admin flags
    Public serialNumber1 As String = ""
    Public levelOrder As Integer
    Public administratorOnly As Short
    Public setting17 As Integer, setting18 As Integer
    Public counter1 As Integer, counter2 As Integer, counter3 As Integer, counter4 As Integer, counter5 As Integer, counter6 As Integer
    ' find-station side (0 = left/backsight, 1 = right) and the rotate option
    Public FindStationSide As Integer, rotatetype As Integer
    ' "2p" perpendicular start: which online line the typed azimuth belongs to (1 / 2; r1 / r2)
    Public PerpendicularLine As Integer

    ' OpenTraverseForm's refill flag: its close sets 1, its Activated refills the boxes and sets 0.
    Public RefreshFlag As Integer
    ' OpenTraverseForm's distance multiplier, 1 or 40, switched by its x1/x40 button.
    Public UnitFactor As Integer
    ' 1: OpenTraverseForm opens with empty boxes; its compute sets 0.
    Public ClearFlag As Integer
    ' "ModeA" hides K and H on OpenTraverseForm, "ModeB" shows them.
    Public DisplayMode As String
    ' Compared by OpenTraverseForm's compute: scale the distances by K and R/(R+H); compass or transit rule.
    Public AdjustmentMode As String
    ' Licence pairs: declared, set nowhere.
    Public CurrentSystem, LastSystem As String
    ''' <summary>
    ''' In VB.NET a list such as "A, B As String" makes both names String. The same rule types
    ''' ScreenMode, ProcessDone and mp below.
    ''' </summary>
    Public EnteredCode, ExpectedCode As String

    ' closet: job mode (K,H shown and used unless "เดินรอบ"), x1/x40 factor, refill flag, new-job flag
    Public Method As String
    ''' <summary>
    ''' Starts at 1, so distances are unscaled until the x40 switch changes it.
    ''' </summary>
    Public fac As Double = 1
    Public choice As Integer
    Public NewData As Integer
    ' detail: x1/x40 factor and its mode, its own refill flag, open flag
    Public ScaleFactor As Double = 1
    Public ScaleMode As String
    Public DetailResetFlag As Integer
    Public DetailActive As Integer
    ' doa: job mode (K,H hidden for "เลือกพิกัด"), x1/x40 factor, refill flag
    Public form_no As String
    Public add_scale As Double = 1
    Public vary_scale As Integer
    ' detail and doa: backsight looked up by name (FindTraversePoint) when LookupMode is 1
    Public LookupMode As Integer
    Public LookupIndex As Integer
    Public LookupNorth As Double
    Public LookupEast As Double
    ' licence pairs the forms compare: declared, set nowhere
    Public Status As String, Stat As String
    Public RegisteredCode As String
    Public form_no_f As String, form_no_f0 As String

    ' ค่าพิกัดฉาก: refill flag (its close sets 1), mode string, licence pair (set nowhere), copies of the rows it checks
    Public EntryMode As Integer
    Public SelectedTopic As String
    Public ScreenMode, HomeMode As String
    Public ProcessStep As Integer
    Public ProcessDone, ResultShown As Boolean
    ''' <summary>
    ''' Declared without bounds, so each array is Nothing until it is created or resized elsewhere.
    ''' Indexing it before then throws.
    ''' </summary>
    Public PointNames() As String, PointNorths() As Double, PointEasts() As Double

    ' WalkForm: refill flag, licence pair (set nowhere), rows it checks and marks, running distances
    Public WalkRefreshFlag As Integer
    Public mp, mo As String
    ''' <summary>
    ''' 61 slots each, 0 to 60, one per walk row.
    ''' </summary>
    Public WalkMarkNames(60) As String, WalkEnteredChainages(60) As Double, WalkChainages(60) As Double, WalkDistanceToEnd As Double

    ' sincos, TriangleForm
    Public SketchGraphics As Graphics
    Public TriangleResetFlag As Integer
End Module
