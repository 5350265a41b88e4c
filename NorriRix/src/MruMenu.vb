' Maintains a most-recently-used list as the drop-down items of one parent menu entry, with the
' most recent at the top, and can persist the list under a per-user registry key. Init stores the
' parent menu item and click handler, clamps the entry limit to 3–15 and optionally loads from the
' registry. AddMRU then moves or inserts a value at index 0 and drops the oldest entry when full.
' Every add or remove ends in ResequenceMenuItems, which renumbers and shortens the captions, and
' the nested MruMenuItem keeps the raw value apart from its caption. m_NumEntries must match how
' many MruMenuItems sit at the start of DropDownItems, because the index-based methods read only
' that range.
Option Explicit On

Imports System.IO

''' ----------------------------------------------------------------------------
''' <summary>
''' An MRU Menu (menu or short-cut)
''' </summary>
''' ----------------------------------------------------------------------------
Public Class MruMenu
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Max Entries (Mru, MaxUsed)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Const c_MruMax As String = "MruMax"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Mru Prefix
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Const c_Mru As String = "Mru"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Min. Number of Entries allowed (3)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Const c_MinEntries As Integer = 3

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Max. Number of Entries allowed (15)
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Const c_MaxEntries As Integer = 15

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Min Length for ShortenPath
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Const c_MinShortenPathLength As Integer = 16

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' MruMenuItem
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Class MruMenuItem
        Inherits System.Windows.Forms.ToolStripMenuItem

#Region " Properties "
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Actual Value (Stored in Registry)
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private m_Value As String
        ''' <summary>
        ''' Full value as added and as saved to the registry; FindValueIndex and GetValue read this,
        ''' never the caption.
        ''' </summary>
        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal Value As String)
                m_Value = Value
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Text Displayed for Menu
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private m_DisplayedText As String
        ''' <summary>
        ''' Unprefixed caption text. ResequenceMenuItems builds the visible Text from it, so it must
        ''' stay free of the number prefix.
        ''' </summary>
        Public Property DisplayedText() As String
            Get
                Return m_DisplayedText
            End Get
            Set(ByVal Value As String)
                m_DisplayedText = Value
                ' Text set here is only an initial caption; ResequenceMenuItems replaces it with a
                ' numbered, shortened form.
                Me.Text = Value
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Array of Items, split from Value (for DisplayedText).
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private m_Items() As String
        ''' <summary>
        ''' Parts of Value split on the owner's separator; only the first ItemsToDisplay of them are
        ''' joined into the caption.
        ''' </summary>
        Public Property Items() As String()
            Get
                Return m_Items
            End Get
            Set(ByVal Value() As String)
                m_Items = Value
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Number of Items to Display in the Menu (number of elements in Items to Display).
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private m_ItemsToDisplay As Integer
        Public Property ItemsToDisplay() As Integer
            Get
                Return m_ItemsToDisplay
            End Get
            Set(ByVal Value As Integer)
                m_ItemsToDisplay = Value
            End Set
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Index of Item
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private m_Index As Integer
        ''' <summary>
        ''' Zero-based position in the drop-down, refreshed by ResequenceMenuItems; the constructors
        ''' used here pass -1 until then.
        ''' </summary>
        Public Property Index() As Integer
            Get
                Return m_Index
            End Get
            Set(ByVal Value As Integer)
                m_Index = Value
            End Set
        End Property
#End Region

#Region " Constructors "
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' C-Tor
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New()
            Me.New(String.Empty, New String() {}, 0, Nothing, -1)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' C-Tor
        ''' </summary>
        ''' <remarks>Does not Provide Index.</remarks>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal _Value As String, ByVal _ClickedHandler As System.EventHandler)
            Me.New(_Value, New String() {}, 0, _ClickedHandler, -1)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' C-Tor
        ''' </summary>
        ''' <remarks>Does not Provide Index.</remarks>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal _Value As String, ByVal _Items() As String, ByVal _ItemsToDisplay As Integer, ByVal _ClickedHandler As System.EventHandler)
            Me.New(_Value, _Items, _ItemsToDisplay, _ClickedHandler, -1)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' C-Tor
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal _Value As String, ByVal _ClickedHandler As System.EventHandler, ByVal _Index As Int32)
            Me.New(_Value, New String() {}, 0, _ClickedHandler, _Index)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' C-Tor
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal _Value As String, ByVal _Items() As String, ByVal _ItemsToDisplay As Integer, ByVal _ClickedHandler As System.EventHandler, ByVal _Index As Int32)
            ' The base constructor receives no image and wires the click handler, so a click on
            ' this entry raises the owner's handler with this item as sender.
            MyBase.New(_Value, Nothing, _ClickedHandler)

            Value = _Value
            Items = _Items
            ItemsToDisplay = _ItemsToDisplay
            ' Example: Items {"a","b","c"} with ItemsToDisplay 2 give the caption "a  |  b". With
            ' ItemsToDisplay 0 or 1, or with fewer items than requested, the caption is the whole
            ' Value.
            If (_ItemsToDisplay > 1 AndAlso _
                Not _Items Is Nothing AndAlso _Items.Length >= _ItemsToDisplay) Then

                Dim text As String = _Items(0)
                For i As Integer = 1 To _ItemsToDisplay - 1
                    text = text & "  |  " & _Items(i)
                Next
                DisplayedText = text
            Else
                DisplayedText = _Value
            End If
            Index = _Index
        End Sub
#End Region
    End Class

#Region " Member Variables "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' MRU Menu Item
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_MRUMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' MRU Click Handler
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_ClickedHandler As System.EventHandler

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Most Recently Used Registry Key Name
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_RegistryKeyName As String

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load From Registry flag
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_LoadFromRegistry As Boolean

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Current Number of MRU Entries
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_NumEntries As Integer

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Maximum Number of MRU Entries
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_MaxEntries As Integer

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Max Length for Displayed Path
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_MaxShortenPathLength As Integer = 50

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Separator 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_Separator As Char = Microsoft.VisualBasic.ChrW(0)

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Items to Display
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private m_ItemsToDisplay As Integer = 0
#End Region

#Region " Property Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get/Set RegistryKeyName
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property RegistryKeyName() As String
        Get
            Return Me.m_RegistryKeyName
        End Get
        Set(ByVal Value As String)
            ' The name is trimmed, and a blank name is stored as Nothing, which turns
            ' LoadFromRegistry and SaveToRegistry into no-ops.
            Me.m_RegistryKeyName = Value.Trim
            If Me.m_RegistryKeyName.Length = 0 Then
                Me.m_RegistryKeyName = Nothing
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get StartIndex
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property StartIndex() As Integer
        Get
            ' Always 0: MRU entries start at the first drop-down slot, and SaveToRegistry iterates
            ' from here.
            Return 0
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get NumEntries
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property NumEntries() As Integer
        Get
            Return Me.m_NumEntries
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get/Set Max Entries
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property MaxEntries() As Integer
        Get
            Return Me.m_MaxEntries
        End Get
        Set(ByVal Value As Integer)
            ' Values above 15 become 15. Values at or below 15 are raised to at least 3, and only
            ' on that path are entries beyond the limit removed from the bottom, oldest first.
            If Value > c_MaxEntries Then
                Me.m_MaxEntries = c_MaxEntries
            Else
                Me.m_MaxEntries = Value
                If Me.m_MaxEntries < c_MinEntries Then
                    Me.m_MaxEntries = c_MinEntries
                End If

                ' If fewer entries, remove any extra items that were previously added:
                While Me.m_MRUMenuItem.DropDownItems.Count > Me.m_MaxEntries
                    ' RemoveAt at the limit index repeatedly takes the first item past the limit;
                    ' for example, 7 items and a limit of 5 remove index 5 twice.
                    Me.m_MRUMenuItem.DropDownItems.RemoveAt(Me.m_MaxEntries)
                    Me.m_NumEntries -= 1
                End While
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get/Set Max Length for ShortenPath. The length of the string returned 
    ''' by ShortenMRU may be as long as MaxShortenPathLength + 3 ("...").
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property MaxShortenPathLength() As Integer
        Get
            Return Me.m_MaxShortenPathLength
        End Get
        Set(ByVal Value As Integer)
            If Value < c_MinShortenPathLength Then
                Me.m_MaxShortenPathLength = c_MinShortenPathLength
            Else
                Me.m_MaxShortenPathLength = Value
            End If
        End Set
    End Property
