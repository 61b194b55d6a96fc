Imports System.Security.AccessControl

Public Class SetSecurityTests

    <Fact>
    Public Sub SecResultsThrowsUntilAddSecurityRunsThenKeepsItsFailure()
        Dim Security As New SetSecurity
        ' SecResults throws until AddSecurity has stored an outcome.
        Assert.Throws(Of NullReferenceException)(Function() Security.SecResults)

        ' A fresh GUID under the temp folder names a file that does not exist, so AddSecurity
        ' fails and keeps the same exception in SecResults.
        Dim Outcome As SetSecurity.Outcome = Security.AddSecurity(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString()), "Everyone", FileSystemRights.Read, AccessControlType.Allow)
        Assert.Equal(SetSecurity.Results.Failed, Outcome.Result)
        Assert.NotNull(Outcome.ExceptionCaught)
        Assert.Same(Outcome.ExceptionCaught, Security.SecResults.ExceptionCaught)
        Assert.Equal(SetSecurity.Results.Failed, Security.SecResults.Result)
    End Sub
End Class
