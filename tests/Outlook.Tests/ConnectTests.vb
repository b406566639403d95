Imports System.Reflection

Public Class ConnectTests
    <Fact>
    Public Sub GetCurrentVersionValue_ReadsVersionFromShippedConfig()
        ' Reflection reaches the non-public instance method; invoking it on a new Connect with no
        ' arguments must return the version written in the shipped Outlook.dll.config.
        Dim read As MethodInfo = GetType(Outlook.Connect).GetMethod("GetCurrentVersionValue", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Equal("1.0.0.0", read.Invoke(New Outlook.Connect(), Nothing))
    End Sub
End Class
