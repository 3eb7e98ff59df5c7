' Loads customer records from a fixed-width text file into a VB Collection of clsCALRODORCustomer
' objects, then filters, looks up and writes them back out. Each loader reads the file line by
' line and keeps only lines that start with "CU". It slices the fields at running offsets taken
' from the record's own length fields and passes matching records to Add. Item and Remove use the
' Collection's 1-based positions, FindCustomer matches on a zero-padded customer number, and
' SaveToFile joins the fields back in the order they were read. Failures are caught and their
' messages collected in mstrError.
Option Strict Off
Option Explicit On
Public Class clsCALRODORCustomers
	
	''' <summary>
	''' Holds every record; it is created in New, filled by Add and the loaders, and read by Item,
	''' FindCustomer and SaveToFile. Positions in a VB Collection start at 1.
	''' </summary>
	Dim mcol As Collection
	''' <summary>
	''' Once set, later failures in Add, Remove, Item and FindCustomer are appended after "::"
	''' instead of replacing the first message.
	''' </summary>
	Dim mblnError As Boolean = False
	''' <summary>
	''' Collected error text; a failing Add followed by a failing Remove leaves
	''' "Add-&lt;message&gt;::Remove-&lt;message&gt;".
	''' </summary>
	Dim mstrError As String = ""
	
	Public Sub New()
		mcol = New Collection
	End Sub
	
	''' <summary>
	''' Appends to the end of mcol and returns the same object even when adding fails, so a caller
	''' can use the result either way.
	''' </summary>
	Public Function Add(ByVal pobj As clsCALRODORCustomer) As clsCALRODORCustomer
		Try
			
			mcol.Add(pobj)
			
			Add = pobj
			
		Catch exc As Exception
			If mblnError Then
				mstrError = mstrError & "::Add-" & exc.Message
			Else
				mblnError = True
				mstrError = "Add-" & exc.Message
			End If
			Add = pobj
		End Try
	End Function
	
	Public Function Count() As Long
		Count = mcol.Count
	End Function
	
	''' <summary>
	''' pintIndex is 1-based; 0 or a value above Count raises inside Collection.Remove, which is
	''' caught and reported as False with the message kept in mstrError.
	''' </summary>
	Public Function Remove(ByVal pintIndex As Integer) As Boolean
		Try
			
			mcol.Remove(pintIndex)
			
			Remove = True
			
		Catch exc As Exception
			If mblnError Then
				mstrError = mstrError & "::Remove-" & exc.Message
			Else
				mblnError = True
				mstrError = "Remove-" & exc.Message
			End If
			Remove = False
		End Try
	End Function
	
	''' <summary>
	''' Uses the same 1-based index; an out-of-range index returns a new record holding only its
	''' initial field values rather than Nothing.
	''' </summary>
	Public Function Item(ByVal pintIndex As Integer) As clsCALRODORCustomer
		Try
			
			Item = mcol.Item(pintIndex)
			
		Catch exc As Exception
			If mblnError Then
				mstrError = mstrError & "::Customer-" & exc.Message
			Else
				mblnError = True
				mstrError = "Customer-" & exc.Message
			End If
			Item = New clsCALRODORCustomer
		End Try
	End Function
	
	''' <summary>
	''' Reads every "CU" line and keeps those whose customer number equals pstrCustNo exactly; the
	''' argument is not padded, so the caller must pass all six characters. Records are added to
	''' whatever mcol already holds. Returns False when the file cannot be opened or reading fails,
	''' with the message appended to mstrError.
	''' </summary>
	Public Function getObjectsForCustomer(ByVal pstrPathFile As String, ByVal pstrCustNo As String) As Boolean
		Try
			
			Dim objRecord As clsCALRODORCustomer
			Dim strLine As String = ""
			Dim srFile As IO.StreamReader
			Dim intSubStrStartPos As Integer = 0
			Dim strTempSub As String = ""
			
			' OpenText reads the file as UTF-8 text; a missing path throws here and goes to the
			' outer Catch.
			srFile = IO.File.OpenText(pstrPathFile)
			
			' Peek returns -1 at end of stream, so the loop also reads a last line that has no
			' line break.
			Do While srFile.Peek <> -1
				
				' A fresh record per line, so each added record is a separate object and a skipped
				' line leaves nothing behind.
				objRecord = New clsCALRODORCustomer
				
				' Reset so each line is sliced from column 0.
				intSubStrStartPos = 0
				strLine = srFile.ReadLine
				
				'Customer Topic  - Always "CU"
				Try
					' Record layout as 0-based start and width: topic 0/2, customer number 2/6,
					' customer 8/35, address 43/30, city 73/30, state 103/2, branch 105/6,
					' salesman 111/6, 117 characters in all. Substring throws when the line is too
					' short for a field.
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintTopicLength)
					objRecord.mstrTopic = strTempSub.PadLeft(objRecord.mintTopicLength)
					If objRecord.mstrTopic <> "CU" Then Continue Do
				Catch exc As Exception
					' A line shorter than two characters is skipped, as in the other loaders.
					Continue Do
				End Try
				
				'Customer Number
				Try
					' Each field starts where the previous one ended: 0 + 2 = 2 here, then 2 + 6 =
					' 8 for the customer name, and so on.
					intSubStrStartPos = intSubStrStartPos + objRecord.mintTopicLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustNumberLength)
					' Substring already returns exactly the field width, so PadLeft changes
					' nothing for a full-length line.
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				Catch exc As Exception
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				End Try
				
				'Customer
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustNumberLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustomerLength)
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				Catch exc As Exception
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				End Try
				
				'Customer Address 1
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustomerLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintAddress1Length)
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				Catch exc As Exception
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				End Try
				
				'Customer City
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintAddress1Length
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCityLength)
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				Catch exc As Exception
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				End Try
				
				'Customer State
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCityLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintStateLength)
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				Catch exc As Exception
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintStateLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintBranchCodeLength)
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				Catch exc As Exception
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintBranchCodeLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintSlsmnNoLength)
					objRecord.mstrSlsmnNo = strTempSub.PadLeft(objRecord.mintSlsmnNoLength)
				Catch exc As Exception
					' When the line ends before column 117, Mid takes whatever follows column 111
					' (Mid counts from 1, hence the +1) and PadRight fills it to six characters
					' with trailing spaces. A 114-character line gives three characters plus three
					' spaces, and a line ending at or before column 111 gives six spaces.
					objRecord.mstrSlsmnNo = Mid(strLine, intSubStrStartPos + 1).PadRight(objRecord.mintSlsmnNoLength)
				End Try
				
				' The comparison is exact and case-sensitive, including any spaces in either
				' value.
				If pstrCustNo = objRecord.mstrCustNumber Then
					Call Add(objRecord)
				End If
				
			Loop 
			
			srFile.Close()
			getObjectsForCustomer = True
		Catch exc As Exception
			mstrError = mstrError & "::getObjects-" & exc.Message
			getObjectsForCustomer = False
		End Try
	End Function
	
	''' <summary>
	''' Parses each line the same way as getObjectsForCustomer but filters on the salesman number
	''' instead.
	''' </summary>
	Public Function getObjectsForSlsmn(ByVal pstrPathFile As String, ByVal pstrSlsmnNo As String) As Boolean
		Try
			
			Dim objRecord As clsCALRODORCustomer
			Dim strLine As String = ""
			Dim srFile As IO.StreamReader
			Dim intSubStrStartPos As Integer = 0
			Dim strTempSub As String = ""
			
			srFile = IO.File.OpenText(pstrPathFile)
			
			Do While srFile.Peek <> -1
				
				objRecord = New clsCALRODORCustomer
				
				intSubStrStartPos = 0
				strLine = srFile.ReadLine
				
				'Customer Topic  - Always "CU"
				Try
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintTopicLength)
					objRecord.mstrTopic = strTempSub.PadLeft(objRecord.mintTopicLength)
					If objRecord.mstrTopic <> "CU" Then Continue Do
				Catch exc As Exception
					' A blank or short line is skipped and reading goes on with the next line.
					Continue Do
				End Try
				
				'Customer Number
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintTopicLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustNumberLength)
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				Catch exc As Exception
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				End Try
				
				'Customer
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustNumberLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustomerLength)
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				Catch exc As Exception
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				End Try
				
				'Customer Address 1
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustomerLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintAddress1Length)
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				Catch exc As Exception
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				End Try
				
				'Customer City
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintAddress1Length
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCityLength)
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				Catch exc As Exception
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				End Try
				
				'Customer State
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCityLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintStateLength)
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				Catch exc As Exception
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintStateLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintBranchCodeLength)
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				Catch exc As Exception
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintBranchCodeLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintSlsmnNoLength)
					objRecord.mstrSlsmnNo = strTempSub.PadLeft(objRecord.mintSlsmnNoLength)
				Catch exc As Exception
					objRecord.mstrSlsmnNo = Mid(strLine, intSubStrStartPos + 1).PadRight(objRecord.mintSlsmnNoLength)
				End Try
				
				' Padding the argument on the right lets short values match: "123" becomes "123
				' ", the same form the Mid fallback produces for a truncated line. The stored
				' field is always six characters, so an argument longer than six cannot match.
				If pstrSlsmnNo.PadRight(6) = objRecord.mstrSlsmnNo Then
					Call Add(objRecord)
				End If
				
			Loop 
			
			srFile.Close()
			getObjectsForSlsmn = True
		Catch exc As Exception
			mstrError = mstrError & "::getObjects-" & exc.Message
			getObjectsForSlsmn = False
		End Try
	End Function
	
	''' <summary>
	''' Parses each line the same way and keeps records whose customer number is found by IndexOf in
	''' objSettings.strCorpCustNos.
	''' </summary>
	Public Function getObjectsForCorporateCustomer(ByVal pstrPathFile As String, ByVal pstrCustNo As String) As Boolean
		Try
			
			Dim objRecord As clsCALRODORCustomer
			Dim strLine As String = ""
			Dim srFile As IO.StreamReader
			Dim intSubStrStartPos As Integer = 0
			Dim strTempSub As String = ""
			
			srFile = IO.File.OpenText(pstrPathFile)
			
			Do While srFile.Peek <> -1
				
				objRecord = New clsCALRODORCustomer
				
				intSubStrStartPos = 0
				strLine = srFile.ReadLine
				
				'Customer Topic  - Always "CU"
				Try
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintTopicLength)
					objRecord.mstrTopic = strTempSub.PadLeft(objRecord.mintTopicLength)
					If objRecord.mstrTopic <> "CU" Then Continue Do
				Catch exc As Exception
					' A blank or short line is skipped and reading goes on with the next line.
					Continue Do
				End Try
				
				'Customer Number
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintTopicLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustNumberLength)
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				Catch exc As Exception
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				End Try
				
				'Customer
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustNumberLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustomerLength)
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				Catch exc As Exception
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				End Try
				
				'Customer Address 1
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustomerLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintAddress1Length)
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				Catch exc As Exception
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				End Try
				
				'Customer City
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintAddress1Length
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCityLength)
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				Catch exc As Exception
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				End Try
				
				'Customer State
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCityLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintStateLength)
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				Catch exc As Exception
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintStateLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintBranchCodeLength)
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				Catch exc As Exception
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintBranchCodeLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintSlsmnNoLength)
					objRecord.mstrSlsmnNo = strTempSub.PadLeft(objRecord.mintSlsmnNoLength)
				Catch exc As Exception
					objRecord.mstrSlsmnNo = Mid(strLine, intSubStrStartPos + 1).PadRight(objRecord.mintSlsmnNoLength)
				End Try
				
				' IndexOf returns -1 when nothing is found, so any position of 0 or more keeps the
				' record.
				If objSettings.strCorpCustNos.IndexOf(objRecord.mstrCustNumber) >= 0 Then
					Call Add(objRecord)
				End If
				
			Loop 
			
			srFile.Close()
			getObjectsForCorporateCustomer = True
		Catch exc As Exception
			mstrError = mstrError & "::getObjects-" & exc.Message
			getObjectsForCorporateCustomer = False
		End Try
	End Function
	
	''' <summary>
	''' Loads every "CU" line without a filter; all other lines are dropped.
	''' </summary>
	Public Function getObjects(ByVal pstrPathFile As String) As Boolean
		Try
			
			Dim objRecord As clsCALRODORCustomer
			Dim strLine As String = ""
			Dim srFile As IO.StreamReader
			Dim intSubStrStartPos As Integer = 0
			Dim strTempSub As String = ""
			
			srFile = IO.File.OpenText(pstrPathFile)
			
			Do While srFile.Peek <> -1
				
				objRecord = New clsCALRODORCustomer
				
				intSubStrStartPos = 0
				strLine = srFile.ReadLine
				
				'Customer Topic  - Always "CU"
				Try
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintTopicLength)
					objRecord.mstrTopic = strTempSub.PadLeft(objRecord.mintTopicLength)
					If objRecord.mstrTopic <> "CU" Then Continue Do
				Catch exc As Exception
					Continue Do
				End Try
				
				'Customer Number
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintTopicLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustNumberLength)
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				Catch exc As Exception
					objRecord.mstrCustNumber = strTempSub.PadLeft(objRecord.mintCustNumberLength)
				End Try
				
				'Customer
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustNumberLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCustomerLength)
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				Catch exc As Exception
					objRecord.mstrCustomer = strTempSub.PadLeft(objRecord.mintCustomerLength)
				End Try
				
				'Customer Address 1
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCustomerLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintAddress1Length)
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				Catch exc As Exception
					objRecord.mstrAddress1 = strTempSub.PadLeft(objRecord.mintAddress1Length)
				End Try
				
				'Customer City
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintAddress1Length
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintCityLength)
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				Catch exc As Exception
					objRecord.mstrCity = strTempSub.PadLeft(objRecord.mintCityLength)
				End Try
				
				'Customer State
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintCityLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintStateLength)
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				Catch exc As Exception
					objRecord.mstrState = strTempSub.PadLeft(objRecord.mintStateLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintStateLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintBranchCodeLength)
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				Catch exc As Exception
					objRecord.mstrBranchCode = strTempSub.PadLeft(objRecord.mintBranchCodeLength)
				End Try
				
				Try
					intSubStrStartPos = intSubStrStartPos + objRecord.mintBranchCodeLength
					strTempSub = strLine.Substring(intSubStrStartPos, objRecord.mintSlsmnNoLength)
					objRecord.mstrSlsmnNo = strTempSub.PadLeft(objRecord.mintSlsmnNoLength)
				Catch exc As Exception
					objRecord.mstrSlsmnNo = Mid(strLine, intSubStrStartPos + 1).PadRight(objRecord.mintSlsmnNoLength)
				End Try
				
				' Added unconditionally; the loaders never clear mcol, so loading the same file
				' twice holds each record twice.
				Call Add(objRecord)
				
			Loop 
			
			srFile.Close()
			getObjects = True
		Catch exc As Exception
			mstrError = mstrError & "::getObjects-" & exc.Message
			getObjects = False
		End Try
	End Function
	
	''' <summary>
	''' Returns the first record in collection order whose number matches. If none matches or mcol
	''' is empty, it returns a new record with only initial field values.
	''' </summary>
	Public Function FindCustomer(ByVal pstrCustNo As String) As clsCALRODORCustomer
		Dim objContact As clsCALRODORCustomer
		Dim strCustNo As String
		Try
			
			For	Each objContact In mcol
				' The argument is normalised to six characters with leading zeros: "42" becomes "
				' 42", then "000042". Replace changes every space, including any inside the
				' argument; an argument longer than six keeps its length and so cannot match.
				strCustNo = pstrCustNo.PadLeft(6)
				strCustNo = strCustNo.Replace(" ", "0")
				' Compared against the six-character field exactly as read, so a stored number
				' containing spaces is never found.
				If objContact.mstrCustNumber = strCustNo Then
					FindCustomer = objContact
					Exit Function
				End If
			Next objContact
			
			FindCustomer = New clsCALRODORCustomer
			
		Catch exc As Exception
			If mblnError Then
				mstrError = mstrError & "::getObject-" & exc.Message
			Else
				mblnError = True
				mstrError = "getObject-" & exc.Message
			End If
			FindCustomer = New clsCALRODORCustomer
		End Try
	End Function
	
	''' <summary>
	''' Writes each record's fields in the order the loaders read them, one line per record ending
	''' in CR LF, and replaces any existing file. Fields are written as stored without padding, so a
	''' value shorter than its width shifts every later column when the file is read back.
	''' </summary>
	Public Function SaveToFile(ByVal pstrPathFile As String) As Boolean
		Try
			
			Dim objFile As String = pstrPathFile
			Dim strData As String = ""
			' An empty collection produces an empty file.
			For	Each objRecord As clsCALRODORCustomer In Me.mcol
				strData = strData & objRecord.mstrTopic
				strData = strData & objRecord.mstrCustNumber
				strData = strData & objRecord.mstrCustomer
				strData = strData & objRecord.mstrAddress1
				strData = strData & objRecord.mstrCity
				strData = strData & objRecord.mstrState
				strData = strData & objRecord.mstrBranchCode
				strData = strData & objRecord.mstrSlsmnNo
				strData = strData & vbCrLf
			Next 
			
			IO.File.WriteAllText(objFile, strData)
			
			Return True
		Catch exc As Exception
			' A failed write is reported as False with the message appended to mstrError.
			mstrError = mstrError & "::getObjects-" & exc.Message
			Return False
		End Try
	End Function
	
End Class
