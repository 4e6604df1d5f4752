''' <summary>
''' Gives the folder containing the running assembly, used for the scores file.
''' </summary>
Module mdlMain

    Public Function AppPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location())
    End Function

End Module