#End Region

#Region " Constructors "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' <remarks>Does not Load From Registry.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler)
        ' Without a registry key, entries live only in the menu until SaveToRegistry is given a
        ' key name; the default limit is 5.
        Me.Init(_MRUMenuItem, _ClickedHandler, Nothing, False, 5, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' <remarks>Does not Load From Registry.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _MaxEntries As Integer)
        Me.Init(_MRUMenuItem, _ClickedHandler, Nothing, False, _MaxEntries, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' <remarks>Loads From Registry.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String)
        Me.Init(_MRUMenuItem, _ClickedHandler, _RegistryKeyName, True, 5, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' <remarks>Loads From Registry.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String, ByVal _MaxEntries As Integer)
        Me.Init(_MRUMenuItem, _ClickedHandler, _RegistryKeyName, True, _MaxEntries, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String, ByVal _LoadFromRegistry As Boolean)
        Me.Init(_MRUMenuItem, _ClickedHandler, _RegistryKeyName, _LoadFromRegistry, 5, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String, ByVal _LoadFromRegistry As Boolean, ByVal _Separator As Char, ByVal _ItemsToDisplay As Integer)
        ' This is the only constructor that sets a separator and ItemsToDisplay. The others pass
        ' Nothing, which becomes a zero character and 0, so their captions show the whole value.
        Me.Init(_MRUMenuItem, _ClickedHandler, _RegistryKeyName, _LoadFromRegistry, 5, _Separator, _ItemsToDisplay)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C-Tor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String, ByVal _LoadFromRegistry As Boolean, ByVal _MaxEntries As Integer)
        Me.Init(_MRUMenuItem, _ClickedHandler, _RegistryKeyName, _LoadFromRegistry, _MaxEntries, Nothing, Nothing)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Common Properties 
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Init(ByVal _MRUMenuItem As System.Windows.Forms.ToolStripMenuItem, ByVal _ClickedHandler As System.EventHandler, ByVal _RegistryKeyName As String, ByVal _LoadFromRegistry As Boolean, ByVal _MaxEntries As Integer, ByVal _Separator As Char, ByVal _ItemsToDisplay As Integer)
        ' Both the parent item and the click handler are required, because every MRU entry is
        ' added under the one and wired to the other.
        If _MRUMenuItem Is Nothing Then
            Throw New System.ArgumentNullException("No MRUMenuItem")
        End If
        If _ClickedHandler Is Nothing Then
            Throw New System.ArgumentNullException("No EventHandler")
        End If

        Me.m_MRUMenuItem = _MRUMenuItem
        Me.m_ClickedHandler = _ClickedHandler
        Me.m_RegistryKeyName = _RegistryKeyName
        Me.m_LoadFromRegistry = _LoadFromRegistry
        ' The limit is clamped to the 3–15 range the other methods rely on; for example, 20
        ' becomes 15 and 1 becomes 3.
        Me.m_MaxEntries = _MaxEntries
        Me.m_Separator = _Separator
        Me.m_ItemsToDisplay = _ItemsToDisplay

        If Me.m_MaxEntries > c_MaxEntries Then
            Me.m_MaxEntries = c_MaxEntries
        End If

        If Me.m_MaxEntries < c_MinEntries Then
            Me.m_MaxEntries = c_MinEntries
        End If

        Me.m_NumEntries = 0

        ' The parent stays disabled until ResequenceMenuItems finds at least one entry.
        Me.m_MRUMenuItem.Checked = False
        Me.m_MRUMenuItem.Enabled = False

        If (Not Me.m_RegistryKeyName Is Nothing) AndAlso (Me.m_LoadFromRegistry) Then
            ' Loading through LoadFromRegistry(String) passes the name through the RegistryKeyName
            ' setter, which trims it.
            Me.LoadFromRegistry(_RegistryKeyName)
        End If
    End Sub
#End Region

#Region " Most Recently Used Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Add MRU
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub AddMRU(ByVal _Value As String)
        ' Null or empty values are rejected before any change to the menu.
        If _Value Is Nothing Then
            Throw New System.ArgumentNullException("Value")
        End If
        If _Value.Length = 0 Then
            Throw New System.ArgumentException("Value")
        End If

        Dim menuItem As MruMenu.MruMenuItem
        Dim itemIndex As Integer
        ' A duplicate, matched case-insensitively, is removed first, so re-adding a value moves it
        ' to the top instead of listing it twice.
        If Me.m_NumEntries > 0 Then
            itemIndex = Me.FindValueIndex(_Value)

            If itemIndex >= 0 Then
                Me.RemoveMRU(itemIndex)
            End If
        End If

        ' When the list is full, the bottom (oldest) entry is dropped before inserting, so the
        ' count never exceeds m_MaxEntries.
        If Me.m_NumEntries >= Me.m_MaxEntries Then
            Me.RemoveMRU(Me.m_NumEntries - 1)
        End If

        Dim items() As String

        items = {_Value}
        ' Example: separator ';', ItemsToDisplay 2 and value "x;y;z" give items {"x","y","z"}. A
        ' value without the separator splits into one part, fewer than 2, so it falls back to the
        ' single whole value.
        If (Me.m_ItemsToDisplay > 1) Then
            items = _Value.Split(Me.m_Separator)
            If items.Length < Me.m_ItemsToDisplay Then
                items = {_Value}
            End If
        End If
        menuItem = New MruMenu.MruMenuItem(_Value, items, Me.m_ItemsToDisplay, Me.m_ClickedHandler)
        ' Index 0 holds the most recent entry; ResequenceMenuItems then renumbers every caption.
        Me.m_MRUMenuItem.DropDownItems.Insert(0, menuItem)
        Me.m_NumEntries += 1
        Me.ResequenceMenuItems()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Remove MRU
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub RemoveMRU(ByVal _Index As Integer)
        ' Out-of-range indexes are ignored, including the -1 that FindValueIndex returns for a
        ' missing value.
        If _Index >= 0 AndAlso _Index < Me.m_NumEntries Then
            Me.m_NumEntries -= 1
            Me.m_MRUMenuItem.DropDownItems.RemoveAt(_Index)
            Me.ResequenceMenuItems()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Remove MRU
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub RemoveMRU(ByVal _Value As String)
        Me.RemoveMRU(Me.FindValueIndex(_Value))
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Remove All from MRU
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub RemoveAll()
        If Me.m_NumEntries > 0 Then
            ' Clear removes every drop-down item of the parent, not just the counted MRU entries.
            ' Resequencing with zero entries then disables the parent.
            Me.m_MRUMenuItem.DropDownItems.Clear()
            Me.m_NumEntries = 0
            Me.ResequenceMenuItems()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Find Value on MRU Menu
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function FindValueIndex(ByVal _Value As String) As Integer
        If _Value Is Nothing Then
            Throw New System.ArgumentNullException("Value")
        End If
        If _Value.Length = 0 Then
            Throw New System.ArgumentException("Value")
        End If

        ' Only the first m_NumEntries drop-down items are searched, each cast to MruMenuItem, and
        ' the match ignores case.
        If Me.m_NumEntries > 0 Then
            For Index As Integer = 0 To Me.m_NumEntries - 1
                If String.Compare(CType(Me.m_MRUMenuItem.DropDownItems(Index), MruMenu.MruMenuItem).Value, _Value, True) = 0 Then
                    Return Index
                End If
            Next
        End If

        Return -1
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Get MRU Value
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function GetValue(ByVal _Index As Integer) As String
        ' Indexes at or beyond the entry count return an empty string rather than reading the
        ' drop-down.
        If _Index >= Me.m_NumEntries Then
            Return String.Empty
        End If

        Return CType(Me.m_MRUMenuItem.DropDownItems(_Index), MruMenu.MruMenuItem).Value
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Shorten Value
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function ShortenValue(ByVal _Value As String) As String
        Try
            If (_Value Is Nothing) Then
                Return Nothing
            End If
            If (_Value.Length < Me.m_MaxShortenPathLength) Then
                Return _Value
            End If

            Dim items() As String

            ' Short-Path Case
            items = _Value.Split(Path.DirectorySeparatorChar)
            ' With fewer than four parts there is no middle part between the root and the last two
            ' parts to replace, so the value is returned as is.
            If (items.Length < 4) Then
                Return _Value
            End If

            ' The root and the last two parts are always kept, and middle parts are added from the
            ' left while the combined length stays within the limit. Example with limit 20:
            ' "C:\alpha\beta\gamma\delta\file.txt" starts as "C:\" (3) plus "\delta\file.txt"
            ' (15). Since 18 ≤ 20, "alpha\" is added; then 9 + 15 = 24 stops the loop, giving
            ' "C:\alpha\...\delta\file.txt".
            Dim _Path1 As String = items(0) & Path.DirectorySeparatorChar
            Dim _Path2 As String = Path.DirectorySeparatorChar & items(items.Length - 2)
            _Path2 = _Path2 & Path.DirectorySeparatorChar & items(items.Length - 1)
            For i As Integer = 1 To items.Length - 3
                If (_Path1.Length + _Path2.Length > Me.m_MaxShortenPathLength) Then
                    Exit For
                End If
                _Path1 = _Path1 & items(i) & Path.DirectorySeparatorChar
            Next
            Return _Path1 & "..." & _Path2
        Catch ex As Exception
            Return _Value
        End Try
    End Function
#End Region

#Region " Public Registry Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load MRU from Registry
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub LoadFromRegistry(ByVal _KeyName As String)
        Me.RegistryKeyName = _KeyName
        Me.LoadFromRegistry()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load MRU from Registry
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub LoadFromRegistry()
        If Not Me.RegistryKeyName Is Nothing Then
            ' Existing entries are cleared first, so loading replaces the list rather than merging
            ' into it.
            Me.RemoveAll()
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Me.RegistryKeyName)
            If Not regKey Is Nothing Then
                ' The stored MruMax, when present, replaces the current limit and decides how many
                ' Mru values are read.
                Me.m_MaxEntries = CType(regKey.GetValue(MruMenu.c_MruMax, Me.m_MaxEntries), Integer)
                ' Values are read from the highest number down to Mru1, and each is added at the
                ' top, so Mru1 ends up first. For example, Mru3, Mru2 and Mru1 are added in turn,
                ' and the menu shows Mru1, Mru2, Mru3. Missing values read as an empty string and
                ' are skipped.
                For Index As Integer = Me.m_MaxEntries To 1 Step -1
                    Dim value As String = regKey.GetValue(MruMenu.c_Mru & Index.ToString, String.Empty).ToString
                    If ((Not value Is Nothing) AndAlso (value.Length > 0)) Then
                        Me.AddMRU(value)
                    End If
                Next
                regKey.Close()
            End If
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Save MRU to Registry
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SaveToRegistry(ByVal _KeyName As String)
        Me.RegistryKeyName = _KeyName
        Me.SaveToRegistry()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Save MRU to Registry
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub SaveToRegistry()
        If Not Me.RegistryKeyName Is Nothing Then
            Dim regKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the key for writing, creating it under HKEY_CURRENT_USER if it is
            ' absent.
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKeyName)
            If Not regKey Is Nothing Then
                regKey.SetValue(MruMenu.c_MruMax, Me.m_MaxEntries)
                Dim index As Integer
                Dim counter As Integer = 1
                ' Entry 0, the most recent, is written as Mru1, matching the order in which
                ' LoadFromRegistry rebuilds the list.
                For index = Me.StartIndex To Me.m_NumEntries - 1
                    regKey.SetValue(MruMenu.c_Mru & counter.ToString(), CType(Me.m_MRUMenuItem.DropDownItems(index), MruMenu.MruMenuItem).Value)
                    counter += 1
                Next
                ' Numbers past the current count, up to 15, are deleted without error if absent,
                ' so a shrunken list leaves no stale values to reload.
                While counter <= MruMenu.c_MaxEntries
                    regKey.DeleteValue(MruMenu.c_Mru & counter.ToString(), False)
                    counter += 1
                End While

                regKey.Close()
            End If
        End If
    End Sub
