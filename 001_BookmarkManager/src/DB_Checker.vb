Option Explicit On
Option Infer On

Imports System.Data

''' <summary>
''' Repairs a bookmark DataSet read from XML and writes it back. Load and save failures are reported
''' through OnError and not thrown, so callers must handle that event. A file that could not be
''' read is not written over.
''' </summary>
Public Class DB_Checker
    Dim DS As DataSet
    Dim BM_Table As DataTable
    Dim Cat_Table As DataTable
    Dim Recent_Table As DataTable
    Public Event OnError(ByVal ErrData As Error_Reporting.ErrorData, ByVal Message As String)
    Dim WorkingDir As String
    Dim LoadFailed As Boolean

    'Entry point
    Public Function CheckDB(ByVal DBLoc As String, Optional ByVal DataDir As String = "") As DataSet
        ' Order matters. CheckTables must run first because the other checks use the table fields
        ' it sets. CheckRecent runs after CheckItems so Recent entries are matched against the
        ' final bookmark IDs.
        If IO.File.Exists(DBLoc) Then
            ' The folder needs a trailing backslash because icon paths are built by plain
            ' concatenation, e.g. WorkingDir & "5" & ".png"; a given folder gets one if it lacks it.
            If DataDir <> "" AndAlso IO.Directory.Exists(DataDir) Then
                WorkingDir = DataDir.TrimEnd("\"c, "/"c) & "\"
            Else
                WorkingDir = My.Computer.FileSystem.GetParentPath(DBLoc) & "\"
            End If
            ' If loading fails, the checks still run on whatever DS holds, but DBLoc is left as it
            ' is, so a file that could not be read keeps the bookmarks it holds.
            LoadDB(DBLoc)
            CheckTables()
            CheckCats()
            CheckItems()
            CheckRecent()
            If Not LoadFailed Then SaveDB(DBLoc)
            Return DS
        Else
            'Create Database
            Return CreateDB(DBLoc)
        End If
    End Function
    'File does not exist, create
    'Default database creation
    Public Function CreateDB(ByVal Loc As String) As DataSet
        ' A new database gets the same tables, columns and relation that CheckTables repairs. Keep
        ' the two in step.
        DS = New DataSet("Bookmarks")

        'BM_Data Table
        BM_Table = DS.Tables.Add("BM_Data")
        BM_Table.Columns.Add("ID", Type.GetType("System.UInt32"))
        BM_Table.Columns.Add("Name", Type.GetType("System.String"))
        BM_Table.Columns.Add("Target", Type.GetType("System.String"))
        BM_Table.Columns.Add("Category", Type.GetType("System.Int32"))
        BM_Table.Columns.Add("Cust_Icon", Type.GetType("System.Int32"))
        ' Makes string comparisons on this table, such as Select and unique constraints, ignore
        ' case.
        BM_Table.CaseSensitive = False

        'Cat_Data Table
        Cat_Table = DS.Tables.Add("Cat_Data")
        Cat_Table.Columns.Add("ID", Type.GetType("System.Int32"))
        Cat_Table.Columns.Add("Name", Type.GetType("System.String"))
        Cat_Table.Columns.Add("Order", Type.GetType("System.Int32"))
        Cat_Table.CaseSensitive = False

        'Recent Items
        Recent_Table = DS.Tables.Add("Recent")
        Recent_Table.Columns.Add("ID", Type.GetType("System.UInt32"))

        'Metadata
        Dim MetaDataTable As DataTable = DS.Tables.Add("MetaData")
        MetaDataTable.Columns.Add("Ver", Type.GetType("System.UInt32"))
        Dim CurRow As DataRow = MetaDataTable.NewRow
        CurRow.Item("Ver") = BM_Manager.DataBase_Version
        MetaDataTable.Rows.Add(CurRow)

        'Relations
        DS.Relations.Add("BM", Cat_Table.Columns("ID"), BM_Table.Columns("Category"))

        SaveDB(Loc)
        Return DS
    End Function
    'Load DB from file in memory
    Private Sub LoadDB(ByVal Loc As String)
        Try
            DS = New DataSet("Bookmarks")
            ' A fresh DataSet is created so a previously loaded one is never merged into.
            DS.ReadXml(Loc)
            LoadFailed = False
        Catch ex As Exception
            LoadFailed = True
            Dim ErrDat As New Error_Reporting.ErrorData With {.Ex = ex, .OtherInfo = "LoadDB() load failed"}
            RaiseEvent OnError(ErrDat, "Load bookmark database failed")
        End Try
    End Sub
    'Save DB to file
    Private Sub SaveDB(ByVal Loc As String)
        Try
            ' The inline schema keeps column types on reload. Without it ReadXml would infer
            ' string columns.
            DS.WriteXml(Loc, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Dim ErrDat As New Error_Reporting.ErrorData With {.Ex = ex, .OtherInfo = "SaveDB() save failed"}
            RaiseEvent OnError(ErrDat, "Save bookmark database failed")
        End Try
    End Sub
    'Checks that all fields exist and verifies relations exist
    Private Sub CheckTables()
        'BM_Data
        If DS.Tables.Contains("BM_Data") Then
            BM_Table = DS.Tables("BM_Data")
            ' Only missing columns are added. Existing columns keep the type they were loaded
            ' with.
            If Not BM_Table.Columns.Contains("ID") Then BM_Table.Columns.Add("ID", Type.GetType("System.UInt32"))
            If Not BM_Table.Columns.Contains("Name") Then BM_Table.Columns.Add("Name", Type.GetType("System.String"))
            If Not BM_Table.Columns.Contains("Target") Then BM_Table.Columns.Add("Target", Type.GetType("System.String"))
            If Not BM_Table.Columns.Contains("Category") Then BM_Table.Columns.Add("Category", Type.GetType("System.Int32"))
            If Not BM_Table.Columns.Contains("Cust_Icon") Then BM_Table.Columns.Add("Cust_Icon", Type.GetType("System.Int32"))
        Else
            BM_Table = DS.Tables.Add("BM_Data")
            BM_Table.Columns.Add("ID", Type.GetType("System.UInt32"))
            BM_Table.Columns.Add("Name", Type.GetType("System.String"))
            BM_Table.Columns.Add("Target", Type.GetType("System.String"))
            BM_Table.Columns.Add("Category", Type.GetType("System.Int32"))
            BM_Table.Columns.Add("Cust_Icon", Type.GetType("System.Int32"))
        End If
        BM_Table.CaseSensitive = False
        'Cat_Data
        If DS.Tables.Contains("Cat_Data") Then
            Cat_Table = DS.Tables("Cat_Data")
            If Not Cat_Table.Columns.Contains("ID") Then Cat_Table.Columns.Add("ID", Type.GetType("System.Int32"))
            If Not Cat_Table.Columns.Contains("Name") Then Cat_Table.Columns.Add("Name", Type.GetType("System.String"))
            ' A newly added Order column is null in every row, so rows are numbered by position.
            If Not Cat_Table.Columns.Contains("Order") Then
                Cat_Table.Columns.Add("Order", Type.GetType("System.Int32"))
                OrderCats()
            End If
        Else
            Cat_Table = DS.Tables.Add("Cat_Data")
            Cat_Table.Columns.Add("ID", Type.GetType("System.Int32"))
            Cat_Table.Columns.Add("Name", Type.GetType("System.String"))
            Cat_Table.Columns.Add("Order", Type.GetType("System.Int32"))
        End If
        Cat_Table.CaseSensitive = False
        'Recent
        If DS.Tables.Contains("Recent") Then
            Recent_Table = DS.Tables("Recent")
            If Not Recent_Table.Columns.Contains("ID") Then Recent_Table.Columns.Add("ID", Type.GetType("System.UInt32"))
        Else
            Recent_Table = DS.Tables.Add("Recent")
            Recent_Table.Columns.Add("ID", Type.GetType("System.UInt32"))
        End If
        'MetaData Table
        If DS.Tables.Contains("MetaData") Then
            Dim MetaDataTable As DataTable = DS.Tables("MetaData")
            If Not MetaDataTable.Columns.Contains("Ver") Then
                MetaDataTable.Columns.Add("Ver", Type.GetType("System.UInt32"))
                Dim CurRow As DataRow = MetaDataTable.NewRow
                CurRow.Item("Ver") = BM_Manager.DataBase_Version
                MetaDataTable.Rows.Add(CurRow)
            Else
                If MetaDataTable.Rows.Count > 0 Then
                    ' The version is overwritten with the current DataBase_Version on every check.
                    MetaDataTable.Rows(0).Item("Ver") = BM_Manager.DataBase_Version
                Else
                    Dim CurRow As DataRow = MetaDataTable.NewRow
                    CurRow.Item("Ver") = BM_Manager.DataBase_Version
                    MetaDataTable.Rows.Add(CurRow)
                End If
            End If
        Else
            Dim MetaDataTable As DataTable = DS.Tables.Add("MetaData")
            MetaDataTable.Columns.Add("Ver", Type.GetType("System.UInt32"))
            Dim CurRow As DataRow = MetaDataTable.NewRow
            CurRow.Item("Ver") = BM_Manager.DataBase_Version
            MetaDataTable.Rows.Add(CurRow)
        End If
        'Check Relations
        If Not DS.Relations.Contains("BM") Then DS.Relations.Add("BM", Cat_Table.Columns("ID"), BM_Table.Columns("Category"))
    End Sub
#Region "Cats"
    ''' <summary>
    ''' Order becomes the row position, e.g. three rows get 0, 1, 2.
    ''' </summary>
    Private Sub OrderCats()
        For CurRowIndx As Integer = 0 To Cat_Table.Rows.Count - 1
            Cat_Table.Rows(CurRowIndx).Item("Order") = CurRowIndx
        Next
    End Sub
    ''' <summary>
    ''' Makes every Order value unique. Null or repeated values are first set to -1 and collected.
    ''' They are renumbered only after the whole pass, so each new value avoids every Order already
    ''' present. Example: orders 0, 0, 2 give 0, 1, 2.
    ''' </summary>
    Private Sub CheckCats()
        'Checks for duplicates and null values
        'List to store already checked indexes
        Dim TempIDInfo(-1) As Integer   'Stores how many times a particular index has been found
        Dim NullIDs As New List(Of DataRow) 'Storage buffer to correct null Id's (Without Invalid for replacement)
        For Each CurRow As DataRow In Cat_Table.Rows
            Dim CurIDNumber As Integer
            If Not CurRow.IsNull("Order") Then
                CurIDNumber = CInt(CurRow.Item("Order"))
            Else
                CurRow.Item("Order") = -1   'Invalid Index
                NullIDs.Add(CurRow)
                Continue For
            End If
            If TempIDInfo.Length > CurIDNumber Then    'Size matches, can use simple slot
                TempIDInfo(CurIDNumber) += 1
            Else    'Resize array
                ReDim Preserve TempIDInfo(CurIDNumber)
                TempIDInfo(CurIDNumber) += 1
            End If
            If TempIDInfo(CurIDNumber) > 1 Then    'Found duplicate
                CurRow.Item("Order") = -1   'Invalid Index
                NullIDs.Add(CurRow)
            End If
        Next
        For Each CurRow As DataRow In NullIDs
            ' Each assignment is visible to the next call, so two fixed rows never get the same
            ' value.
            CurRow.Item("Order") = GetNextAvailableOrder()
        Next
    End Sub
#End Region
#Region "Recent"
    ''' <summary>
    ''' Removes Recent rows whose ID is null, matches no bookmark, or repeats an earlier entry. The
    ''' first occurrence is kept.
    ''' </summary>
    Private Sub CheckRecent()
        'Simply remove those without indexes
        Dim TempIDInfo(-1) As Integer
        Dim CurIDNumber As Integer
        For Indx As Integer = 0 To Recent_Table.Rows.Count - 1
            ' The For bound is evaluated once. After a removal the index steps back to re-examine
            ' the row that shifted into its slot, and this line stops the loop once the table has
            ' shrunk.
            If Indx >= Recent_Table.Rows.Count Then Exit For
            If Not Recent_Table.Rows(Indx).IsNull("ID") Then
                CurIDNumber = CInt(Recent_Table.Rows(Indx).Item("ID"))
            Else
                Recent_Table.Rows.RemoveAt(Indx)
                Indx -= 1
                Continue For
            End If
            'Attempt to find index
            If GetRowIndex(CurIDNumber) = -1 Then
                Recent_Table.Rows.RemoveAt(Indx)
                Indx -= 1
            Else
                If TempIDInfo.Length > CurIDNumber Then    'Size matches, can use simple slot
                    TempIDInfo(CurIDNumber) += 1
                Else    'Resize array
                    ReDim Preserve TempIDInfo(CurIDNumber)
                    TempIDInfo(CurIDNumber) += 1
                End If
                If TempIDInfo(CurIDNumber) > 1 Then    'Found duplicate
                    Recent_Table.Rows.RemoveAt(Indx)
                    Indx -= 1
                End If
            End If
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Gives null IDs a fresh ID, collects duplicate IDs for FixItem, removes rows without a Name
    ''' or Target, and clears custom icons that are shared or missing.
    ''' </summary>
    Private Sub CheckItems()
        'List to store already checked indexes
        Dim TempIDInfo(-1) As Integer   'Stores how many times a particular index has been found
        Dim DuplicatesFound As New List(Of Integer)    'Stores Ids Needing new Numbers (Without invalid ID)
        'Check for Null/Duplicate ID
        Dim ExistingCustIconIndexes As New List(Of Integer)
        Dim CustIconCou As Integer = 0
        For CurRowIndx As Integer = 0 To BM_Table.Rows.Count - 1
            If CurRowIndx >= BM_Table.Rows.Count Then Exit For
            Dim CurRow As DataRow = BM_Table.Rows(CurRowIndx)
            Dim CurIDNumber As Integer
            If Not CurRow.IsNull("ID") Then
                CurIDNumber = CInt(CurRow.Item("ID"))
            Else
                ' This is the smallest ID not held by any row in the whole table, so it cannot
                ' collide with a later row.
                CurIDNumber = GetNextAvailableIndex()
                BM_Table.Rows(CurRowIndx).Item("ID") = CurIDNumber
            End If
            If TempIDInfo.Length > CurIDNumber Then    'Size matches, can use simple slot
                TempIDInfo(CurIDNumber) += 1
            Else    'Resize array
                ReDim Preserve TempIDInfo(CurIDNumber)
                TempIDInfo(CurIDNumber) += 1
            End If
            ' The ID is counted before the Name and Target checks. If a row is removed below, its
            ' ID may still be listed here even though only one row keeps it. FixItem then finds no
            ' second row and changes nothing.
            If TempIDInfo(CurIDNumber) > 1 Then    'Found duplicate
                If Not DuplicatesFound.Contains(CurIDNumber) Then DuplicatesFound.Add(CurIDNumber)
            End If
            'Check Names
            If CurRow.IsNull("Name") Then
                ' A removed row's icon number is never recorded, so CheckCustIcons deletes its
                ' file.
                BM_Table.Rows.RemoveAt(CurRowIndx)
                CurRowIndx -= 1
            'Check Target
            ElseIf CurRow.IsNull("Target") Then
                BM_Table.Rows.RemoveAt(CurRowIndx)
                CurRowIndx -= 1
            'Check Icons
            ElseIf Not CurRow.IsNull("Cust_Icon") Then
                CustIconCou = CInt(CurRow.Item("Cust_Icon"))
                ' -1 means no custom icon. Icon n is stored as n.png in WorkingDir. Each file
                ' belongs to only one bookmark, so later rows reusing a number are reset.
                If CustIconCou <> -1 Then   'Skip -1 the most often occurance
                    If ExistingCustIconIndexes.Contains(CustIconCou) Then   'duplicate found
                        'Reset icon to -1
                        CurRow.Item("Cust_Icon") = -1
                    Else    'Check if file exists if not unique to prevent constant checking
                        If Not IO.File.Exists(WorkingDir & CustIconCou.ToString & ".png") Then
                            CurRow.Item("Cust_Icon") = -1
                        Else
                            ExistingCustIconIndexes.Add(CustIconCou)
                        End If
                    End If
                End If
            End If
        Next
        'ID Fixing
        For Each CurId As Integer In DuplicatesFound
            ' Runs after the pass so every row already has a non-null ID.
            FixItem(CurId)
        Next
        CheckCustIcons(ExistingCustIconIndexes)
    End Sub
    ''' <summary>
    ''' Deletes every top-level .png in WorkingDir whose numeric name is not in Indexes. Matched
    ''' numbers are removed from the caller's list.
    ''' </summary>
    Private Sub CheckCustIcons(ByVal Indexes As List(Of Integer))
        'Files always in PNG (Conversion made upon creation)
        'Get all files in appdata
        'Check all names and verify format if invalid flag ext/delete
        Dim FileArray() As String = My.Computer.FileSystem.GetFiles(WorkingDir, FileIO.SearchOption.SearchTopLevelOnly, "*.png").ToArray
        ' Every listed index already has its own existing file, so equal counts mean no other .png
        ' is present.
        If FileArray.Length = Indexes.Count Then    'If the same count then all exist
        Else
            Dim DelName As String = ""
            Dim DelIndx As Integer = 0
            For Each Item As String In FileArray
                DelName = GetFileName(Item, ".png")
                If IsNumeric(DelName) Then
                    DelIndx = CInt(DelName)
                    If Indexes.Contains(DelIndx) Then
                        Indexes.Remove(DelIndx)
                        Continue For
                    End If
                End If
                'Delete File
                Try
                    ' A file that cannot be deleted is left in place.
                    My.Computer.FileSystem.DeleteFile(Item)
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps the first row with this ID. A later row with the same Name and Target, ignoring case,
    ''' is removed along with its Recent entry. Any other later row gets a new ID.
    ''' </summary>
    Private Sub FixItem(ByVal Index As Integer)
        Dim FirstIndx As Integer = GetRowIndex(Index)
        If FirstIndx = -1 Then Exit Sub
        Dim FirstRow As DataRow = BM_Table.Rows(FirstIndx)
        Dim CurRowIndx As Integer = FirstIndx
        Dim CurRow As DataRow
        While True
            'Find next Row
            CurRowIndx = GetRowIndex(Index, CurRowIndx + 1)
            If CurRowIndx = -1 Then Exit While
            CurRow = BM_Table.Rows(CurRowIndx)
            'Duplicate found
            If CurRow.Item("Name").ToString.ToUpper = FirstRow.Item("Name").ToString.ToUpper Then   'Check if Name is same
                If CurRow.Item("Target").ToString.ToUpper = FirstRow.Item("Target").ToString.ToUpper Then   'Same Link so can remove duplicate
                    RemoveItem(CurRowIndx)
                    ' The next row slid into this position, so the search goes on from here.
                    CurRowIndx -= 1
                    Continue While
                End If
            End If
            AssignNewIndex(CurRowIndx)
        End While
    End Sub
    Private Sub AssignNewIndex(ByVal RowIndex As Integer)
        Dim ID As Integer = GetNextAvailableIndex()
        BM_Table.Rows(RowIndex).Item("ID") = ID
    End Sub
    ''' <summary>
    ''' Removes the row, and the first Recent entry with the same ID when no other row keeps that ID.
    ''' </summary>
    Private Sub RemoveItem(ByVal RowIndex As Integer)
        Dim ID As Integer = CInt(BM_Table.Rows(RowIndex).Item("ID"))
        BM_Table.Rows.RemoveAt(RowIndex)
        Dim RecentIndex As Integer = FindRecentIndex(ID)
        If RecentIndex <> -1 AndAlso GetRowIndex(ID) = -1 Then Recent_Table.Rows.RemoveAt(RecentIndex)
    End Sub
    ''' <summary>
    ''' Returns the first row at or after StartingRowIndx with this ID, skipping null IDs. Returns
    ''' -1 if there is none.
    ''' </summary>
    Private Function GetRowIndex(ByVal ItemIndx As Integer, Optional ByVal StartingRowIndx As Integer = 0) As Integer
        If StartingRowIndx > BM_Table.Rows.Count - 1 Then Return -1
        For CurRowIndx As Integer = StartingRowIndx To BM_Table.Rows.Count - 1
            If Not BM_Table.Rows(CurRowIndx).IsNull("ID") Then
                If BM_Table.Rows(CurRowIndx).Item("ID") = ItemIndx Then Return CurRowIndx
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns the smallest non-negative unused ID, e.g. IDs 0, 1, 3 give 2. Each probe scans the
    ''' whole table.
    ''' </summary>
    Private Function GetNextAvailableIndex() As Integer
        Dim IDCou As Integer = 0
        While True
            If GetRowIndex(IDCou) = -1 Then Return IDCou
            IDCou += 1
        End While
        Return 0 'Shuts up error check
    End Function
    Private Function GetNextAvailableOrder() As Integer
        Dim OrderCou As Integer = 0
        While True
            If GetOrderRowIndex(OrderCou) = -1 Then Return OrderCou
            OrderCou += 1
        End While
        Return 0 'Shuts up error check
    End Function
    Private Function GetOrderRowIndex(ByVal OrderVal As Integer) As Integer
        For CurRowIndx As Integer = 0 To Cat_Table.Rows.Count - 1
            If Not Cat_Table.Rows(CurRowIndx).IsNull("Order") Then
                If Cat_Table.Rows(CurRowIndx).Item("Order") = OrderVal Then Return CurRowIndx
            End If
        Next
        Return -1
    End Function
    Private Function FindRecentIndex(ByVal Index As Integer) As Integer
        For CurRowIndx As Integer = 0 To Recent_Table.Rows.Count - 1
            If Recent_Table.Rows(CurRowIndx).Item("ID") = Index Then Return CurRowIndx
        Next
        Return -1
    End Function
End Class
