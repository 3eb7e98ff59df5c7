''' <summary>
''' Keeps order lines in a Visual Basic Collection and wraps each access so that no exception leaves
''' the class. When Add, Remove or Item fails, it records the message in mstrError and returns a
''' harmless value instead: the passed object, False, or a new blank line.
''' </summary>
Public Class clsCALRODOROrderLines
    ' Class usage				Holds order lines as a collection
    '-----------------------------------------------------------------------
    Private mcol As Collection
    Private mblnError As Boolean = False
    Private mstrError As String = ""

    Public Sub New()
        mcol = New Collection
    End Sub

    Public Function Add(ByVal pobj As clsCALRODOROrderLine) As clsCALRODOROrderLine
        Try
            mcol.Add(pobj)    ' Add one to the collection.
            Add = pobj
        Catch excep As Exception
            ' The first failure sets the flag and replaces the text, and later ones append with a
            ' '::' separator, as in 'Add-x::Remove-y'.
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
            ' Collection positions start at 1, so index 1 removes the first line. An index of 0 or
            ' past Count throws and lands in the catch.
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

    Public Function Item(ByVal pintIndex As Integer) As _
    clsCALRODOROrderLine
        ' Return an object reference to the requested object.
        Try
            Item = mcol.Item(pintIndex)
        Catch excep As Exception
            If mblnError Then
                mstrError &= "::OrderLine-" & excep.Message
            Else
                mblnError = True
                mstrError = "OrderLine-" & excep.Message
            End If
            ' A bad index yields a fresh blank line rather than Nothing, so the result can be used
            ' without a null check.
            Return New clsCALRODOROrderLine
        End Try
    End Function
End Class
