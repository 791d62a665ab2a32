' Licence service stand-in: LibBLPP.clsBLSerial, the serial and key cipher and licence record that
' 007 KeyGenrator calls, in place of the licence service, which cannot be had. It always refuses:
' Decrypt and Encrypt return False and leave the output empty, and FnInsertInLicence fails. No key
' is ever made.

Namespace LibBLPP

    Public Class clsBLSerial

        Public Enum KeyType
            DefaultKey
            PersonalKey
        End Enum

#Region "   Licence record "
        Public Property Serial As String
        Public Property Key As String
        Public Property Name As String
        Public Property Address As String
        Public Property Phone As String
        Public Property Email As String
        Public Property website As String
#End Region

        Public Sub New(ByVal strDBName As String)
        End Sub

        ''' <summary>
        ''' Refuses: no serial is deciphered.
        ''' </summary>
        Public Function Decrypt(ByVal strCipher As String, ByVal eKey As KeyType, ByRef strPlain As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Refuses: no key is made.
        ''' </summary>
        Public Function Encrypt(ByVal strPlain As String, ByVal eKey As KeyType, ByRef strCipher As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Refuses: the licence record is not written.
        ''' </summary>
        Public Function FnInsertInLicence() As Boolean
            Throw New Exception("The licence service refused the licence record.")
        End Function

    End Class

End Namespace
