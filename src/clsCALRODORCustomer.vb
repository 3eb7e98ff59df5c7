Option Strict Off
Option Explicit On
''' <summary>
''' One fixed-width customer line. Field order here matches read and write order, and widths total
''' 117. Loaders add each length to find the next start.
''' </summary>
Public Class clsCALRODORCustomer
	
	'Customer Topic  - Always "CU"
    Public mstrTopic As String = strNull
    Public mintTopicLength As Integer = 2
	
	'Customer Number
    Public mstrCustNumber As String = strNull
    Public mintCustNumberLength As Integer = 6
	
	'Customer
    Public mstrCustomer As String = strNull
    Public mintCustomerLength As Integer = 35
	
	'Customer Address 1
    Public mstrAddress1 As String = strNull
    Public mintAddress1Length As Integer = 30
	
	'Customer City
    Public mstrCity As String = strNull
    Public mintCityLength As Integer = 30
	
	'Customer State
    Public mstrState As String = strNull
    Public mintStateLength As Integer = 2
	
	'Customer Branch number
    Public mstrBranchCode As String = strNull
    Public mintBranchCodeLength As Integer = 6
	
	'Customer Salesman number
    Public mstrSlsmnNo As String = strNull
    Public mintSlsmnNoLength As Integer = 6
	
End Class
