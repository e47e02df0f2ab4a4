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
        Implements IEnumerable(Of Section)
        Private ReadOnly mList As New List(Of Section)

        Default Public ReadOnly Property Item(index As Integer) As Section
            Get
                Return mList(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Section
            Get
                Return mList.Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Friend Sub Add(section As Section)
            mList.Add(section)
        End Sub

        Friend Sub Clear()
            mList.Clear()
        End Sub

        Friend Function OfKind(Of T As Section)() As List(Of T)
            Dim result As New List(Of T)
            For Each s In mList
                If TypeOf s Is T Then result.Add(DirectCast(s, T))
            Next
            Return result
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Section) Implements IEnumerable(Of Section).GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace
