''' <summary>
''' Loads the batch file into a DataTable of four text columns, keeping only lines whose first field
''' is 'I', and serves the rows by index or through a filter. Loading is lazy: the dt getter, Load
''' and Item each create the table when it is missing and read the file only while it has no rows,
''' after which the table is not reloaded. InternalLoad adds the columns and InternalLoadFromFile
''' parses the lines. Errors come back as False with the message in strError.
''' </summary>
Public Class clsDEBatches
    ' Class usage				Holds various file info.
    '-----------------------------------------------------------------------
    ' Declarations (constructors, properties, and methods)
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrFilename As String = "99999901.LBL"
    ''' <summary>
    ''' Field initializers run in declaration order, so mstrFilename is already set here, and
    ''' objSettings must be ready when an instance is created.
    ''' </summary>
    Private mstrLocalFile As String = _
        objSettings.strLocalImportPath & "\" & mstrFilename
    Private mdt As DataTable
    Private mdrFilteredRows() As DataRow

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    Public Property dt() As DataTable
        Get
            If mdt Is Nothing Then
                mdt = New DataTable
                ' Load's result is not checked, so a failed load leaves an empty table, with the
                ' reason in strError.
                Load(mstrLocalFile)
            End If
            Return mdt
        End Get
        Set(ByVal Value As DataTable)
            mdt = Value
        End Set
    End Property

    Public ReadOnly Property intCount() As Integer
        Get
            Try
                ' Reads mdt without loading it, so before any load the Nothing table throws and 0
                ' is returned.
                Return mdt.Rows.Count
            Catch excep As Exception
                mstrError = excep.Message
                Return 0
            End Try
        End Get
    End Property

    Public Function Filter(ByVal pstrSelect As String) _
    As Boolean
        Try
            Dim strSort As String = strBDTColumn(1) & " DESC"
            If True Then
                ' An empty select string matches every row, and the empty sort keeps table order.
                ' mdt is used as it is, so a Nothing table makes Filter return False.
                mdrFilteredRows = mdt.Select(pstrSelect, "")
            Else
                mdrFilteredRows = mdt.Select(pstrSelect, strSort)
            End If
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property objFilteredRows() _
    As DataRow()
        Get
            If mdrFilteredRows Is Nothing Then
                ' The first read selects all rows. If that Filter fails, Nothing is returned.
                Me.Filter("")
            End If
            Return mdrFilteredRows
        End Get
    End Property

    Public Function Load(ByVal pstrFilename _
    As String) As Boolean
        Try
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            ' A table that already has rows is left alone, so a second Load with another file name
            ' reads nothing.
            If mdt.Rows.Count = 0 Then
                ' Load the table from the database.
                If Not Me.InternalLoad(pstrFilename) Then
                    ' Turning InternalLoad's False into an exception sends both failure paths
                    ' through one catch, which keeps InternalLoad's message.
                    Throw New Exception(mstrError)
                End If
            End If
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function

    Public Function Item(ByVal pintIndex As Integer) As clsDEItem
        Try
            Dim objItem As New clsDEItem
            Dim dr As DataRow
            If mdt Is Nothing Then
                mdt = New DataTable
            End If
            If mdt.Rows.Count = 0 Then
                ' Load the table from the database.
                Me.Load(mstrLocalFile)
            End If
            ' Rows are indexed from 0. An index out of range is caught and yields a new blank
            ' item.
            dr = mdt.Rows(pintIndex)
            objItem.Fill(dr)
            Return objItem
        Catch excep As Exception
            mstrError = excep.Message
            Return New clsDEItem
        End Try
    End Function

    Private Function InternalLoad(ByVal pstrFilename _
    As String) As Boolean
        Dim intIndex As Integer
        Try
            ' Columns are added only to a table that has none, so a second load reuses them.
            If mdt.Columns.Count = 0 Then
                ' Adds exactly four columns, named by strBDTColumn(0) to (3), matching the four
                ' fields read from each line.
                For intIndex = 0 To 3
                    mdt.Columns.Add(strBDTColumn(intIndex))
                Next intIndex
            End If
        Catch excep As Exception
            mstrError = "Error: InternalLoad - " & _
                "problem with columns. " & excep.Message
            Return False
        End Try
        Try
            If Not Me.InternalLoadFromFile(pstrFilename) Then
                ' InternalLoadFromFile's own message is kept after this prefix.
                mstrError = "Error: InternalLoad - " & _
                    "problem with Item.DAT file. " & mstrError
                Return False
            End If
        Catch excep As Exception
            mstrError = "Error: InternalLoad - " & _
                "problem with Item.DAT file. " & excep.Message
            Return False
        End Try
        Return True
    End Function

    Private Function InternalLoadFromFile(ByVal pstrPathFile _
    As String) As Boolean
        Dim myReader As IO.StreamReader
        Dim strLine As String = ""
        Dim intIndex As Integer = 0
        Dim strColumn As String = ""
        Dim intLength As Integer = 0
        Dim intItem As Integer = 0
        Try
            myReader = IO.File.OpenText(pstrPathFile)
            Do While myReader.Peek <> -1            ' Read until EOF.
                ' For each row define a new DataRow.
                Dim dr As DataRow = Me.dt.NewRow()
                ' Set char index to 0.
                intIndex = 0
                ' Read the next line from the file.
                strLine = myReader.ReadLine()
                For intColumn As Integer = 0 To 3
                    Try
                        If intColumn = 0 Then
                            Try
                                ' Val reads the leading number of the width text, so a width that
                                ' is not numeric becomes 0.
                                intLength = CType(Val(strBDTColumnLength(intColumn)), Integer)
                                strColumn = _
                                    strLine.Substring(intIndex, intLength)
                                dr.Item(intColumn) = strColumn.PadLeft(intLength)
                                ' Only lines whose first field is exactly 'I' become rows. Any
                                ' other line leaves its new row unadded and reading moves to the
                                ' next line.
                                If dr.Item(intColumn) <> "I" Then
                                    Continue Do
                                Else
                                    Continue For
                                End If
                            Catch
                                ' A line shorter than the first field, such as an empty one, is
                                ' skipped, and the read goes on with the next line.
                                Continue Do
                            End Try
                        End If

                        Try
                            ' The offset moves by the previous column's width before this column's
                            ' width is read. If the widths were 1, 6 and 30, columns 1, 2 and 3
                            ' would start at 1, 7 and 37.
                            intIndex = intIndex + intLength
                            intLength = CType(Val(strBDTColumnLength(intColumn)), Integer)
                            strColumn = _
                                strLine.Substring(intIndex, intLength)
                            dr.Item(intColumn) = strColumn.PadLeft(intLength)
                        Catch
                            ' A line too short for this column still makes a row: the cell gets
                            ' '?' padded on the left to the column's width, and later columns take
                            ' the same path.
                            strColumn = "?"
                            dr.Item(intColumn) = strColumn.PadLeft(intLength)
                        End Try

                    Catch excep As Exception
                        ' Any other failure in a column is recorded, and the loop moves on to the
                        ' next column, so the row is still added.
                        mstrError = excep.Message
                    End Try
                Next intColumn

                ' Add row object to the table.
                Me.dt.Rows.Add(dr)
                intItem = intItem + 1
            Loop
            ' Close the file.
            myReader.Close()
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function


End Class
