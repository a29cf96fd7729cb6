<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one UI thread with its own message loop, and answers the program's dialogs
''' (MsgBox, InputBox, file dialogs, the program's own dialogs) as a user would.
''' </summary>
Public Module Ui

    Private ReadOnly Hote As Control
    Private ErreurFil As Exception
    Private ReadOnly Reponses As New Queue(Of Action(Of Form))
    Private ReadOnly Repondus As New List(Of Form)
    Public ReadOnly Vus As New List(Of String)
    Public ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "nomenclatures-tests-" & Process.GetCurrentProcess().Id)

    Sub New()
        Directory.CreateDirectory(Dossier)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Dossier, "config"))
        Dim Pret As New Threading.ManualResetEvent(False)
        Dim Created As Control = Nothing
        Dim Fil As New Threading.Thread(
            Sub()
                ' An exception escaping a handler fails the test that runs, instead of ending the loop.
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                AddHandler Application.ThreadException, Sub(o, ev) ErreurFil = ev.Exception
                Created = New Control()
                Created.CreateControl()
                Dim Minuterie As New Timer With {.Interval = 100}
                AddHandler Minuterie.Tick, AddressOf Surveiller
                Minuterie.Start()
                Pret.Set()
                Application.Run()
            End Sub)
        Fil.IsBackground = True
        Fil.SetApartmentState(Threading.ApartmentState.STA)
        Fil.Start()
        Pret.WaitOne()
        Hote = Created
    End Sub

    ''' <summary>Runs the action on the UI thread and passes on its exception.</summary>
    Public Sub Executer(Action As Action)
        Dim Erreur As Exception = Nothing
        Hote.Invoke(New MethodInvoker(
            Sub()
                Try
                    Action()
                Catch ex As Exception
                    Erreur = ex
                End Try
            End Sub))
        Reponses.Clear()
        If Erreur Is Nothing Then Erreur = ErreurFil
        ErreurFil = Nothing
        If Erreur IsNot Nothing Then Throw New Exception(Erreur.Message, Erreur)
    End Sub

    ''' <summary>The next modal window that opens gets this answer.</summary>
    Public Sub Repondre(Reponse As Action(Of Form))
        SyncLock Reponses
            Reponses.Enqueue(Reponse)
        End SyncLock
    End Sub

    Public Sub Cliquer(Texte As String)
        Repondre(Sub(f) Bouton(f, Texte).PerformClick())
    End Sub

    Public Sub Saisir(Texte As String)
        Repondre(Sub(f)
                     f.Controls.OfType(Of TextBox).First().Text = Texte
                     Bouton(f, "OK").PerformClick()
                 End Sub)
    End Sub

    ''' <summary>Types a path into an open or save file dialog and confirms it.</summary>
    Public Sub Fichier(Chemin As String)
        Repondre(Sub(f)
                     f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Chemin
                     f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                 End Sub)
    End Sub

    Public Function Bouton(f As Form, Texte As String) As Button
        Return Tous(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Texte)
    End Function

    Public Function Tous(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Tous(c)))
    End Function

    Private Attente As Form, Depuis As Date

    Private Sub Surveiller(sender As Object, e As EventArgs)
        Dim Ouvert As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not Repondus.Contains(f))
        If Ouvert Is Nothing Then Return
        Dim Reponse As Action(Of Form) = Nothing
        SyncLock Reponses
            If Reponses.Count > 0 Then Reponse = Reponses.Dequeue()
        End SyncLock
        If Reponse Is Nothing Then
            ' A window that no test expected is closed after a while, so that no test hangs.
            If Attente IsNot Ouvert Then Attente = Ouvert : Depuis = Now
            If (Now - Depuis).TotalSeconds < 3 Then Return
            Reponse = Sub(f) f.DialogResult = DialogResult.Cancel
            Vus.Add("SANS REPONSE")
        End If
        Repondus.Add(Ouvert)
        ' Mono shows a file dialog again in the same window: once hidden, it may be answered anew.
        AddHandler Ouvert.VisibleChanged, Sub(o, a) If Not CType(o, Form).Visible Then Repondus.Remove(CType(o, Form))
        Dim Message = Ouvert.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Vus.Add(Ouvert.Text & ": " & If(Message IsNot Nothing, CStr(Message.GetValue(Ouvert)), String.Join(" ", Tous(Ouvert).OfType(Of Label).Select(Function(l) l.Text))))
        ' Posted, so that a window opened by the answer is watched in its turn.
        Hote.BeginInvoke(New MethodInvoker(Sub() Reponse(Ouvert)))
    End Sub

End Module
