''' <summary>
''' Keeps UPC records in a Collection and reads them from a fixed-width text file on demand. The
''' first time FindUPC finds the collection empty, it calls getObjects, then scans the records in
''' file order for a code equal to its argument right-padded to 15 characters. getObjects cuts each
''' line into six fields by moving a running offset forward by each field's width, so the order of
''' the reads must match the record layout. Add, Remove and Item record errors in mstrError: the
''' first sets the flag, and later ones append.
''' </summary>
Public Class clsCALRODORUpcs
    ' Class usage				Holds UPCs as a collection
    '-----------------------------------------------------------------------
    Private mcol As Collection
    Private mblnError As Boolean = False
    Private mstrError As String = ""

    Public Sub New()
        mcol = New Collection
    End Sub

    Public Function Add(ByVal pobj As clsDACUPC) As clsDACUPC
        Try
            mcol.Add(pobj)    ' Add one to the collection.
            Add = pobj
        Catch excep As Exception
            If mblnError Then
                mstrError &= "::Add-" & excep.Message
            Else
                mblnError = True
                mstrError = "Add-" & excep.Message
            End If
            Return pobj
        End Try
    End Function

    Public Function Count() As Long
        Count = mcol.Count      ' How many objects are in the collection?
    End Function

    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            ' Collection positions start at 1, so index 0 or one past Count fails and returns
            ' False.
            mcol.Remove(pintIndex)  ' Remove the Nth object from collection.
            Return True
        Catch excep As Exception
            If mblnError Then
                mstrError &= "::Remove-" & excep.Message
            Else
                mblnError = True
                mstrError = "Remove-" & excep.Message
            End If
            Return False
        End Try
    End Function

    Public Function Item(ByVal pintIndex As Integer) As clsDACUPC
        ' Return an object reference to the requested object.
        Try
            Item = mcol.Item(pintIndex)
        Catch excep As Exception
            If mblnError Then
                mstrError &= "::UPC-" & excep.Message
            Else
                mblnError = True
                mstrError = "UPC-" & excep.Message
            End If
            ' A bad index returns a blank record rather than Nothing.
            Return New clsDACUPC
        End Try
    End Function

    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        Dim objUpc As clsDACUPC
        Dim myReader As IO.StreamReader
        Dim strLine As String = ""
        Dim intIndex As Integer = 0
        Dim strColumn As String = ""
        Try
            myReader = IO.File.OpenText(pstrPathFile)
            ' Peek returns -1 only at end of file, so every line, empty ones included, becomes one
            ' record.
            Do While myReader.Peek <> -1             ' Read until EOF.
                ' For each row define a new object.
                objUpc = New clsDACUPC
                ' Set char index to 0.
                intIndex = 0

                ' Read the next line from the file.
                strLine = myReader.ReadLine()

                ' Get UPCcode of object.
                Try
                    ' With the widths 15, 6, 1, 8, 3 and 1, the fields start at offsets 0, 15, 21,
                    ' 22, 30 and 33, so a full record is 34 characters and anything after that is
                    ' ignored.
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintUPCcodeLength)
                    objUpc.mstrUPCcode = strColumn.PadLeft( _
                                objUpc.mintUPCcodeLength)
                Catch
                    ' A line shorter than 15 characters keeps whatever it has without padding, so
                    ' '12345' is stored as those five characters alone.
                    objUpc.mstrUPCcode = Mid(strLine, intIndex + 1)
                End Try

                ' Get ItemNo of object.
                Try
                    ' The offset moves inside the Try before Substring, so even when this field
                    ' fails, the next field still starts at the right offset.
                    intIndex = intIndex + objUpc.mintUPCcodeLength
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintItemNoLength)
                    objUpc.mstrItemNo = strColumn.PadLeft( _
                                objUpc.mintItemNoLength)
                Catch
                    ' Mid counts from 1, hence intIndex + 1. Past the end it returns an empty
                    ' string, which PadLeft turns into spaces of the field's width.
                    objUpc.mstrItemNo = Mid(strLine, intIndex + 1).PadLeft( _
                                objUpc.mintItemNoLength)
                End Try

                ' Get Unit description of object.
                Try
                    intIndex = intIndex + objUpc.mintItemNoLength
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintUnitLength)
                    objUpc.mstrUnit = strColumn.PadLeft( _
                                objUpc.mintUnitLength)
                Catch
                    objUpc.mstrUnit = Mid(strLine, intIndex + 1).PadLeft( _
                                objUpc.mintUnitLength)
                End Try

                ' Get EffDate of object.
                Try
                    intIndex = intIndex + objUpc.mintUnitLength
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintEffDateLength)
                    objUpc.mstrEffDate = strColumn.PadLeft( _
                                objUpc.mintEffDateLength)
                Catch
                    ' For a 25-character line, Substring(22, 8) fails, so EffDate gets the last 3
                    ' characters with 5 spaces in front, and SeqNo and Status become all spaces.
                    objUpc.mstrEffDate = Mid(strLine, intIndex + 1).PadLeft( _
                                objUpc.mintEffDateLength)
                End Try

                ' Get SeqNo of object.
                Try
                    intIndex = intIndex + objUpc.mintEffDateLength
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintSeqNoLength)
                    objUpc.mstrSeqNo = strColumn.PadLeft( _
                                objUpc.mintSeqNoLength)
                Catch
                    objUpc.mstrSeqNo = Mid(strLine, intIndex + 1).PadLeft( _
                                objUpc.mintSeqNoLength)
                End Try

                ' Get Status of object.
                Try
                    intIndex = intIndex + objUpc.mintSeqNoLength
                    strColumn = strLine.Substring(intIndex, _
                                objUpc.mintStatusLength)
                    objUpc.mstrStatus = strColumn.PadLeft( _
                                objUpc.mintStatusLength)
                Catch
                    objUpc.mstrStatus = Mid(strLine, intIndex + 1).PadLeft( _
                                objUpc.mintStatusLength)
                End Try

                ' Add object to the collection of objects.
                Me.Add(objUpc)
            Loop
            ' Close the file.
            myReader.Close()
            Return True
        Catch excep As Exception
            ' A failure here, such as a file that cannot be opened, appends to mstrError without
            ' setting mblnError. Records read before the failure stay in the collection.
            mstrError &= "::getObjects-" & excep.Message
            Return False
        End Try
    End Function

    Public Function FindUPC(ByVal pstrUPC As String) As _
    clsDACUPC
        Try
            ' Padding only lengthens. A code longer than 15 characters is kept whole and can match
            ' no stored code read at full width.
            pstrUPC = pstrUPC.PadRight(15)
            ' Loading happens only while the collection is empty, so the file is tried again on
            ' every call if it has no lines or failed to open.
            If mcol.Count = 0 Then
                ' First time here.
                If Not Me.getObjects(objSettings.strUPCPathFile) Then
                    mblnError = True
                    mstrError &= "::Can't load UPC file"
                End If
            End If
            Dim obj As clsDACUPC
            Dim strUpcCode As String

            For Each obj In mcol
                strUpcCode = pstrUPC.PadRight(15)
                ' Stored codes keep the file's own spaces, so a match needs the same characters in
                ' the same positions. For example, '0123' finds the record whose first 15
                ' characters are '0123' followed by 11 spaces.
                If obj.mstrUPCcode = strUpcCode Then
                    Return obj
                End If
            Next obj
            ' A miss returns a new blank record rather than Nothing, so a miss can only be told
            ' from a hit by the record's contents.
            Return New clsDACUPC
        Catch excep As Exception
            If mblnError Then
                mstrError &= "::getObject-" & excep.Message
            Else
                mblnError = True
                mstrError = "getObject-" & excep.Message
            End If
            Return New clsDACUPC
        End Try
    End Function
End Class
