' Holds one product license's key, trial and registration dates, license type and application
' details as a serializable record, so binary formatting can store every field.
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary

<Serializable()> _
Public Class LicenseData

    Public ProductKey As String
    Public StartDate As DateTime
    Public LastDate As DateTime
    Public DaysLeft As Integer
    Public RegistrationDate As DateTime
    Public RegistrationExpireDate As DateTime
    ''' <summary>
    ''' Starts as LicenseType.None until a caller sets TypeOfLicense, which reads and writes this
    ''' field without checks.
    ''' </summary>
    Private _typeOfLicense As LicenseType = LicenseType.None
    Public Application As String
    Public ApplicationVersion As String
    Public ProductID As Integer

    Public Property TypeOfLicense() As LicenseType
        Get
            Return Me._typeOfLicense
        End Get
        Set(ByVal value As LicenseType)
            Me._typeOfLicense = value
        End Set
    End Property

    Public Sub New(ByVal ProductID As Integer)

    End Sub

    Private Sub New()

    End Sub

End Class
