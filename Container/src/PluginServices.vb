Imports System.Reflection

''' <summary>
''' Finds the plug-ins in a folder by the full name of the interface they implement, and makes
''' new instances of them.
''' </summary>
Public Class PluginServices

    ''' <summary>
    ''' One plug-in class found in an assembly. FriendlyName is the plug-in's own Name, made unique
    ''' within one search; the wizard lists it and saved definitions match it as text.
    ''' </summary>
    Public Structure AvailablePlugin
        Public AssemblyPath As String
        Public ClassName As String
        Public FriendlyName As String
    End Structure

    ''' <summary>
    ''' Returns every public class in the folder's assemblies that implements InterfaceName, or
    ''' Nothing when there is none. With LogResults each plug-in found is written to the log.
    ''' </summary>
    Public Shared Function FindPlugins(ByVal Folder As String, ByVal InterfaceName As String, ByVal LogResults As Boolean) As AvailablePlugin()
        Dim Found As New List(Of AvailablePlugin)
        If Not IO.Directory.Exists(Folder) Then Return Nothing

        ' In this system's form: Mono looks for a plug-in's native library (PdfToTifConverter's pdf2tiff) in the
        ' assembly's folder as written, where a "\" leaves it unfound.
        For Each DllFile As String In IO.Directory.GetFiles(Folder.Replace("\"c, IO.Path.DirectorySeparatorChar), "*.dll")
            Dim Types() As Type
            Try
                Types = Assembly.LoadFrom(DllFile).GetExportedTypes()
            Catch ex As Exception
                ' Libraries beside the plug-ins that don't load are not plug-ins.
                clsStartup.LogEvent("DEBUG: Skipping '" & DllFile & "'. " & ex.Message, clsStartup.LogLevel.Debugging)
                Continue For
            End Try
            For Each T As Type In Types
                If Not T.IsClass OrElse T.IsAbstract OrElse T.GetInterface(InterfaceName) Is Nothing Then Continue For
                Dim Plugin As New AvailablePlugin
                Plugin.AssemblyPath = DllFile
                Plugin.ClassName = T.FullName
                Plugin.FriendlyName = PluginName(CreateInstance(Plugin), T, T.GetInterface(InterfaceName))
                ' Two plug-ins of the same name are told apart by their class.
                If Found.Exists(Function(P) P.FriendlyName = Plugin.FriendlyName) Then
                    Plugin.FriendlyName &= " (" & T.FullName & ")"
                End If
                Found.Add(Plugin)
                If LogResults Then clsStartup.LogEvent(vbTab & "Found plugin '" & Plugin.FriendlyName & "' (" & T.FullName & ") in " & DllFile, clsStartup.LogLevel.Standard)
            Next
        Next

        If Found.Count = 0 Then Return Nothing
        Return Found.ToArray
    End Function

    ''' <summary>
    ''' A new instance of the plug-in's class, or Nothing when its assembly can't be loaded.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal Plugin As AvailablePlugin) As Object
        Try
            Return Assembly.LoadFrom(Plugin.AssemblyPath).CreateInstance(Plugin.ClassName)
        Catch ex As Exception
            clsStartup.LogEvent("ERROR: Failed to create plugin '" & Plugin.ClassName & "'. " & ex.Message, clsStartup.LogLevel.ErrorOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The Name the interface gives the plug-in, or its class name when that is empty.
    ''' </summary>
    Private Shared Function PluginName(ByVal Instance As Object, ByVal T As Type, ByVal PluginInterface As Type) As String
        Dim Name As String = Nothing
        Try
            Name = CStr(PluginInterface.GetProperty("Name").GetValue(Instance, Nothing))
        Catch ex As Exception
        End Try
        If Name Is Nothing OrElse Name.Trim.Length = 0 Then Name = T.Name
        Return Name
    End Function

End Class
