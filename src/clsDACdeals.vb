''' <summary>
''' Keeps deals in a one-based Visual Basic Collection, fills it from a fixed-width text file, looks
''' deals up and writes them back out. getObjects adds one deal for each "DE" line, and attaches
''' "DC" customer codes and "DI" item codes to a deal already in the list, found by number through
''' getDeal, so a deal's header line must come before its detail lines. Lookups that miss return a
''' new empty deal rather than Nothing. Errors are caught into mstrError, and failure is reported
''' through return values instead of exceptions.
''' </summary>
Public Class clsDACdeals
    Dim mcol As Collection
    Dim mblnError As Boolean = False
    Dim mstrError As String = ""

    Public Sub New()
        'Instantiate the Collection class
        mcol = New Collection
    End Sub
    Protected Overrides Sub Finalize()
        MyBase.Finalize()
        mcol = Nothing
    End Sub

    ''' <summary>
    ''' The deal is returned even when the Add fails; the first error starts mstrError and sets
    ''' mblnError, and later ones are appended after "::", a pattern the other methods share.
    ''' </summary>
    Public Function Add(ByVal pobj As clsCALRODORDeal) As clsCALRODORDeal
        Try
            mcol.Add(pobj) 'create a list item
            Return pobj
        Catch ex As Exception
            If mblnError Then
                mstrError += "::Add-" + ex.Message
            Else
                mblnError = True
                mstrError = "Add-" + ex.Message
            End If

            Return pobj
        End Try
    End Function

    Public Function Count() As Long
        Return mcol.Count
    End Function
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try
            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError Then
                mstrError += "::Remove-" + ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" + ex.Message
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An index outside 1 to Count is caught and answered with a new, empty deal that is not in the
    ''' list.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsCALRODORDeal
        Try
            Return mcol.Item(pintIndex)
        Catch ex As Exception
            If mblnError Then
                mstrError += "::Deal-" + ex.Message
            Else
                mblnError = True
                mstrError = "Deal-" + ex.Message
            End If
            Return New clsCALRODORDeal
        End Try
    End Function
    ''' <summary>
    ''' Compares the number exactly as stored, padding included, and returns the stored object
    ''' itself, so callers that change it change the listed deal; a miss gives a new deal that is
    ''' not added.
    ''' </summary>
    Public Function getDeal(ByVal pstrDealNo As String) As clsCALRODORDeal
        Try
            For intIndx = 1 To mcol.Count
                If pstrDealNo = mcol.Item(intIndx).mstrDealNumber Then
                    Return mcol.Item(intIndx)
                End If
            Next intIndx
            Return New clsCALRODORDeal
        Catch ex As Exception
            If mblnError Then
                mstrError += "::Deal-" + ex.Message
            Else
                mblnError = True
                mstrError = "Deal-" + ex.Message
            End If
            Return New clsCALRODORDeal
        End Try
    End Function
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        Dim objStream As System.IO.StreamReader = Nothing
        Try

            Dim objDeal As clsCALRODORDeal
            Dim strLine As String = ""
            Dim intStart As Integer = 0
            Dim strData As String = ""
            Dim dteData As Date = dteNull

            ' Each pass reads one line until Peek reports the end of the stream; a DE line is cut
            ' by position into topic (0-1), deal number (2-7), deal text (8-42), start (43-49) and
            ' end (50-56), as intStart advances 0, 2, 8, 43, 50.
            objStream = System.IO.File.OpenText(pstrPathFile)
            While objStream.Peek <> -1
                objDeal = New clsCALRODORDeal
                intStart = 0
                strLine = objStream.ReadLine()
                'Read Topic
                Try
                    strData = strLine.Substring(intStart, objDeal.mintTopicLength)
                    objDeal.mstrTopic = strData.PadLeft(objDeal.mintTopicLength)
                    If objDeal.mstrTopic <> "DE" Then

                        '
                        'Get customers and items
                        '
                        If objDeal.mstrTopic = "DC" Then
                            ' DC and DI lines carry the deal number in columns 2-7 and a
                            ' six-character code in columns 8-13; if that deal's header has not
                            ' been read yet, getDeal returns an unlisted deal and the code is
                            ' lost.
                            strData = strLine.Substring(2, objDeal.mintDealNumberLength)
                            objDeal = getDeal(strData)
                            'If the first customer then don't put the comma in
                            If objDeal.mstrCustomers.Length = 0 Then
                                objDeal.mstrCustomers += strLine.Substring(8, 6)
                            Else
                                objDeal.mstrCustomers += "," & strLine.Substring(8, 6)
                            End If
                        ElseIf objDeal.mstrTopic = "DI" Then
                            strData = strLine.Substring(2, objDeal.mintDealNumberLength)
                            objDeal = getDeal(strData)
                            If objDeal.mstrItems.Length = 0 Then
                                objDeal.mstrItems += strLine.Substring(8, 6)
                            Else
                                objDeal.mstrItems += "," & strLine.Substring(8, 6)
                            End If
                        End If


                        ' Hiding is recomputed after every DC or DI line, so in Customer Mode a
                        ' deal is shown once its customer list contains objSettings.strCustNo as a
                        ' substring; in other modes it is marked not hidden. Other topics reach
                        ' here on a fresh deal that is then dropped.
                        If objSettings.strMode = "Customer Mode" Then
                            If objDeal.mstrCustomers.IndexOf(objSettings.strCustNo) >= 0 Then
                                objDeal.mblnHide = False
                            Else
                                objDeal.mblnHide = True
                            End If
                        Else
                            objDeal.mblnHide = False
                        End If
                        Continue While
                    End If
                Catch ex As Exception
                    ' A line too short for its topic or code is skipped, and the read goes on with
                    ' the next line.
                    Continue While
                End Try
                'Read Deal Number
                Try
                    intStart += objDeal.mintTopicLength
                    strData = strLine.Substring(intStart, objDeal.mintDealNumberLength)
                    objDeal.mstrDealNumber = strData.PadLeft(objDeal.mintDealNumberLength)
                Catch ex As Exception
                    ' When the line ends inside a field, Mid takes whatever is left from that
                    ' one-based position, or an empty string past the end, and pads it on the left
                    ' to the field width.
                    objDeal.mstrDealNumber = Mid(strLine, intStart + 1).PadLeft(objDeal.mintDealNumberLength)

                End Try
                'Read Deal
                Try
                    intStart += objDeal.mintDealNumberLength
                    strData = strLine.Substring(intStart, objDeal.mintDealLength)
                    objDeal.mstrDeal = strData.PadLeft(objDeal.mintDealLength)
                Catch ex As Exception
                    objDeal.mstrDeal = Mid(strLine, intStart + 1).PadLeft(objDeal.mintDealLength)
                End Try
                'Read Start
                Try
                    intStart += objDeal.mintDealLength
                    strData = strLine.Substring(intStart, objDeal.mintStartLength)
                    ' The seven-character text is converted by FormatCALRODORDateToDate, and only
                    ' the date part is kept, stored in the string field by implicit conversion.
                    dteData = FormatCALRODORDateToDate(strData)
                    objDeal.mstrStart = dteData.Date
                Catch ex As Exception
                    objDeal.mstrStart = (FormatCALRODORDateToDate(Mid(strLine, intStart + 1))).ToString
                End Try
                'Read End
                Try
                    intStart += objDeal.mintStartLength
                    strData = strLine.Substring(intStart, objDeal.mintEndLength)
                    dteData = FormatCALRODORDateToDate(strData)
                    objDeal.mstrEnd = dteData.Date
                Catch ex As Exception
                    objDeal.mstrEnd = (FormatCALRODORDateToDate(Mid(strLine, intStart + 1))).ToString
                End Try

                ' Only DE lines get this far, so each header line adds exactly one deal, even when
                ' some of its fields fell back to partial text.
                Add(objDeal)

            End While 'read file
            objStream.Close()
            Return True
        Catch ex As Exception
            ' The reader is closed on both paths; a file that cannot be opened or read returns
            ' False with the message appended.
            If objStream IsNot Nothing Then objStream.Close()
            mstrError += "::getObjects-" + ex.Message
            Return False
        End Try
    End Function
    Public Function FindDeal(ByVal pstrDealNo As String) As clsCALRODORDeal
        Try
            For Each objDeal As clsCALRODORDeal In mcol
                ' The requested number is padded to six characters and its spaces are turned into
                ' zeros, so "123" becomes "000123" before the comparison; longer input is not
                ' shortened.
                Dim strDealNumber As String = pstrDealNo.PadLeft(6)
                strDealNumber = strDealNumber.Replace(" ", "0")
                If objDeal.mstrDealNumber = strDealNumber Then
                    Return (objDeal)
                End If
            Next
            Return New clsCALRODORDeal
        Catch ex As Exception
            If mblnError Then
                mstrError += "::getObject-" + ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" + ex.Message
            End If
            Return New clsCALRODORDeal
        End Try
    End Function
    '
    'Function save to file
    '
    Public Function SaveToFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim strPathFile As String = pstrPathFile
            Dim strData As String = ""

            ' Each line is topic, number and deal text, 43 characters for a deal read from a DE
            ' line; dates, customers, items and the hide flag are not written, and any existing
            ' file is overwritten.
            For Each objDeal As clsCALRODORDeal In mcol
                strData += objDeal.mstrTopic
                strData += objDeal.mstrDealNumber
                strData += objDeal.mstrDeal
                strData += vbCrLf
            Next
            System.IO.File.WriteAllText(strPathFile, strData)
            Return True
        Catch ex As Exception
            mstrError += "::getObjects-" + ex.Message
            Return False
        End Try
    End Function
End Class
''' <summary>
''' Holds one deal as read from the file; the Length fields give each column's width and decide
''' where getObjects cuts a line. mstrCustomers and mstrItems hold comma-separated six-character
''' codes, and mblnHide is set by getObjects from the mode in objSettings.
''' </summary>
Public Class clsCALRODORDeal
    Public mstrTopic As String = strNull
    Public mintTopicLength As Integer = 2
    Public mstrDealNumber As String = strNull
    Public mintDealNumberLength As Integer = 6
    Public mstrDeal As String = strNull
    Public mintDealLength As Integer = 35
    Public mstrStart As String = strNull
    Public mintStartLength As Integer = 7
    Public mstrEnd As String = strNull
    Public mintEndLength As Integer = 7
    Public mstrCustomers As String = ""
    Public mstrItems As String = ""
    Public mblnHide As Boolean = False

End Class
