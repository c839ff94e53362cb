Imports System.Diagnostics

''' <summary>
''' A fresh dist/ layout in a temporary folder: a copy of dist/sys (the built programs, the data
''' files, obsys.mdb not yet aligned) with the test assembly beside the programs, and no archive.
''' </summary>
Friend Class Site
    Public ReadOnly Base As String

    Public Sub New()
        Dim dist As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dist, "dist", "sys"))
            dist = Directory.GetParent(dist).FullName
        Loop
        Base = Path.Combine(Path.GetTempPath(), "drx" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Base, "sys"))
        Process.Start("cp", "-a """ & Path.Combine(dist, "dist", "sys") & "/."" """ & Path.Combine(Base, "sys") & """").WaitForExit()
        File.Copy(GetType(Site).Assembly.Location, Path.Combine(Bin, Path.GetFileName(GetType(Site).Assembly.Location)))
        Sql("sys/obsys.mdb", "UPDATE opt SET upg=0;")
    End Sub

    Public ReadOnly Property Bin As String
        Get
            Return Path.Combine(Base, "sys", "bin")
        End Get
    End Property

    ''' <summary>
    ''' Runs the sqlite3 program on a database of the site and gives its output.
    ''' </summary>
    Public Function Sql(db As String, query As String) As String
        Return Output("sqlite3", """" & Path.Combine(Base, db) & """ """ & query & """").Trim()
    End Function

    ''' <summary>
    ''' Runs a program with its arguments and gives what it writes to its output.
    ''' </summary>
    Public Shared Function Output(program As String, args As String) As String
        Dim psi As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function
End Class
