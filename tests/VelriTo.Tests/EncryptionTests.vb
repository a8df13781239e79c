Imports VelriTo
Imports Xunit

Public Class EncryptionTests

    Private WithEvents routines As New EncryptionRoutines
    Private result As EncryptionRoutines.ReturnType

    Private Sub routines_Finished(ByVal retType As EncryptionRoutines.ReturnType) Handles routines.Finished
        result = retType
    End Sub

    ' A database encrypted to .enc comes back whole with its password; a wrong password is
    ' reported and writes nothing.
    <Fact>
    Public Sub WrongPasswordIsFoundAndTheRightOneRestoresTheFile()
        Dim sDB As String = NewDatabase()
        routines.Initialise(routines.GenerateHash("password1"))
        routines.TransformFile(sDB, sDB & ".enc", True)
        routines.Initialise(routines.GenerateHash("password2"))
        routines.TransformFile(sDB & ".enc", sDB & ".out", False)
        Assert.Equal(EncryptionRoutines.ReturnType.IncorrectPassword, result)
        Assert.False(File.Exists(sDB & ".out"))
        routines.Initialise(routines.GenerateHash("password1"))
        routines.TransformFile(sDB & ".enc", sDB & ".out", False)
        Assert.Equal(EncryptionRoutines.ReturnType.Success, result)
        Assert.Equal(File.ReadAllBytes(sDB), File.ReadAllBytes(sDB & ".out"))
    End Sub

End Class
