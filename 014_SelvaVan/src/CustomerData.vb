''' <summary>
''' Plain data holder with no validation. Each document kind shares one suffix (ID, P, F, I, G)
''' across serial, number, issue place, expiry, note and attachment, so a new kind needs one
''' property in each group.
''' </summary>
Public Class CustomerData
    Public Property ID() As Integer
    Public Property Uploaded() As Integer
    Public Property Number() As String
    Public Property Non() As Single
    Public Property Name() As String
    Public Property GuestTypeID() As Integer
    Public Property NationalID() As Integer
    Public Property IDType() As Integer
    Public Property GuestCategoryID() As Integer
    Public Property IDSerialID() As Integer
    Public Property IDSerialP() As Integer
    Public Property IDSerialF() As Integer
    Public Property IDSerialI() As Integer
    Public Property IDSerialG() As Integer
    Public Property VisaNoP() As String

    Public Property DocumentNumberID() As String
    Public Property DocumentNumberP() As String
    Public Property DocumentNumberF() As String
    Public Property DocumentNumberI() As String
    Public Property DocumentNumberG() As String
    Public Property IssuePlaceID() As String
    Public Property IssuePlaceP() As String
    Public Property IssuePlaceF() As String
    Public Property IssuePlaceI() As String
    Public Property IssuePlaceG() As String
    ''' <summary>
    ''' Unset expiry dates hold Date.MinValue, not Nothing, so a missing date must be detected by
    ''' comparing with that value.
    ''' </summary>
    Public Property ExpiryDateID() As Date
    Public Property ExpiryDateP() As Date
    Public Property ExpiryDateF() As Date
    Public Property ExpiryDateI() As Date
    Public Property ExpiryDateG() As Date
    Public Property NoteID() As String
    Public Property NoteP() As String
    Public Property NoteF() As String
    Public Property NoteI() As String
    Public Property NoteG() As String

    Public Property MobileNumber() As String
    Public Property WorkPhone() As String
    Public Property Workplace() As String
    Public Property Email() As String
    Public Property Address() As String
    Public Property CommentsP() As String
    Public Property Comments() As String
    Public Property Block() As Integer
    Public Property CompanyID() As Integer
    ''' <summary>
    ''' New Byte(-1) {} is a zero-length array, so the image and attachments start empty rather than
    ''' Nothing; test Length for no file.
    ''' </summary>
    Public Property Image() As Byte() = New Byte(-1) {}
    Public Property AttachmentID() As Byte() = New Byte(-1) {}
    Public Property AttachmentP() As Byte() = New Byte(-1) {}
    Public Property AttachmentF() As Byte() = New Byte(-1) {}
    Public Property AttachmentI() As Byte() = New Byte(-1) {}

    Public Property AttachmentG() As Byte() = New Byte(-1) {}

    Public Property WarehouseID() As Integer

    Public Property EnteredBy() As Integer
    Public Property EnteredAt() As DateTime

    Public Property Gender() As String
    ''' <summary>
    ''' Birthday is kept as text and is not parsed or checked here.
    ''' </summary>
    Public Property Birthday() As String

    Public Property FloorID() As Integer
End Class
