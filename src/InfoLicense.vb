' Decides whether the machine is licensed by comparing the first line of the license file with a
' string built from this machine's identifying number. RegistLicense writes that same string, so a
' later LoadLicense on the same machine matches it.
Imports System.IO
Public Class InfoLicense
    Public IsLicense As Boolean = False
    Public LicFile As String = ""
    Public IdentifyingNumber As String = ""
    Public LicHex As String = ""

    Public Sub LoadLicense()
        Me.LicFile = SystemUtil.LicenseFile()
        If Not System.IO.File.Exists(Me.LicFile) Then
            Me.IsLicense = False
            Return
        End If

        Using sr As New StreamReader(Me.LicFile)
            Dim str As String = sr.ReadLine()
            Me.IdentifyingNumber = SystemUtil.GetIdentifyingNumber()
            Me.LicHex = SystemUtil.MakeLicenseString(IdentifyingNumber)
            ' For an empty file, ReadLine returns Nothing, and CompareTo ranks any string above
            ' Nothing, so IsLicense stays False.
            If Me.LicHex.CompareTo(str) = 0 Then
                Me.IsLicense = True
            Else
                Me.IsLicense = False
            End If
        End Using
    End Sub

    Public Sub RegistLicense()
        Me.IdentifyingNumber = SystemUtil.GetIdentifyingNumber()
        Me.LicHex = SystemUtil.MakeLicenseString(IdentifyingNumber)
        Me.IsLicense = True

        Me.LicFile = SystemUtil.LicenseFile()
        Using sw As New StreamWriter(Me.LicFile)
            sw.WriteLine(Me.LicHex)
        End Using
    End Sub
End Class
