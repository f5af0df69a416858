Partial Class Downward_2006
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new control to a field
    ''' moves those handlers to it and detaches them from the old one.
    ''' </summary>
    Public WithEvents DataName2Box As System.Windows.Forms.TextBox
    Public WithEvents DataName1Box As System.Windows.Forms.TextBox
    Public WithEvents DataKBox As System.Windows.Forms.TextBox
    Public WithEvents DataAzOutBox As System.Windows.Forms.TextBox
    Public WithEvents DataEOutBox As System.Windows.Forms.TextBox
    Public WithEvents DataNOutBox As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents StaOutTextLabel As System.Windows.Forms.Label
    Public WithEvents BackTextLabel As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents DataName3Box As System.Windows.Forms.TextBox
    Public WithEvents DataNInBox As System.Windows.Forms.TextBox
    Public WithEvents DataEInBox As System.Windows.Forms.TextBox
    Public WithEvents DataAzInBox As System.Windows.Forms.TextBox
    Public WithEvents DataName4Box As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents ForeText As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Value outside Minimum..Maximum throws. Dragging the thumb reaches at most Maximum -
    ''' LargeChange + 1, so row indexes mapped to this bar must allow for that gap.
    ''' </summary>
    Friend WithEvents ValueScrollBar As System.Windows.Forms.VScrollBar
    Public WithEvents StatusLabel As System.Windows.Forms.Label
    Public WithEvents AngleLabel As System.Windows.Forms.Label
    Public WithEvents DistanceLabel As System.Windows.Forms.Label
    Friend WithEvents ComputeButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents InsertButton As System.Windows.Forms.Button
    Friend WithEvents FirstButton As System.Windows.Forms.Button
    ''' <summary>
    ''' InputPanel drives the Windows CE soft keyboard. It only works on a device that has one, so
    ''' the form depends on Microsoft.WindowsCE.Forms being present.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This Forms timer raises Tick on the UI thread, so its handler may update controls directly.
    ''' A long Tick handler blocks the form until it returns.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Value must stay within Minimum..Maximum or setting it throws, so any step count must be
    ''' clamped before it is assigned.
    ''' </summary>
    Friend WithEvents ComputeProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents ExtraButton As System.Windows.Forms.Button

    ''' <summary>
    ''' Handlers with this signature match KeyEventHandler and can be attached to KeyDown, KeyUp or
    ''' KeyPress-style key events. Without a Handles clause, they run only once attached with
    ''' AddHandler.
    ''' </summary>
    Private Sub KeyInputHandler01(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    ''' <summary>
    ''' Handlers with this signature match plain EventHandler, so any event carrying
    ''' System.EventArgs, such as TextChanged or EnabledChanged, can use them.
    ''' </summary>
    Private Sub StateChangedHandler02(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler03(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler04(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler05(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler06(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler07(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler08(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler09(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler10(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler11(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler12(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler13(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler14(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler15(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler16(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler17(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler18(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler19(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler20(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler21(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler22(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler23(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler24(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler25(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler26(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler27(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler28(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler29(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler30(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler31(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler32(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler33(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler34(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler35(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub KeyInputHandler36(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub StateChangedHandler37(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub StateChangedHandler38(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
End Class
