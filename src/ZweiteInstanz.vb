Imports System.Reflection

Module ZweiteInstanz

    'Weil bei einem Kunden für die restaurant_id immer der Vertriebsweg aud der Portalnr abgelietet wird öffnen wir für dieses Restaurant eine
    'Zweite Instanz, in welcher mit jeweils der jeweiligen PortalNr verbunden wird
    Public Function OpenPluginForm(exe As String, form As String, instanzNr As String) As Form
        ' Set before the form is created, so code in the new form that calls ResolveInstanzNr
        ' already sees this exe path.
        Environment.SetEnvironmentVariable("LADE_PLUGIN_EXE", exe)
        Dim executableName As String = System.IO.Path.GetFullPath(exe)

        ' Lade das Plugin aus der Assembly
        Dim pluginAssembly = Assembly.LoadFrom(executableName)
        Dim pluginType As Type = pluginAssembly.GetType(form)
        Dim pluginInstance As Form = Activator.CreateInstance(pluginType)

        ' Zeige das Plugin-Fenster (du kannst es auch an einer bestimmten Position anzeigen)
        pluginInstance.Show()
        Return pluginInstance
    End Function

    Friend Function ResolveInstanzNr() As String
        Dim pluginExe As String = Environment.GetEnvironmentVariable("LADE_PLUGIN_EXE")

        If Not String.IsNullOrEmpty(pluginExe) Then
            ' This is a case-insensitive substring match on the whole path.
            If pluginExe.ToLower().Contains("vipsync2.exe") Then
                Return "2" ' Rückgabe der Tochterinstanz-Kennung
            ElseIf pluginExe.ToLower().Contains("vipsync3.exe") Then
                Return "3" ' Rückgabe der Tochterinstanz-Kennung
            End If
        End If

        Return "" ' Standardinstanz
    End Function
End Module
