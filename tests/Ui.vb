Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's steps as the program runs them: on a thread of their own, so the default forms
''' are new, with a data folder of their own as AppPath. A timer closes each message box and keeps
''' its text in Messages; every form still open is disposed at the end.
''' </summary>
Module Ui
    Public ReadOnly Messages As New List(Of String)

    Public ReadOnly Property Forms() As Global.ControlGuard.My.MyProject.MyForms
        Get
            Return Global.ControlGuard.My.MyProject.Forms
        End Get
    End Property

    Public Function NewAppFolder() As String
        AppPath = Path.Combine(Path.GetTempPath(), "ControlGuardTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(AppPath)
        IniPath = AppPath & "\Default.INI"
        Return AppPath
    End Function

    Public Sub Run(ByVal steps As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim ui As New Thread(
            Sub()
                Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler closer.Tick, AddressOf CloseMessageBoxes
                closer.Start()
                Try
                    steps()
                Catch ex As Exception
                    failure = ExceptionDispatchInfo.Capture(ex)
                Finally
                    closer.Dispose()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        Messages.Clear()
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts the program's main window, as a start of the program does.
    ''' </summary>
    Public Function StartMain() As Global.ControlGuard.Main
        Forms.Main.Show()
        Return Forms.Main
    End Function
End Module
