Public Class SetSecurity
    Public Enum Results As Byte
        ''' <summary>
        ''' Success is 1, so an Outcome never filled in has Result 0 and matches neither value.
        ''' </summary>
        Success = 1
        Failed
    End Enum
    Public Structure Outcome
        Dim ExceptionCaught As Exception
        Dim Result As Results
    End Structure

    Public NotCalled As Boolean = True      'NotCalled used to check on Error for SecResult Property getter
    Private SecRes As Outcome

    'Sets and returns Outcome Structure
    Public Property SecResults() As Outcome
        Set(ByVal value As Outcome)
            SecRes = value
        End Set
        Get
            ' Reading before AddSecurity has run throws instead of returning an empty Outcome.
            If NotCalled Then
                Throw New NullReferenceException("Values of Outcome were never instanciated. SecResults Property cannot be called before calling AddSecurity Function.")
            Else
                Return SecRes
            End If
        End Get
    End Property

    'Adds Security to FileSecurity object and returns an instanciated Outcome Structure
    Public Function AddSecurity(ByVal Path As String, ByVal account As String, ByVal rights As System.Security.AccessControl.FileSystemRights, ByVal controlType As System.Security.AccessControl.AccessControlType) As Outcome

        NotCalled = False                 'If called, sets false - used in SecResult Property
        Try
            ' The new rule is added to the file's current rules rather than replacing them.
            Dim fSecur As System.Security.AccessControl.FileSecurity = System.IO.File.GetAccessControl(Path)
            Dim fRule As System.Security.AccessControl.FileSystemAccessRule = New System.Security.AccessControl.FileSystemAccessRule(account, rights, controlType)
            fSecur.AddAccessRule(fRule)
            ' AddAccessRule only changes the copy in memory, so the file itself changes only when
            ' it is written back here.
            System.IO.File.SetAccessControl(Path, fSecur)
            SecRes.ExceptionCaught = Nothing
            SecRes.Result = Results.Success
        Catch ex As Exception
            SecRes.ExceptionCaught = ex
            SecRes.Result = Results.Failed
        End Try
        Return SecRes               'Returns value held in the SecRes variable - Not the same value returned by function.
    End Function
End Class
