Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Base of design-time property editors: the control from GetEditControl is shown in the drop-down
''' of the property grid, and GetEditedValue turns it back into the property value when it closes.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public MustInherit Class PropertyEditorBase
  Inherits UITypeEditor

  Protected MustOverride Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As Control

  Protected MustOverride Function GetEditedValue(ByVal EditControl As Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object

  Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
    Return UITypeEditorEditStyle.DropDown
  End Function

  Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
    Dim Service As IWindowsFormsEditorService = Nothing
    If provider IsNot Nothing Then Service = TryCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
    If Service Is Nothing OrElse context Is Nothing OrElse context.PropertyDescriptor Is Nothing Then Return value
    Dim Name As String = context.PropertyDescriptor.Name
    Dim EditControl As Control = GetEditControl(Name, value)
    Service.DropDownControl(EditControl)
    Return GetEditedValue(EditControl, Name, value)
  End Function

End Class
