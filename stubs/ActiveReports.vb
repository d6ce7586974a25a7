' Plain stand-in for the report engine (namespace DataDynamics.ActiveReports). SKELETON.
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public Class ARControl
        Public Visible As Boolean = True
        Public Left As Single
    End Class

    Public Class Label
        Inherits ARControl
        Public Text As String = ""
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryRunning As SummaryRunning
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Visible As Boolean = True
        Public BackColor As System.Drawing.Color
        Public Controls As New List(Of ARControl)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BeforePrint(ByVal sender As Object, ByVal e As EventArgs)
    End Class

    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
        Public Sub AddBookmark(ByVal strText As String)
        End Sub
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Private mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Fields As New FieldCollection

        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
        End Sub

        Public Function Sections(ByVal strName As String) As Section
            Return Nothing
        End Function
    End Class

End Namespace
