'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. Report sections: page header/footer, group header/footer and detail.
'==========================================================================================
Namespace DataDynamics.ActiveReports

    Public Enum NewPage
        None
        Before
    End Enum

    Public Enum RepeatStyle
        None
        OnPage
    End Enum

    ''' <summary>A horizontal band of the report. Format is raised just before it is laid out.</summary>
    Public Class Section
        Public Property Name As String = ""
        ''' <summary>Height in inches.</summary>
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public ReadOnly Property Controls As New ControlCollection
        Friend ReadOnly PendingBookmarks As New List(Of String)

        Public Event Format As EventHandler

        ''' <summary>Adds a bookmark that is kept with the page this section lands on.
        ''' A backslash separates the levels of the bookmark tree.</summary>
        Public Sub AddBookmark(text As String)
            PendingBookmarks.Add(text)
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    ''' <summary>Starts a group each time the value of DataField changes.</summary>
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        Public Property NewPage As NewPage = NewPage.None
        Public Property RepeatStyle As RepeatStyle = RepeatStyle.None
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    ''' <summary>The sections of a report in layout order; by index or by name.</summary>
    Public Class SectionCollection
        Inherits List(Of Section)

        Default Public Overloads ReadOnly Property Item(name As String) As Section
            Get
                Return Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Friend Function OfKind(Of T As Section)() As List(Of T)
            Return ConvertAll(Function(s) TryCast(s, T)).FindAll(Function(s) s IsNot Nothing)
        End Function
    End Class

End Namespace
