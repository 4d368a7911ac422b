' Stand-in for the VB run-time's MkDir, compiled into FuncionesGenerales10 so that the unqualified
' MkDir calls in FuncionesArchivosLog.vb find it first. Under Mono with MONO_IOMAP=all the run-time's
' Dir and FileStream read "\" as the folder separator but its MkDir does not, so the folders it made
' were not the ones the log opens. This one reads "\" as the separator and creates that folder.
Module M_MkDir
    Public Sub MkDir(ByVal Ruta As String)
        System.IO.Directory.CreateDirectory(Ruta.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
    End Sub
End Module
