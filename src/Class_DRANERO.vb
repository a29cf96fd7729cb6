' Checks a hardware licence key through the Unikey API. It looks for attached keys, logs on to the
' key in the first handle slot, and then reads how much time is left on that key's time module.
' Verification_key returns True only when the logon succeeds and the remaining count is positive.
' When its flag is set, it also shows French message boxes.
Imports Unikey.Net.Apis

Public Class Class_DRANERO

    Dim pPassword1 As UShort = 0
    Dim pPassword2 As UShort = 0

    Dim buffer() As Byte = New Byte(250) {}

    Dim keyhand(32) As Long
    Dim hid(16) As Long

    Dim keynumber As Long
    Dim str As String
    Public Function Verification_key(Optional ByVal Bool_indiquer_message As Boolean = False) As Boolean

        Dim Bool_resultat As Boolean = False

        ' Only keyhand(0) is used afterwards, so when several keys are present just the first slot
        ' is checked.
        UnikeyAppApis.UniKey_Find(keyhand, hid, keynumber)

        Dim ret As Integer = CInt(UnikeyAppApis.UniKey_User_Logon(keyhand(0), pPassword1, pPassword2))
        Dim nimp As Long
        Dim pstring As UShort
        If ret = 0 Then

            UnikeyAppApis.UniKey_Check_Time_Module_Now(keyhand(0), 0, nimp, pstring)

            ' A count of zero or less returns False. A count from 1 to 29 returns True but warns;
            ' for example, a count of 12 warns about 12 days. A count of 30 or more returns True
            ' silently.
            If nimp > 0 Then

                Bool_resultat = True

                If nimp < 30 Then
                    If Bool_indiquer_message Then MsgBox("Votre licence arrive à expiration dans " & nimp & "jours", MsgBoxStyle.OkOnly)
                End If
            Else
                If Bool_indiquer_message Then MsgBox("Votre clef est arrivée à expiration merci de contacter DRANERO-BrasaNix", MsgBoxStyle.OkOnly)
            End If
        Else
            If Bool_indiquer_message Then MsgBox("Votre clef n'est pas compatible avec le logiciel DRANERO BRASANIX ou clef introuvable", MsgBoxStyle.OkOnly)
        End If

        Return Bool_resultat

    End Function

End Class
