Namespace My
    ''' <summary>
    ''' The program's form collection as the files ask for it: each member returns My.Forms.
    ''' </summary>
    Friend NotInheritable Class AppContext
        Public Shared ReadOnly Property Forms() As MyProject.MyForms
            Get
                Return MyProject.Forms
            End Get
        End Property

        Public Shared Function GetForms() As MyProject.MyForms
            Return MyProject.Forms
        End Function

        Public Shared Function ex() As MyProject.MyForms
            Return MyProject.Forms
        End Function

        Public Shared Function GetMainForm() As MyProject.MyForms
            Return MyProject.Forms
        End Function
    End Class

    ''' <summary>
    ''' Names the files give a form of the program; each returns that form's default instance.
    ''' </summary>
    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ' The main map form.
            Public ReadOnly Property MainForm() As Global.lanrenix.Ӗ
                Get
                    Return Me.Ӗ
                End Get
            End Property
            Public ReadOnly Property Form1() As Global.lanrenix.Ӗ
                Get
                    Return Me.Ӗ
                End Get
            End Property
            Public ReadOnly Property MainMenu() As Global.lanrenix.Ӗ
                Get
                    Return Me.Ӗ
                End Get
            End Property
            ' The calculator.
            Public ReadOnly Property CalculatorForm() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property frmCalc() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property menu() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property ӝ() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property MenuItem1() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property MenuItem2() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property Instructions() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property ComputeForm() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            Public ReadOnly Property MainMenuForm() As Calculator
                Get
                    Return Me.Calculator
                End Get
            End Property
            ' The online walk also serves the online interval.
            Public ReadOnly Property pnlTraverse() As Ӛ
                Get
                    Return Me.Ӛ
                End Get
            End Property
            Public ReadOnly Property pnlInterval() As Ӛ
                Get
                    Return Me.Ӛ
                End Get
            End Property
            ' The ties form calls itself TieForm.
            Public ReadOnly Property TieForm() As detail
                Get
                    Return Me.detail
                End Get
            End Property
            ' Traverse data entry, where the map goes back to.
            Public ReadOnly Property frmSetData() As closet
                Get
                    Return Me.closet
                End Get
            End Property
            Public ReadOnly Property Form_setup() As closet
                Get
                    Return Me.closet
                End Get
            End Property
            Public ReadOnly Property DataForm() As closet
                Get
                    Return Me.closet
                End Get
            End Property
            ' The program-information item shows the help.
            Public ReadOnly Property InfoForm() As HelpForm
                Get
                    Return Me.HelpForm
                End Get
            End Property
            ' Panels of the map: the settings button opens the value box of the options panel
            ' (its OK, MenuItem60, hides it again); the screen is centred on a pin by the pin search.
            Public ReadOnly Property myset() As System.Windows.Forms.Panel
                Get
                    Return Me.Ӗ.Panel_alpha
                End Get
            End Property
            Public ReadOnly Property screencenter() As System.Windows.Forms.TextBox
                Get
                    Return Me.Ӗ.pinSearchTextBox
                End Get
            End Property
            ' The traverse results: the closed traverse (the loop) and the open traverse (between two bearings).
            Public ReadOnly Property Form_ResultPath() As closet
                Get
                    Return Me.closet
                End Get
            End Property
            Public ReadOnly Property Form_bearing() As ӓ
                Get
                    Return Me.ӓ
                End Get
            End Property
        End Class
    End Module
End Namespace
