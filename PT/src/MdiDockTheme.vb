Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The dock panel's theme. DockPanelSuite ships no public theme here, and refuses its own internal
''' default theme, so this one takes over that theme's window factories.
''' </summary>
Public Class MdiDockTheme
    Inherits ThemeBase

    Public Sub New()
        Dim defaultTheme As ThemeBase = CType(Activator.CreateInstance(GetType(ThemeBase).Assembly.GetType("WeifenLuo.WinFormsUI.Docking.DefaultTheme"), True), ThemeBase)
        For Each factory As Reflection.PropertyInfo In GetType(DockPanelExtender).GetProperties()
            If factory.CanWrite AndAlso factory.Name.EndsWith("Factory") Then
                factory.SetValue(Extender, factory.GetValue(defaultTheme.Extender, Nothing), Nothing)
            End If
        Next
    End Sub
End Class
