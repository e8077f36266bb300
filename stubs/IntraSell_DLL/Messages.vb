' Stand-in for the host program's library IntraSell_DLL: its log file and its notices (Achtung),
' shown without blocking.
Imports System.Drawing
Imports System.IO

Namespace IntraSell_DLL
    Public Module ModuleLog
        Private fileName As String = "IntraSell.log"
        Private ReadOnly lock As New Object

        Public Sub Init(name As String)
            fileName = name
        End Sub

        Public Sub WriteLog(text As String)
            SyncLock lock
                File.AppendAllText(fileName, Now.ToString("yyyy-MM-dd HH:mm:ss ") & text & Environment.NewLine)
            End SyncLock
        End Sub

        Public Sub WriteDebug(text As String)
            WriteLog("DEBUG " & text)
        End Sub
    End Module

    Public Module ModuleMessages
        Public Sub HandleAppError(ex As Exception, Optional form As Form = Nothing, Optional silent As Boolean = False)
            ModuleLog.WriteLog("Fehler: " & ex.ToString())
            If Not silent Then UserMessagePopUp("Fehler", ex.Message, MsgBoxStyle.Critical)
        End Sub

        Public Sub UserMessagePopUp(title As String, text As String, style As MsgBoxStyle)
            Dim show = Sub()
                           Dim achtung As New Achtung()
                           achtung.ShowMessage(title, text)
                           achtung.Show()
                       End Sub
            Dim main = Application.OpenForms.Cast(Of Form).FirstOrDefault()
            If main IsNot Nothing AndAlso main.InvokeRequired Then main.BeginInvoke(show) Else show()
        End Sub
    End Module

    Public Class Aktion
        Public Property ButtonText As String
    End Class

    ''' <summary>A notice window: a text and, when an Aktion is given, a button that raises OnAktion.</summary>
    Public Class Achtung
        Inherits Form

        Public ReadOnly LabelText As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(10)}
        Public ReadOnly ButtonAktion As New Button With {.Dock = DockStyle.Bottom, .Visible = False, .Height = 30}
        Private aktion As Aktion

        Public Event OnAktion(ByRef aktion As Aktion)

        Public Sub New()
            Size = New Size(400, 180)
            Controls.Add(LabelText)
            Controls.Add(ButtonAktion)
            AddHandler ButtonAktion.Click, Sub()
                                               RaiseEvent OnAktion(aktion)
                                               Close()
                                           End Sub
        End Sub

        Public Sub ShowMessage(title As String, text As String, Optional aktion As Aktion = Nothing)
            Me.Text = title
            LabelText.Text = text
            Me.aktion = aktion
            ButtonAktion.Visible = aktion IsNot Nothing
            If aktion IsNot Nothing Then ButtonAktion.Text = aktion.ButtonText
        End Sub
    End Class
End Namespace
