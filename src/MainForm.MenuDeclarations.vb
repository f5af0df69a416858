Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause naming one of these fields receive that
    ''' control's events. Assigning a new control to the field moves those handlers to it, and
    ''' setting it to Nothing unhooks them. Renaming a field breaks every Handles clause that names
    ''' it.
    ''' </summary>
    Friend WithEvents menuItem1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each MenuItem below follows the WithEvents rule described above. Friend access lets any code
    ''' in the same assembly reach these controls, not only MainForm. The number in a name gives no
    ''' order: menuItem11 is declared after menuItem19, and menuItem12 and menuItem13 come after
    ''' label1.
    ''' </summary>
    Friend WithEvents menuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The mouse-down handler writes the first status line here. It holds a heading for the parcel,
    ''' traverse point, marker or side shot under the cursor, a duplicate-pick warning, a retry
    ''' prompt after a zero-area parcel, or the screen-coordinate caption. Several tests can match
    ''' one click, and the last one to match sets the text.
    ''' </summary>
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents menuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents menuTotal As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents coordinateViewMenuItem As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The mouse-down handler writes the second status line here, alongside label1. It holds a
    ''' parcel's formatted area or a point's N and E values formatted with DisplayText. It is set to
    ''' an empty string whenever a parcel pick is refused or restarted, so old coordinates are not
    ''' left beside the new prompt.
    ''' </summary>
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents button1 As System.Windows.Forms.Button
    Friend WithEvents escButton As System.Windows.Forms.Button
    Friend WithEvents menuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents editModeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents askMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents zoomToggleMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents zoomInMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents zoomOutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents resetMeasurementMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents backMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents onlineIntervalMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents onlineWalkMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents perpendicularMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents renameMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents moveModeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents rightAngleOffsetMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents intersectionMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents oneDotLimitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents twoPointMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents azimuthDistanceMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents triangleDistancesMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents deleteModeMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents restartButton As System.Windows.Forms.Button

#End Region

End Class
