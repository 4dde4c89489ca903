Imports System.Management
Imports System.Security.Cryptography

''' <summary>
''' The machine's ID, shared by the program's licence and the key of stored SAP passwords.
''' </summary>
Public Module Lizenz

    Public Function GetMacAddress() As String
        Try
            Dim ManagementClassObject =
                New ManagementClass("Win32_NetworkAdapterConfiguration")

            Dim ManagementObjectCollection =
                ManagementClassObject.GetInstances

            For Each ManagementObject As ManagementObject _
                In ManagementObjectCollection
                If CBool(ManagementObject("IPEnabled")) Then
                    Return ManagementObject("MacAddress").ToString
                End If
            Next

            Return String.Empty
        Catch ex As Exception
            Return Environment.UserName
        End Try
    End Function

    Public Function GetProcessorID() As String
        Try
            Dim moc As ManagementObjectCollection
            Dim mo As ManagementObject
            Dim mos As New Management.ManagementObjectSearcher _
                ("Select * from Win32_Processor")
            moc = mos.Get()
            Dim Info As String = String.Empty

            For Each mo In moc
                Info = mo("ProcessorID").ToString
            Next
            Return Info
        Catch ex As Exception
            Return My.Computer.Name

        End Try
    End Function

    Public Function MD5StringHash(strString As String) As String
        Dim enc As New System.Text.ASCIIEncoding()
        Dim md5Obj As New MD5CryptoServiceProvider()
        Dim bytesToHash() As Byte
        Dim bytesHashed() As Byte
        Dim result As String = ""
        Dim byteHash As String = ""
        bytesToHash = enc.GetBytes(strString)
        bytesHashed = md5Obj.ComputeHash(bytesToHash)

        For i = 0 To bytesHashed.Length - 1
            byteHash = Hex(bytesHashed(i))

            If Len(byteHash) = 1 Then
                byteHash = "0" & byteHash
            End If
            result = result & byteHash
        Next
        Return result
    End Function

    ReadOnly Property PCID As String
        Get
            Return MD5StringHash(MD5StringHash(GetMacAddress()) & MD5StringHash(GetProcessorID()))
        End Get
    End Property
End Module
