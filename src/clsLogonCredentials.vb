''' <summary>
''' Plain public fields with no checks; each stays Nothing until set.
''' </summary>
Public Class clsLogonCredentials

    'Variables:

    'To allow developers access through
    'negatively enforcing Credentials data
    'recommend using a class built on by each
    'developer based on setting public variables
    'in the class (hence no encapsulation/ mixing code with data
    'and greater control over security

    Public strLogonEmail As String
    Public strLogonPassword As String

End Class


''' <summary>
''' Every field is a plain string that starts as Nothing. The GUID and e-mail are kept apart so
''' either can identify the user.
''' </summary>
Public Class clsUserCredentials

    'Variables:

    'Because it may well be a requirement to store username
    'derived from the code rather than the machine path (typically)
    'then two variables are presented to store the GUID and db Username

    Public strLogonGUID As String
    Public strLogonEmail As String

    'Store the connection details within the credentials class too
    Public strServer As String
    Public strDatabase As String
    Public strUsername As String
    Public strPassword As String

    Public strCompanyCode As String

End Class
