Imports System.Collections.ObjectModel
Imports System.Reflection

''' <summary>
''' Checks that startup picks the main form from the first command-line argument: none gives
''' frmMain, while "ControlTest" and "UDPTest" give those forms. Inside Ui.Run's UI thread, it
''' creates the application object by reflection, sets its command line, then calls the
''' form-creation step directly.
''' </summary>
Public Class StartTests
    <Theory>
    <InlineData(Nothing, GetType(frmMain))>
    <InlineData("ControlTest", GetType(ControlTest))>
    <InlineData("UDPTest", GetType(UDPTest))>
    Public Sub TheFirstArgumentPicksTheMainForm(argument As String, expected As Type)
        Ui.Run(
            Sub()
                Dim application As Type = GetType(frmMain).Assembly.GetType("Discovery.My.MyApplication")
                Dim instance As Object = Activator.CreateInstance(application)
                Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                ' When argument is Nothing, an empty array models a start with no arguments rather
                ' than one null argument.
                application.GetProperty("InternalCommandLine", flags).SetValue(instance,
                    New ReadOnlyCollection(Of String)(If(argument Is Nothing, {}, {argument})))
                ' The command line must be set first, because this step reads it to choose the
                ' form.
                application.GetMethod("OnCreateMainForm", flags).Invoke(instance, Nothing)
                Assert.IsType(expected, application.GetProperty("MainForm", flags).GetValue(instance))
            End Sub)
    End Sub
End Class
