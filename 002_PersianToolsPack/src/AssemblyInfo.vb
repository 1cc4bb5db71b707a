''' <summary>
'''   The title and version of this library's assembly, as the About dialog shows them.
''' </summary>
Friend Class AssemblyInfo
    Private _assembly As System.Reflection.Assembly = GetType(AssemblyInfo).Assembly

    Public ReadOnly Property Title() As String
        Get
            Dim attr As System.Reflection.AssemblyTitleAttribute = _
                Attribute.GetCustomAttribute(_assembly, GetType(System.Reflection.AssemblyTitleAttribute))
            Return attr.Title
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return _assembly.GetName().Version.ToString()
        End Get
    End Property
End Class
