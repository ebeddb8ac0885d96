Imports System.Text.RegularExpressions

''' <summary>
''' Checks on entered text shared by the contact form and the import of older files.
''' </summary>
Public Module ModGlobals

    ''' <summary>
    ''' A name may hold only A-Z, a-z, 0-9, comma, period, underscore and dash; with allowPath the
    ''' folder separators and the drive colon are allowed as well.
    ''' </summary>
    Public Function IsValidFileName(ByVal name As String, ByVal allowPath As Boolean) As Boolean
        Dim pattern As String = If(allowPath, "^[A-Za-z0-9,._\-\\/:]+$", "^[A-Za-z0-9,._\-]+$")
        Return Not String.IsNullOrEmpty(name) AndAlso Regex.IsMatch(name, pattern)
    End Function

    ''' <summary>
    ''' A ten-digit number, with or without a leading 1, area code brackets, and space, dash or
    ''' period separators: (607) 555-1234, 607-555-1234, 1 607 555 1234.
    ''' </summary>
    Public Function isValidPhoneNumber(ByVal text As String) As Boolean
        Return Regex.IsMatch(text.Trim, "^(\+?1[ .\-]?)?(\(\d{3}\) ?|\d{3}[ .\-]?)\d{3}[ .\-]?\d{4}$")
    End Function

    Public Function IsValidEmail(ByVal text As String) As Boolean
        Return Regex.IsMatch(text.Trim, "^[A-Za-z0-9._%+\-]+@[A-Za-z0-9.\-]+\.[A-Za-z]{2,}$")
    End Function

End Module
