Imports System.IO
Imports LanviRio.Common.Helpers

''' <summary>
''' The data directory as the programs' start makes it, for the classes that work without starting
''' a program: the directory and its image cache folder (picture fields save into it). The process
''' keeps the first directory set (that of a class run earlier, or of a started program), so the
''' folder is made in the one in force.
''' </summary>
Friend Module TestDataDirectory

    Friend Sub SetUp()
        DataDirectoryHelper.SetOrIgnore(Path.Combine(Path.GetTempPath(), "LanviRioTestsData"))
        Directory.CreateDirectory(DataDirectoryHelper.GetImageCacheDir())
    End Sub

End Module
