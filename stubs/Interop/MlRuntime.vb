' Stand-in for MlRuntime (the multi-language run-time): the shared LanguageChanged event the forms
' subscribe to, and the call that raises it once a language has been applied.
Namespace MlRuntime
    Public Class MlRuntime
        Public Shared Event LanguageChanged()

        ''' <summary>Tells every subscribed form to reload its captions.</summary>
        Public Shared Sub OnLanguageChanged()
            RaiseEvent LanguageChanged()
        End Sub
    End Class
End Namespace
