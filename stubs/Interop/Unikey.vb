' Stand-in for Unikey.Net.Apis (the UniKey USB licence key API). No key device exists here:
' Find reports none and every call on a key handle fails, so no licence is ever granted.
Namespace Unikey.Net.Apis
    Public Class UnikeyAppApis
        ''' <summary>Error code of the key API: no key plugged in.</summary>
        Public Const ERROR_UNIKEY_NOT_FOUND As UInteger = 200

        ''' <summary>Looks for keys: none is plugged in, so no handle is given and the count is 0.</summary>
        Public Shared Function UniKey_Find(pHandle As Long(), pNumber As Long(), ByRef pCount As Long) As UInteger
            pCount = 0
            Return ERROR_UNIKEY_NOT_FOUND
        End Function

        Public Shared Function UniKey_User_Logon(pHandle As Long, pP1 As UShort, pP2 As UShort) As UInteger
            Return ERROR_UNIKEY_NOT_FOUND
        End Function

        Public Shared Function UniKey_Check_Time_Module_Now(pHandle As Long, pModule As UShort, ByRef pRemainDays As Long, ByRef pCheckTime As UShort) As UInteger
            pRemainDays = 0
            Return ERROR_UNIKEY_NOT_FOUND
        End Function
    End Class
End Namespace
