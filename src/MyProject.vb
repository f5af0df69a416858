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
        End Class
    End Module
End Namespace
