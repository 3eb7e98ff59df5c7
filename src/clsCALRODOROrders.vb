' Holds a list of order header records, which are loaded from a fixed-width text file and can be
' looked up by order number. getObjects reads the file line by line. It turns each line whose
' record type is "H" into a clsCALRODOROrder by cutting consecutive fields at widths the order
' object declares, and adds it through Add. The list lives in a 1-based VisualBasic Collection, so
' Item and Remove take positions starting at 1. Failures are caught and appended to mstrError, and
' the lookups return a new empty order instead of Nothing.
Option Explicit On

Public Class clsCALRODOROrders
    ''' <summary>
    ''' Orders are kept in the order they were added, and the early stop in FindOrder relies on that
    ''' order being ascending by order number.
    ''' </summary>
    Private mcol As Collection
    ''' <summary>
    ''' mblnError stays True once any call fails, and mstrError collects every message joined by
    ''' "::", so one string can describe several failures.
    ''' </summary>
    Private mblnError As Boolean
    Private mstrError As String

    Public Sub New()
        mblnError = False
        mstrError = ""
        mcol = New Collection()
    End Sub

    ''' <summary>
    ''' Appends the order at the end and returns the same object. On failure the object is still
    ''' returned, so a caller has to check mblnError to know whether it was added.
    ''' </summary>
    Public Function Add(ByVal pobj As clsCALRODOROrder) As clsCALRODOROrder
        Try

            mcol.Add(pobj)
            Return pobj
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::Add-" & ex.Message
            Else
                mblnError = True
                mstrError = "Add-" & ex.Message
            End If
            Return pobj
        End Try
    End Function

    ''' <summary>
    ''' Valid positions for Item and Remove run from 1 to this number.
    ''' </summary>
    Public Function Count() As Long
        Count = mcol.Count

    End Function

    ''' <summary>
    ''' The argument is an Integer, so this removes by position, not by key, and the positions after
    ''' it shift down by one. A position outside 1 to Count returns False.
    ''' </summary>
    Public Function Remove(ByVal pintIndex As Integer) As Boolean
        Try

            mcol.Remove(pintIndex)
            Return True
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::Remove-" & ex.Message
            Else
                mblnError = True
                mstrError = "Remove-" & ex.Message
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An invalid position yields a new empty order rather than Nothing and records the error, so a
    ''' miss looks like a blank order unless mblnError is checked.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsCALRODOROrder
        Try

            Return CType(mcol.Item(pintIndex), clsCALRODOROrder)
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::Order-" & ex.Message
            Else
                mblnError = True
                mstrError = "Order-" & ex.Message
            End If
            Return New clsCALRODOROrder
        End Try
    End Function

    ''' <summary>
    ''' Appends each header order to the collection without clearing what is already there, so
    ''' calling it twice on the same file adds every order again. It returns False if the file
    ''' cannot be opened or read, and orders added before the failure stay in the collection.
    ''' </summary>
    Public Function getObjects(ByVal pstrPathFile As String) As Boolean
        Try
            Dim objOrder As clsCALRODOROrder
            Dim strLineSegment As String = ""
            Dim intCursorPos As Integer = 0
            Dim strTemp As String = ""

            Dim objURR As System.IO.StreamReader
            objURR = System.IO.File.OpenText(pstrPathFile)

            Do While objURR.Peek <> -1
                objOrder = New clsCALRODOROrder
                ' Each line starts a new order, and the cursor returns to the beginning of the
                ' line. Each field begins where the previous one ends: the salesman number starts
                ' at the record-type width, and the zeroes field starts at that width plus the
                ' salesman width.
                intCursorPos = 0

                strLineSegment = objURR.ReadLine()
                Try
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintRcdTypeLength)
                    objOrder.mstrRcdType = strTemp.PadLeft(objOrder.mintRcdTypeLength)
                    ' Only lines whose record-type field equals "H" become orders, and any other
                    ' record type is dropped.
                    If objOrder.mstrRcdType <> "H" Then
                        Continue Do
                    End If

                Catch ex As Exception
                    ' A line shorter than the record type field, including a blank line, is
                    ' skipped and reading continues with the next line.
                    Continue Do
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintRcdTypeLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintSlsmnNoLength)
                    objOrder.mstrSlsmnNo = strTemp.PadLeft(objOrder.mintSlsmnNoLength)

                Catch ex As Exception
                    ' On a short line this field is left blank. The cursor still advances by the
                    ' full field width.
                    objOrder.mstrSlsmnNo = "".PadLeft(objOrder.mintSlsmnNoLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintSlsmnNoLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintZeroesLength)
                    objOrder.mstrZeroes = strTemp.PadLeft(objOrder.mintZeroesLength)

                Catch ex As Exception
                    ' The same rule holds for every later field: a line that ends early leaves
                    ' this field and every field after it as spaces of their declared width.
                    objOrder.mstrZeroes = "".PadLeft(objOrder.mintZeroesLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintZeroesLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintCustNumberLength)
                    objOrder.mstrCustNumber = strTemp.PadLeft(objOrder.mintCustNumberLength)

                Catch ex As Exception
                    objOrder.mstrCustNumber = "".PadLeft(objOrder.mintCustNumberLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintCustNumberLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintShipToLength)
                    objOrder.mstrShipTo = strTemp.PadLeft(objOrder.mintShipToLength)

                Catch ex As Exception
                    objOrder.mstrShipTo = "".PadLeft(objOrder.mintShipToLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintShipToLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintMessageLength)
                    objOrder.mstrMessage = strTemp.PadLeft(objOrder.mintMessageLength)

                Catch ex As Exception
                    objOrder.mstrMessage = "".PadLeft(objOrder.mintMessageLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintMessageLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintCreateDateLength)
                    objOrder.mstrCreateDate = strTemp.PadLeft(objOrder.mintCreateDateLength)

                Catch ex As Exception
                    objOrder.mstrCreateDate = "".PadLeft(objOrder.mintCreateDateLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintCreateDateLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintRouteLength)
                    objOrder.mstrRoute = strTemp.PadLeft(objOrder.mintRouteLength)

                Catch ex As Exception
                    objOrder.mstrRoute = "".PadLeft(objOrder.mintRouteLength)
                End Try
                Try
                    intCursorPos = intCursorPos + objOrder.mintRouteLength
                    strTemp = strLineSegment.Substring(intCursorPos, objOrder.mintPONumberLength)
                    objOrder.mstrPONumber = strTemp.PadLeft(objOrder.mintPONumberLength)

                Catch ex As Exception
                    objOrder.mstrPONumber = "".PadLeft(objOrder.mintPONumberLength)
                End Try
                'add object to collection
                Me.Add(objOrder)
            Loop

            objURR.Close()
            Return True
        Catch ex As Exception

            If mblnError = True Then
                mstrError &= "::getObjects-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObjects-" & ex.Message
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up an order by matching six-character zero-padded text: 42 becomes 000042 and matches
    ''' a stored 000042 exactly. The search stops as soon as a stored number is larger in value, so
    ''' with 000040 then 000045 stored, a request for 42 ends at 000045 and finds nothing. A miss or
    ''' an error returns a new empty order.
    ''' </summary>
    Public Function FindOrder(ByVal pstrOrderNo As String) As clsCALRODOROrder
        Dim strOrderNo As String
        Try
            Dim objOrder As clsCALRODOROrder
            For Each objOrder In mcol

                strOrderNo = pstrOrderNo.PadLeft(6)
                strOrderNo = strOrderNo.Replace(" ", "0")
                If objOrder.mstrOrderNumber = strOrderNo Then
                    Return objOrder
                ElseIf Val(objOrder.mstrOrderNumber) > Val(strOrderNo) Then
                    Exit For
                End If
            Next

            Return New clsCALRODOROrder
        Catch ex As Exception
            If mblnError = True Then
                mstrError &= "::getObject-" & ex.Message
            Else
                mblnError = True
                mstrError = "getObject-" & ex.Message
            End If
            Return New clsCALRODOROrder
        End Try
    End Function

End Class
