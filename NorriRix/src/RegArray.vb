' Keeps a capped, most-recent-last list of strings in memory and persists it under a current-user
' registry key as values named ItemNN plus ItemsMax. AddItem removes any case-insensitive
' duplicate first, then evicts from the front until there is room, so the front holds the oldest
' entries. LoadFromRegistry clears the list and replays the stored values through AddItem, so
' loading reapplies the duplicate and cap rules. SaveToRegistry writes the items numbered from 01
' and deletes leftover slots up to 15. Load and save do nothing until a key name is set.
Imports Microsoft.Win32


Public Class RegArray
  Private Const c_Item As String		= "Item"
  Private Const c_ItemsMax As String	= "ItemsMax"
  Private Const c_MaxItems As Integer   = 15
  Private Const c_MinItems As Integer   = 5
  ''' <summary>
  ''' Pads the slot number to two digits, so slot 3 becomes the value name "Item03".
  ''' </summary>
  Private Const c_ItemFmt As String     = "{0:00}"

  Private m_sRegistryKeyName As String  = Nothing
  Private m_nMaxItems As Integer
  Private m_RegItems As List(Of RegItem)

  Public Property RegistryKeyName() As String
    Get
      Return m_sRegistryKeyName
    End Get
    Set(ByVal _KeyName As String)
      ' A blank or whitespace-only name is stored as Nothing, which turns both load and save into
      ' no-ops.
      m_sRegistryKeyName = _KeyName.Trim()
      If m_sRegistryKeyName.Length = 0 Then
        m_sRegistryKeyName = Nothing
      End If
    End Set
  End Property

  Public Property MaxItems() As Integer
    Get
      Return m_nMaxItems
    End Get
    Set(ByVal _MaxItems As Integer)
      ' Clamps to the range 5 to 15. For example, 20 becomes 15 and 3 becomes 5. When the cap is
      ' lowered, the oldest entries at the front are dropped until the count fits: a list of 8
      ' loses its first 3 when set to 5.
      If _MaxItems > c_MaxItems Then
        m_nMaxItems = c_MaxItems
      Else
        m_nMaxItems = _MaxItems
        If (m_nMaxItems < c_MinItems ) Then
          m_nMaxItems = c_MinItems
        End If
        While m_RegItems.Count > m_nMaxItems
          m_RegItems.RemoveAt(0)
        End While
      End If
    End Set
  End Property

  Public ReadOnly Property Count() As Integer
    Get
      Return m_RegItems.Count
    End Get
  End Property

  ''' <summary>
  ''' Returns the live list itself, so callers that add to it directly skip the duplicate check and
  ''' the cap.
  ''' </summary>
  Public ReadOnly Property Items() As List(Of RegItem)
    Get
      Return m_RegItems
    End Get
  End Property

  Default Public ReadOnly Property Item(ByVal _Index As Integer) As RegItem
    Get
      Return m_RegItems(_Index)
    End Get
  End Property

  ''' <summary>
  ''' The separator goes only between items. For example, "a" and "b" with ';' give "a;b", and an
  ''' empty list gives an empty string.
  ''' </summary>
  Public ReadOnly Property Join(ByVal _Sep As Char) As String
    Get
      Dim sJoin As String = String.Empty
      For Each RegItem As RegItem In m_RegItems
        If sJoin.Length > 0 Then
          sJoin &= _Sep
        End If
        sJoin &= RegItem.Text
      Next RegItem
      Return sJoin
    End Get
  End Property

  Public Sub New()
    Init(Nothing, False, c_MaxItems)
  End Sub

  Public Sub New(ByVal _RegistryKeyName As String, _
                 ByVal _LoadFromRegistry As Boolean)
    Init(_RegistryKeyName, _LoadFromRegistry, c_MaxItems)
  End Sub

  Public Sub New(ByVal _RegistryKeyName As String, _
                 ByVal _LoadFromRegistry As Boolean, _
                 ByVal _MaxItems As Integer)
    Init(_RegistryKeyName, _LoadFromRegistry, _MaxItems)
  End Sub

  ''' <summary>
  ''' Stores the given maximum as is, without the 5 to 15 clamp that the MaxItems setter applies.
  ''' </summary>
  Private Sub Init(ByVal _RegistryKeyName As String, _
                   ByVal _LoadFromRegistry As Boolean, _
                   ByVal _MaxItems As Integer)
    m_sRegistryKeyName = _RegistryKeyName
    m_nMaxItems = _MaxItems
    m_RegItems = New List(Of RegItem)
    If m_sRegistryKeyName IsNot Nothing Then
      If _LoadFromRegistry Then
        LoadFromRegistry()
      End If
    End If
  End Sub

  Public Sub AddItem(ByVal _Text As String)
    If _Text Is Nothing Then
      Throw New ArgumentNullException("Null Text")
    ElseIf _Text.Length = 0 Then
      Throw New ArgumentException("No Text")
    Else
      ' Removing an existing match before appending moves a re-added string to the newest position
      ' instead of keeping two copies.
      If m_RegItems.Count > 0 Then
        Dim nIndex As Integer = IndexOf(_Text)
        If nIndex >= 0 Then
          RemoveItem(nIndex)
        End If
      End If
      ' After this loop the count is below the cap, so the append leaves at most MaxItems entries.
      ' The oldest entries, at the start, go first.
      While m_RegItems.Count >= m_nMaxItems
        RemoveItem(0)
      End While
      Dim RegItem As New RegItem(_Text)
      m_RegItems.Add(RegItem)
    End If
  End Sub

  ''' <summary>
  ''' An out-of-range index, including the -1 that IndexOf returns for no match, is ignored. Because
  ''' of this, removing absent text does nothing.
  ''' </summary>
  Public Sub RemoveItem(ByVal _Index As Integer)
    If _Index >= 0 Then
      If _Index < m_RegItems.Count Then
        m_RegItems.RemoveAt(_Index)
      End If
    End If
  End Sub

  Public Sub RemoveItem(ByVal _Text As String)
    RemoveItem(IndexOf(_Text))
  End Sub

  Public Sub RemoveAll()
    If m_RegItems.Count > 0 Then
      m_RegItems.Clear()
      ' Releases the list's spare capacity as well as its entries.
      m_RegItems.TrimExcess()
    End If
  End Sub

  ''' <summary>
  ''' Matching ignores case. Nothing throws, while an empty string simply returns -1.
  ''' </summary>
  Public Function IndexOf(ByVal _Text As String) As Integer
    If _Text Is Nothing Then
      Throw New ArgumentNullException("Null Text")
    ElseIf _Text.Length = 0 Then
      Return -1
    Else
      If m_RegItems.Count > 0 Then
        For InxCtr As Integer = 0 To (m_RegItems.Count - 1) Step 1
          Dim RegItem As RegItem = m_RegItems(InxCtr)
          If (String.Compare(RegItem.Text, _Text, True) = 0) Then
            Return InxCtr
          End If
        Next InxCtr
      End If
      Return -1
    End If
  End Function

  ''' <summary>
  ''' Orders the items by RegItem.CompareTo. After sorting, the front no longer holds the oldest
  ''' entry, so the next eviction removes whatever sorted first.
  ''' </summary>
  Public Sub Sort()
    m_RegItems.Sort()
  End Sub

  Public Sub LoadFromRegistry(ByVal _KeyName As String)
    m_sRegistryKeyName = _KeyName
    LoadFromRegistry()
  End Sub

  Public Sub LoadFromRegistry()
    If m_sRegistryKeyName IsNot Nothing Then
      RemoveAll()
      Dim RegKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_sRegistryKeyName)
      If RegKey IsNot Nothing Then
        ' A stored ItemsMax overrides the current cap without clamping, and the current cap is the
        ' fallback when the value is missing.
        m_nMaxItems = CInt(RegKey.GetValue(c_ItemsMax, m_nMaxItems))

        For InxCtr As Integer = 1 To m_nMaxItems Step 1
          ' A missing slot reads as an empty string and is skipped, so gaps in the numbering are
          ' tolerated.
          Dim sItem As String = RegKey.GetValue(c_Item & String.Format(c_ItemFmt, InxCtr), String.Empty).ToString()
          If sItem IsNot Nothing Then
            If sItem.Length > 0 Then
              Me.AddItem(sItem)
            End If
          End If
        Next InxCtr

        RegKey.Close()
      End If
    End If
  End Sub

  Public Sub SaveToRegistry(ByVal _KeyName As String)
    m_sRegistryKeyName = _KeyName
    SaveToRegistry()
  End Sub

  Public Sub SaveToRegistry()
    If m_sRegistryKeyName IsNot Nothing Then
      Dim RegKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_sRegistryKeyName)
      If RegKey IsNot Nothing Then
        ' The cap is saved so a later load reads back the same number of slots.
        RegKey.SetValue(c_ItemsMax, m_nMaxItems)

        Dim nIndex As Integer = 1
        For Each RegItem As RegItem In m_RegItems
          RegKey.SetValue(c_Item & String.Format(c_ItemFmt, nIndex), RegItem.Text)
          nIndex += 1
        Next RegItem
        ' Clears the slots above the current count up to 15, so a shorter list leaves no stale
        ' items for a later load. Passing False stops DeleteValue from throwing on absent values.
        While nIndex <= c_MaxItems
          RegKey.DeleteValue(c_Item & String.Format(c_ItemFmt, nIndex), False)
          nIndex += 1
        End While

        RegKey.Close()
      End If
    End If
  End Sub


  ''' <summary>
  ''' Wraps one string. CompareTo orders by Text and throws for any object that is not a RegItem.
  ''' </summary>
  Public Class RegItem
    Implements IComparable

    Private m_sText As String

    Public Property Text() As String
      Get
        Return m_sText
      End Get
      Set(ByVal _Text As String)
        m_sText = _Text
      End Set
    End Property

    Public Sub New()
      Me.Text = String.Empty
    End Sub

    Public Sub New(ByVal _Text As String)
      Me.Text = _Text
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      If TypeOf obj Is RegItem Then
        Dim RegItem As RegItem = CType(obj, RegItem)
        Return Me.Text.CompareTo(RegItem.Text)
      Else
        Throw New Exception("Object is not RegItem")
      End If
    End Function
  End Class

End Class
