Imports System.IO

''' <summary>
''' Wraps one shared DataSet whose table is named by TableName. Each change method calls
''' AcceptChanges and, when bSaveFile is True, writes the whole set as XML to xmlApplicationData.
''' Failures are shown in a message box and reported as -1 or False instead of being thrown.
''' </summary>
Public Class ApplicationData

    ''' <summary>
    ''' The schema path always sits under AppPath. Only the parameterised constructor reads it.
    ''' </summary>
    Private xsdApplicationData As String = AppPath + "\ShoppingList.xsd"
    ''' <summary>
    ''' This is the default data path. The parameterised constructor replaces it, and GetAll(),
    ''' ClearAll, SaveFile() and every bSaveFile write use whatever value it holds.
    ''' </summary>
    Private xmlApplicationData As String = AppPath + "\ShoppingList.xml"
    ''' <summary>
    ''' The parameterless constructor leaves this DataSet with no tables. Until a populated set is
    ''' assigned through the DataSet property, ds.Tables(TableName) returns Nothing, so the methods
    ''' that use it fall into their Catch blocks.
    ''' </summary>
    Private ds As New DataSet

    ''' <summary>
    ''' Assigning a new set redirects all later reads and edits to it. Saves still go to
    ''' xmlApplicationData.
    ''' </summary>
    Public Property DataSet() As DataSet
        Get
            Return ds
        End Get
        Set(ByVal value As DataSet)
            ds = value
        End Set
    End Property

    ''' <summary>
    ''' The schema is loaded before any data so that ReadXml fills typed columns rather than
    ''' inferring them. Application.Exit returns to the caller, so Exit Sub is what stops the
    ''' constructor from going on to load data without a schema.
    ''' </summary>
    Public Sub New(ByVal DataFilePath As String)
        Try
            ds.ReadXmlSchema(xsdApplicationData)
        Catch except As Exception
            ' The cursor is reset so that a wait cursor set by the caller does not stay over the
            ' message box.
            Cursor.Current = Cursors.Default
            MessageBox.Show("Can't find schema file 'ShoppingList.xsd' at '" + AppPath + "\', please copy the file to this location and try again!", "File Missing", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Application.Exit()
            Exit Sub
        End Try
        ' The path is set before GetAll because GetAll reads from this field.
        xmlApplicationData = DataFilePath   'Data to be loaded - User selected
        GetAll()
    End Sub

    Public Sub New()
        ' -- The Null Constructor
    End Sub

    ''' <summary>
    ''' The filter is built as text, for example "id = 5". The method returns the first matching
    ''' row, or Nothing when no row matches.
    ''' </summary>
    Public Function GetRow(ByVal iKey As Integer) As DataRow
        Dim dataRows As DataRow() = ds.Tables(TableName).Select("id = " + iKey.ToString)
        If dataRows.Length > 0 Then
            Return dataRows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' ReadXml loads into ds on top of any rows it already holds. A missing file leaves ds
    ''' unchanged, and any other read error is only shown in a message box.
    ''' </summary>
    Public Function GetAll() As DataSet
        ' Fill table if data file exists
        Try
            ds.ReadXml(xmlApplicationData)
        Catch except As FileNotFoundException
            ' File may not exist yet. Not an error
        Catch except As Exception
            MsgBox("Can't read '" + xmlApplicationData + "'! " + except.Message, MsgBoxStyle.Exclamation, "Error")
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Builds a separate DataSet and leaves ds and the stored paths untouched. A schema failure
    ''' here calls Application.Exit but does not return, so the XML read is still attempted.
    ''' </summary>
    Public Function GetAll(ByVal xsdFile As String, ByVal xmlFile As String) As DataSet
        ' Fill table if data file exists
        Dim dsGivenSet As New DataSet

        Try
            dsGivenSet.ReadXmlSchema(xsdFile)
        Catch except As Exception
            Cursor.Current = Cursors.Default
            MessageBox.Show("Can't find schema file '" + xsdFile + "', please copy the file to this location and try again!", "File Missing", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Application.Exit()
        End Try

        Try
            dsGivenSet.ReadXml(xmlFile)
        Catch except As FileNotFoundException
            ' File may not exist yet. Not an error
        Catch except As Exception
            MsgBox("Can't read '" + xmlFile + "'! " + except.Message, MsgBoxStyle.Exclamation, "Error")
        End Try

        Return dsGivenSet
    End Function

    ''' <summary>
    ''' Counts every row, active or not. It gives 0 when the table is absent, because the error is
    ''' swallowed.
    ''' </summary>
    Public Function GetCount() As Integer
        Dim iCount As Integer = 0
        Try
            iCount = ds.Tables(TableName).Rows.Count
        Catch except As Exception
        End Try
        Return iCount
    End Function

    Public Function GetActiveCount() As Integer
        Dim iCount As Integer = 0
        Try
            ' The filter "active = true" selects only rows whose active column is True. For
            ' example, three rows with two active give 2.
            iCount = ds.Tables(TableName).Select("active = true").Length
        Catch except As Exception
        End Try
        Return iCount
    End Function

    ''' <summary>
    ''' The id column is never assigned here, so the value returned comes from the table's own
    ''' column definition when NewRow creates the row. It is converted to Integer on return, and -1
    ''' signals any failure, such as a constraint violation.
    ''' </summary>
    Public Function Add(ByVal dataDesc As String, ByVal dataQty As Decimal, ByVal dataUnit As String, ByVal dataActive As Boolean, ByVal dataPriority As Short, ByVal dataNotes As String, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim dtRow As DataRow = ds.Tables(TableName).NewRow
            dtRow("description") = dataDesc
            dtRow("quantity") = dataQty
            dtRow("unit") = dataUnit
            dtRow("priority") = dataPriority
            dtRow("notes") = dataNotes
            dtRow("active") = dataActive
            ds.Tables(TableName).Rows.Add(dtRow)
            ' AcceptChanges marks the new row Unchanged. WriteXml writes current values either
            ' way, so this only clears change tracking.
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return dtRow("id")
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Copies five fields from a row of any table with matching column names, such as one from
    ''' GetAll(xsd, xml). The source id is ignored and active is always set True.
    ''' </summary>
    Public Function Add(ByVal dRow As DataRow, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim dtRow As DataRow = ds.Tables(TableName).NewRow
            dtRow("description") = dRow("description")
            dtRow("quantity") = dRow("quantity")
            dtRow("unit") = dRow("unit")
            dtRow("priority") = dRow("priority")
            dtRow("notes") = dRow("notes")
            dtRow("active") = True
            ds.Tables(TableName).Rows.Add(dtRow)
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return dtRow("id")
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' The record's Id is ignored. A new id comes from the table, as in the other Add overloads.
    ''' </summary>
    Friend Function Add(ByVal newRec As ShoppingRecord, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim dtRow As DataRow = ds.Tables(TableName).NewRow
            dtRow("description") = newRec.Description
            dtRow("quantity") = newRec.Quantity
            dtRow("unit") = newRec.Unit
            dtRow("priority") = newRec.Priority
            dtRow("notes") = newRec.Notes
            dtRow("active") = newRec.Active
            ds.Tables(TableName).Rows.Add(dtRow)
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return dtRow("id")
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Clear empties every table but keeps the schema. File.Delete does not fail when the file is
    ''' already missing, so the method still returns True in that case.
    ''' </summary>
    Public Function ClearAll() As Boolean
        Try
            ds.Clear()
            File.Delete(xmlApplicationData)
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    Public Function Edit(ByVal dataId As Integer, ByVal dataDesc As String, ByVal dataQty As Decimal, ByVal dataUnit As String, ByVal dataActive As Boolean, ByVal dataPriority As Short, ByVal dataNotes As String, ByVal bSaveFile As Boolean) As Boolean
        Try
            ' The filter is built as text, for example "id=7". When nothing matches, dataRows(0)
            ' throws an index error, which the Catch turns into a message box and False.
            Dim dataRows As DataRow() = ds.Tables(TableName).Select("id=" + dataId.ToString)
            ' BeginEdit and EndEdit group the six assignments, so constraints are checked once at
            ' EndEdit rather than after each field.
            dataRows(0).BeginEdit()
            dataRows(0)("description") = dataDesc
            dataRows(0)("quantity") = dataQty
            dataRows(0)("unit") = dataUnit
            dataRows(0)("priority") = dataPriority
            dataRows(0)("notes") = dataNotes
            dataRows(0)("active") = dataActive
            dataRows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes only the active flag of the row whose id matches. A missing id fails the same way as
    ''' in the full Edit.
    ''' </summary>
    Public Function Edit(ByVal dataId As Integer, ByVal dataActive As Boolean, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim dataRows As DataRow() = ds.Tables(TableName).Select("id=" + dataId.ToString)
            dataRows(0).BeginEdit()
            dataRows(0)("active") = dataActive
            dataRows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets every row to the same active value. An empty table still returns True and, when
    ''' bSaveFile is True, still writes the file.
    ''' </summary>
    Public Function ActivateAll(ByVal bActive As Boolean, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim dr As DataRow
            For Each dr In ds.Tables(TableName).Rows
                dr.BeginEdit()
                dr("active") = bActive
                dr.EndEdit()
            Next
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    Friend Function Edit(ByVal ShopRec As ShoppingRecord, ByVal bSaveFile As Boolean) As Boolean
        Try
            ' The lookup matches the column named key against the record's Id as quoted text, for
            ' example "key='7'", not the id column used by the other Edit overloads. If that
            ' column does not exist, Select throws and the method returns False.
            Dim dataRows As DataRow() = ds.Tables(TableName).Select("key='" + ShopRec.Id.ToString + "'")
            dataRows(0).BeginEdit()
            dataRows(0)("description") = ShopRec.Description
            dataRows(0)("quantity") = ShopRec.Quantity
            dataRows(0)("unit") = ShopRec.Unit
            dataRows(0)("priority") = ShopRec.Priority
            dataRows(0)("notes") = ShopRec.Notes
            dataRows(0)("active") = ShopRec.Active
            dataRows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    Public Function Delete(ByVal dataId As Integer, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim dataRows As DataRow() = ds.Tables(TableName).Select("id=" + dataId.ToString)
            ' Delete only marks the row. The AcceptChanges that follows removes it from Rows, so
            ' GetCount drops by one.
            dataRows(0).Delete()
            ds.AcceptChanges()
            If bSaveFile Then
                ds.WriteXml(xmlApplicationData)
            End If
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes to the given path without changing xmlApplicationData, so later bSaveFile writes
    ''' still go to the old path.
    ''' </summary>
    Public Function SaveFile(ByVal xmlFile As String) As Boolean
        Try
            ds.WriteXml(xmlFile)
            Return True
        Catch except As Exception
            MsgBox(except.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    Public Function SaveFile() As Boolean
        Return SaveFile(xmlApplicationData)
    End Function

End Class
