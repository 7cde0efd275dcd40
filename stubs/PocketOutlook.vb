' Stand-in for the Pocket PC's contact store (Pocket Outlook), which only a device has. It holds the
' contacts in memory for the life of the session, with the members that POCSV's Form1 calls.

''' <summary>
''' The program's connection to the contact store.
''' </summary>
Public Class OutlookSession
    Implements IDisposable

    Public ReadOnly Property Contacts As ContactFolder = New ContactFolder()

    ' Nothing to release: the contacts live in this object's memory.
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class ContactFolder
    Public ReadOnly Property Items As ContactCollection = New ContactCollection()
End Class

''' <summary>
''' The saved contacts of a folder. A contact from AddNew joins them at its first Update.
''' </summary>
Public Class ContactCollection
    Implements IEnumerable

    Private ReadOnly saved As New List(Of Contact)
    Private lastId As Integer

    Public Sub Clear()
        saved.Clear()
    End Sub

    Public Function AddNew() As Contact
        Return New Contact(Me)
    End Function

    ' Saves a new contact and returns its id.
    Friend Function Add(ByVal c As Contact) As Integer
        saved.Add(c)
        lastId += 1
        Return lastId
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return saved.GetEnumerator()
    End Function
End Class

''' <summary>
''' One contact. Text reads "" and a date reads a day in year 1601 until set.
''' </summary>
Public Class Contact
    Private ReadOnly folder As ContactCollection

    Friend Sub New(ByVal folder As ContactCollection)
        Me.folder = folder
    End Sub

    ' 0 until the first Update saves the contact, then a number no other contact of the store has.
    Public Property ItemId As Integer

    Public Sub Update()
        If ItemId = 0 Then ItemId = folder.Add(Me)
    End Sub

    ' The name the contact is filed under: "Last, First", or the last name alone.
    Public ReadOnly Property FileAs As String
        Get
            If FirstName = "" Then Return LastName
            Return LastName & ", " & FirstName
        End Get
    End Property

    Public Property AccountName As String = ""
    Public Property Anniversary As Date = #1/1/1601#
    Public Property AssistantName As String = ""
    Public Property AssistantTelephoneNumber As String = ""
    Public Property Birthday As Date = #1/1/1601#
    Public Property Body As String = ""
    Public Property Business2TelephoneNumber As String = ""
    Public Property BusinessAddressCity As String = ""
    Public Property BusinessAddressCountry As String = ""
    Public Property BusinessAddressPostalCode As String = ""
    Public Property BusinessAddressState As String = ""
    Public Property BusinessAddressStreet As String = ""
    Public Property BusinessFaxNumber As String = ""
    Public Property BusinessTelephoneNumber As String = ""
    Public Property CarTelephoneNumber As String = ""
    Public Property Categories As String = ""
    Public Property Children As String = ""
    Public Property CompanyName As String = ""
    Public Property CompanyTelephoneNumber As String = ""
    Public Property CustomerId As String = ""
    Public Property Department As String = ""
    Public Property Email1Address As String = ""
    Public Property Email2Address As String = ""
    Public Property Email3Address As String = ""
    Public Property FirstName As String = ""
    Public Property GovernmentId As String = ""
    Public Property Home2TelephoneNumber As String = ""
    Public Property HomeAddressCity As String = ""
    Public Property HomeAddressCountry As String = ""
    Public Property HomeAddressPostalCode As String = ""
    Public Property HomeAddressState As String = ""
    Public Property HomeAddressStreet As String = ""
    Public Property HomeFaxNumber As String = ""
    Public Property HomeTelephoneNumber As String = ""
    Public Property IM1Address As String = ""
    Public Property IM2Address As String = ""
    Public Property IM3Address As String = ""
    Public Property JobTitle As String = ""
    Public Property LastName As String = ""
    Public Property Manager As String = ""
    Public Property MiddleName As String = ""
    Public Property MobileTelephoneNumber As String = ""
    Public Property Nickname As String = ""
    Public Property OfficeLocation As String = ""
    Public Property OtherAddressCity As String = ""
    Public Property OtherAddressCountry As String = ""
    Public Property OtherAddressPostalCode As String = ""
    Public Property OtherAddressState As String = ""
    Public Property OtherAddressStreet As String = ""
    Public Property PagerNumber As String = ""
    Public Property RadioTelephoneNumber As String = ""
    Public Property RingTone As String = ""
    Public Property Spouse As String = ""
    Public Property Suffix As String = ""
    Public Property Title As String = ""
    Public Property WebPage As Uri
    Public Property YomiCompanyName As String = ""
    Public Property YomiFirstName As String = ""
    Public Property YomiLastName As String = ""
End Class
