Imports System.IO
Imports System.Reflection

''' <summary>
''' Finds the database templates in the template assemblies beside the program
''' (LanviRioUITemplates*.dll or LanviRio.UI.Templates.*.dll): one instance of every public,
''' non-abstract class there that implements IManifestTemplate and has a parameterless
''' constructor.
''' </summary>
Public Class ManifestTemplateFactory

    ''' <summary>
    ''' The templates ordered by Order; IBlankTemplate ones only when showBlank is set.
    ''' </summary>
    Public Function GetTemplates(showBlank As Boolean) As IEnumerable(Of IManifestTemplate)
        Dim templates As New List(Of IManifestTemplate)

        For Each t As Type In FindTemplateTypes()
            If Not showBlank AndAlso GetType(IBlankTemplate).IsAssignableFrom(t) Then Continue For
            templates.Add(CType(Activator.CreateInstance(t), IManifestTemplate))
        Next

        Return templates.OrderBy(Function(x) x.Order).ToList()
    End Function

    Private Function FindTemplateTypes() As List(Of Type)
        Dim found As New List(Of Type)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory

        For Each file As String In Directory.GetFiles(dir, "*.dll").OrderBy(Function(f) Path.GetFileName(f), StringComparer.OrdinalIgnoreCase)
            Dim name As String = Path.GetFileNameWithoutExtension(file)
            If Not (name.StartsWith("LanviRioUITemplates", StringComparison.OrdinalIgnoreCase) OrElse
                    name.StartsWith("LanviRio.UI.Templates.", StringComparison.OrdinalIgnoreCase)) Then Continue For

            Dim asm As Assembly = Assembly.LoadFrom(file)
            Dim asmTypes As IEnumerable(Of Type)
            Try
                asmTypes = asm.GetTypes()
            Catch ex As ReflectionTypeLoadException
                ' Types whose dependencies can't be loaded are left out; the rest are usable.
                asmTypes = ex.Types.Where(Function(x) x IsNot Nothing)
            End Try

            For Each t As Type In asmTypes
                If t.IsClass AndAlso t.IsPublic AndAlso Not t.IsAbstract AndAlso
                    GetType(IManifestTemplate).IsAssignableFrom(t) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                    found.Add(t)
                End If
            Next
        Next
        Return found
    End Function

End Class
