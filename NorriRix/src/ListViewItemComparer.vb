' Orders ListView rows for a sort by one column, comparing the subitem text or Tag in that column
' according to a per-column type code. A ListView calls Compare for pairs of items. The comparer
' reads the cell at SortColumn from each item, swaps the two operands when Order is Descending,
' looks up the column's code in ColumnTypes, and converts both cells to that type before
' comparing. Columns with no code compare as strings, and any conversion that throws makes the
' pair compare equal.
Option Explicit On

Imports System
Imports System.Collections
Imports System.Windows.Forms


Public Class ListViewItemComparer
    Implements IComparer
    ''' <summary>
    ''' Zero-based index into SubItems of the column being sorted; SubItems(0) is the item's own
    ''' text.
    ''' </summary>
    Private m_col As Integer
    Private m_SortOrder As SortOrder
    ''' <summary>
    ''' One type code per column, indexed like SubItems; the codes are the Char constants below, and
    ''' an unrecognised code falls through to a string compare.
    ''' </summary>
    Private m_cColumnTypes() As Char
    ''' <summary>
    ''' Upper bound of m_cColumnTypes, or -1 when no array is set, so that every column compares as
    ''' text.
    ''' </summary>
    Private m_nMaxColumn As Integer

    ''' <summary>
    ''' Codes D, F, I, L, S, T and V convert the cell's Text, while the digit codes further down
    ''' read the subitem's Tag instead.
    ''' </summary>
    Public Const ColumnTypeDate As Char = "D"c
    Public Const ColumnTypeDouble As Char = "F"c
    Public Const ColumnTypeInteger As Char = "I"c
    Public Const ColumnTypeLong As Char = "L"c
    Public Const ColumnTypeString As Char = "S"c
    Public Const ColumnTypeTimeSpan As Char = "T"c
    Public Const ColumnTypeVersion As Char = "V"c

    ''' <summary>
    ''' Tag codes cast the Tag object directly, so the Tag must hold a value convertible to the
    ''' named type, or the pair compares equal.
    ''' </summary>
    Public Const ColumnTypeIntegerTag As Char = "1"c
    Public Const ColumnTypeLongTag As Char = "2"c
    Public Const ColumnTypeDateTag As Char = "9"c

    Public Property ColumnTypes() As Char()
        Get
            Return m_cColumnTypes
        End Get
        Set(ByVal Value() As Char)
            m_cColumnTypes = Value
            ' Columns past the end of the new array compare as text.
            m_nMaxColumn = If(Value Is Nothing, -1, Value.GetUpperBound(0))
        End Set
    End Property

    ''' <summary>
    ''' Ascending or Descending; any other value, such as SortOrder.None, makes every pair compare
    ''' equal.
    ''' </summary>
    Public Property Order() As SortOrder
        Get
            Return m_SortOrder
        End Get
        Set(ByVal Value As SortOrder)
            m_SortOrder = Value
        End Set
    End Property

    Public Property SortColumn() As Integer
        Get
            Return m_col
        End Get
        Set(ByVal Value As Integer)
            m_col = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults: first column, ascending, every column compared as text.
    ''' </summary>
    Public Sub New()
        m_col = 0
        m_SortOrder = SortOrder.Ascending
        m_nMaxColumn = -1
    End Sub

    Public Sub New(ByVal _column As Integer)
        m_col = _column
        m_SortOrder = SortOrder.Ascending
        m_nMaxColumn = -1
    End Sub

    Public Sub New(ByVal _column As Integer, ByVal _sortorder As SortOrder)
        m_col = _column
        m_SortOrder = _sortorder
        m_nMaxColumn = -1
    End Sub

    ''' <summary>
    ''' Both type-array constructors read the array's upper bound at once, so the array passed must
    ''' not be Nothing.
    ''' </summary>
    Public Sub New(ByVal _column As Integer, ByVal _columntypes() As Char)
        m_col = _column
        m_cColumnTypes = _columntypes
        m_nMaxColumn = m_cColumnTypes.GetUpperBound(0)
        m_SortOrder = SortOrder.Ascending
    End Sub

    Public Sub New(ByVal _column As Integer, ByVal _columntypes() As Char, ByVal _sortorder As SortOrder)
        m_col = _column
        m_cColumnTypes = _columntypes
        m_nMaxColumn = m_cColumnTypes.GetUpperBound(0)
        m_SortOrder = _sortorder
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim _ColumnType As Char
        Dim _result As Integer

        ' Additions as of 20041213 to cover adding a Tag to an Item:
        Dim oX As Object = Nothing
        Dim oY As Object = Nothing

        Dim sX As String
        Dim sY As String
        ' Return the result of the string comparison for the specified
        ' member of the ListViewItem object x
        Dim elX As ListViewItem = CType(x, ListViewItem)
        Dim elY As ListViewItem = CType(y, ListViewItem)

        ' If either row lacks the sort column, the pair is reported equal rather than raising an
        ' error.
        If (m_col >= elX.SubItems.Count Or _
            m_col >= elY.SubItems.Count) Then
            Return 0
        End If

        If (m_SortOrder = SortOrder.Ascending) Then
            sX = elX.SubItems(m_col).Text
            oX = elX.SubItems(m_col).Tag
            sY = elY.SubItems(m_col).Text
            oY = elY.SubItems(m_col).Tag
        ElseIf (m_SortOrder = SortOrder.Descending) Then
            sY = elX.SubItems(m_col).Text
            oY = elX.SubItems(m_col).Tag
            sX = elY.SubItems(m_col).Text
            oX = elY.SubItems(m_col).Tag
        Else
            Return 0
        End If

        ' Addition as of 20030717:
        If (m_col > m_nMaxColumn) Then
            _ColumnType = ColumnTypeString
        Else
            _ColumnType = m_cColumnTypes(m_col)
        End If

        Try
            Select Case (_ColumnType)
                Case ColumnTypeString
                    ' String.Compare with two arguments uses the current culture and is
                    ' case-sensitive.
                    _result = String.Compare(sX, sY)
                    Exit Select

                Case ColumnTypeDate
                    Dim _dt As Date
                    ' A blank or unparseable date becomes Date.MinValue written as a short date
                    ' string. It converts back below and sorts before any real date in ascending
                    ' order.
                    If ((sX Is Nothing) OrElse _
                        (sX.Length = 0) OrElse _
                        (Not IsDate(sX))) Then

                        _dt = Date.MinValue
                        sX = _dt.ToShortDateString
                    End If
                    If ((sY Is Nothing) OrElse _
                        (sY.Length = 0) OrElse _
                        (Not IsDate(sY))) Then

                        _dt = Date.MinValue
                        sY = _dt.ToShortDateString
                    End If
                    ' CType parses both strings with the current culture, the same culture that
                    ' IsDate used.
                    _result = Date.Compare(CType(sX, Date), CType(sY, Date))
                    Exit Select

                Case ColumnTypeDouble
                    ' Non-numeric text becomes Double.MinValue in round-trip ("R") format, so the
                    ' conversion below parses it back to exactly MinValue.
                    If ((sX Is Nothing) OrElse _
                        (sX.Length = 0) OrElse _
                        (Not IsNumeric(sX))) Then

                        sX = Double.MinValue.ToString("R")
                    End If
                    If ((sY Is Nothing) OrElse _
                        (sY.Length = 0) OrElse _
                        (Not IsNumeric(sY))) Then

                        sY = Double.MinValue.ToString("R")
                    End If
                    _result = CType(sX, Double).CompareTo(CType(sY, Double))
                    Exit Select

                Case ColumnTypeInteger
                    ' Example: sX "7" and sY "" give sY = Integer.MinValue, so
                    ' 7.CompareTo(-2147483648) is 1 and the blank sorts first when ascending. A
                    ' numeric string beyond Integer's range throws on conversion, and the catch
                    ' makes the pair equal.
                    If ((sX Is Nothing) OrElse _
                        (sX.Length = 0) OrElse _
                        (Not IsNumeric(sX))) Then

                        sX = Integer.MinValue.ToString()
                    End If
                    If ((sY Is Nothing) OrElse _
                        (sY.Length = 0) OrElse _
                        (Not IsNumeric(sY))) Then

                        sY = Integer.MinValue.ToString()
                    End If
                    _result = CType(sX, Integer).CompareTo(CType(sY, Integer))
                    Exit Select

                Case ColumnTypeLong
                    If ((sX Is Nothing) OrElse _
                        (sX.Length = 0) OrElse _
                        (Not IsNumeric(sX))) Then

                        sX = Long.MinValue.ToString()
                    End If
                    If ((sY Is Nothing) OrElse _
                        (sY.Length = 0) OrElse _
                        (Not IsNumeric(sY))) Then

                        sY = Long.MinValue.ToString()
                    End If
                    ' An explicit three-way test yields -1, 0 or 1 without subtracting two Longs.
                    If (CType(sX, Long) < CType(sY, Long)) Then
                        _result = -1
                    ElseIf (CType(sX, Long) > CType(sY, Long)) Then
                        _result = 1
                    Else
                        _result = 0
                    End If
                    Exit Select

                Case ColumnTypeTimeSpan
                    ' Blank or unparseable TimeSpan and Version values sort first when ascending,
                    ' as in the other typed columns.
                    Dim tsX, tsY As TimeSpan
                    If Not TimeSpan.TryParse(sX, tsX) Then tsX = TimeSpan.MinValue
                    If Not TimeSpan.TryParse(sY, tsY) Then tsY = TimeSpan.MinValue
                    _result = TimeSpan.Compare(tsX, tsY)
                    Exit Select

                Case ColumnTypeVersion
                    Dim version1 As Version = Nothing
                    Dim version2 As Version = Nothing
                    ' A version that does not parse stays Nothing, which sorts before any version.
                    Version.TryParse(sX, version1)
                    Version.TryParse(sY, version2)
                    ' Non-Nothing versions are ordered by major, minor, build and revision in
                    ' turn.
                    _result = Generic.Comparer(Of Version).Default.Compare(version1, version2)
                    Exit Select

                Case ColumnTypeIntegerTag
                    ' Tags must hold Integers. They are compared rather than subtracted, since the
                    ' difference can overflow.
                    _result = CType(oX, Integer).CompareTo(CType(oY, Integer))
                    Exit Select

                Case ColumnTypeLongTag
                    If (CType(oX, Long) < CType(oY, Long)) Then
                        _result = -1
                        Exit Select
                    ElseIf (CType(oX, Long) > CType(oY, Long)) Then
                        _result = 1
                        Exit Select
                    Else
                        _result = 0
                        Exit Select
                    End If

                Case ColumnTypeDateTag
                    ' Date tags are compared as stored values, so the column's display text can
                    ' use any format.
                    _result = Date.Compare(CType(oX, Date), CType(oY, Date))
                    Exit Select

                Case Else
                    _result = String.Compare(sX, sY)
                    Exit Select


            End Select
        Catch ex As Exception
            _result = 0
        End Try

        Return (_result)
    End Function
End Class