#End Region

#Region " Private Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Re-Sequence Menu Items after adding/removing one
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ResequenceMenuItems()
        ' It enables the parent when any entry exists, refreshes each item's Index and rebuilds
        ' its caption, and it disables the parent when the list is empty.
        If Me.m_NumEntries > 0 Then
            Me.m_MRUMenuItem.Enabled = True
            For index As Integer = 0 To Me.m_NumEntries - 1
                Dim newText As String = String.Empty
                Dim item As MruMenu.MruMenuItem = CType(Me.m_MRUMenuItem.DropDownItems(index), MruMenu.MruMenuItem)

                item.Index = index

                ' Access keys: entries 1 to 9 get "&1" to "&9", the tenth gets "1&0" so that 0 is
                ' underlined, and later entries get plain numbers; for example, index 11 becomes
                ' "12".
                If index < 9 Then
                    newText = "&" & (index + 1).ToString()
                ElseIf index = 9 Then
                    newText = "1&0"
                Else
                    newText = (index + 1).ToString()
                End If
                ' The caption is built from DisplayedText, not Text, so repeated resequencing
                ' never stacks prefixes.
                item.Text = newText & " " & Me.ShortenValue(item.DisplayedText)
            Next
        Else
            Me.m_MRUMenuItem.Enabled = False
        End If
    End Sub
#End Region
End Class
