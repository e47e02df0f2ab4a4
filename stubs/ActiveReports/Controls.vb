'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. Report controls (Label, TextBox, Line), their collections and the
' report's fields. Positions and sizes are in inches, font sizes in points.
'==========================================================================================
Namespace DataDynamics.ActiveReports

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    ''' <summary>What a TextBox summarises. PageCount prints page numbers.</summary>
    Public Enum SummaryType
        None
        PageCount
    End Enum

    ''' <summary>For PageCount: All = the current page number, Group = the page number inside
    ''' the current new-page group, None = the total page count.</summary>
    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>Base of every report control.</summary>
    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        ''' <summary>Name of the report field whose value the control shows (empty: none).</summary>
        Public Property DataField As String = ""
        Public Property FontName As String = "IPAGothic"
        Public Property FontSize As Single = 9.0F
        Public Property FontBold As Boolean
        Public Property Alignment As TextAlignment = TextAlignment.Left
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String = ""
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Property Text As String = ""
        Public Property SummaryType As SummaryType = SummaryType.None
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
    End Class

    ''' <summary>A straight line from (X1, Y1) to (X2, Y2), inches from the section's top left.</summary>
    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        ''' <summary>Width of the line in points.</summary>
        Public Property LineWeight As Single = 1.0F
    End Class

    ''' <summary>The controls of a section in layout order; by index or by name.</summary>
    Public Class ControlCollection
        Inherits List(Of ARControl)

        Default Public Overloads ReadOnly Property Item(name As String) As ARControl
            Get
                Return Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    ''' <summary>One report field: a named value filled in FetchData.</summary>
    Public Class Field
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public Property Value As Object
    End Class

    ''' <summary>The report's fields by name. Add is idempotent: a second Add returns the field.</summary>
    Public Class FieldCollection
        Implements IEnumerable(Of Field)
        Private ReadOnly mList As New List(Of Field)

        Public Function Add(name As String) As Field
            Dim f = Find(name)
            If f Is Nothing Then
                f = New Field(name)
                mList.Add(f)
            End If
            Return f
        End Function

        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Dim f = Find(name)
                If f Is Nothing Then Throw New ArgumentException("No report field named '" & name & "'. Call Fields.Add first.")
                Return f
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Function Contains(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function

        Public Sub Clear()
            mList.Clear()
        End Sub

        Friend Function Find(name As String) As Field
            Return mList.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Field) Implements IEnumerable(Of Field).GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace
