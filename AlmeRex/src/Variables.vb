Imports System
Imports System.Reflection
Imports System.Windows.Forms

Public Module Variables
    
    ' To double buffer a particular control such as a DataGridView
    Public Sub DoubleBuffer(ByVal ctl As Control, Optional ByVal setting As Boolean = True)
        'reference to the control's type
        Dim t As Type = ctl.[GetType]()
        'retrieves the property information
        Dim pi As PropertyInfo = t.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        'set the property value
        pi.SetValue(ctl, setting, Nothing)
    End Sub


End Module
