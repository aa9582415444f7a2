' Declares the main form's controls and two form-level handlers. The Load handler wraps
' LoadWorkspace between raising and lowering _loadingSettings. The FormClosing handler aborts
' workerThread so that background work ends with the form. The fields are declared WithEvents, so
' handlers elsewhere in the partial MainForm class can attach to them through Handles clauses.
Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    ''' <summary>
    ''' WithEvents makes VB attach each Handles-bound handler to whatever control is assigned to the
    ''' field. Assigning a new control detaches the handlers from the old one and attaches them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents PreviewBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents ContentSplitter As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents TitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UrlTextBox As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents OutputFormatComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents OutputFormatLabel As System.Windows.Forms.Label
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents HeightLabel As System.Windows.Forms.Label
    Friend WithEvents KeepAspectCheckBox As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents QualityInput As DevComponents.Editors.IntegerInput
    Friend WithEvents QualityLabel As System.Windows.Forms.Label
    Friend WithEvents ResolutionLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents ActionsRibbonBar As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents ActionsItemContainer As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents RunButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewView As FolderSelector
    Friend WithEvents ModeComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents SortComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ModeLabel As System.Windows.Forms.Label
    Friend WithEvents ModeComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents ModeComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents ModeComboItem3 As DevComponents.Editors.ComboItem
    Friend WithEvents OptionCheckBox1 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents OptionCheckBox2 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents AboutButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents CopyImageButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RunSelectedButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents HintLabel As DevComponents.DotNetBar.LabelX
    Friend WithEvents OptionsMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ImageTipsButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents NotInUseButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ContinueOnErrorButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ActionCommandButton1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ActionCommandButton2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ActionCommandButton3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ActionCommandButton4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ActionCommandButton5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents BackColorPicker As DevComponents.DotNetBar.ColorPickerDropDown
    Friend WithEvents PresetsMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PresetButton1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PresetButton2 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PresetButton3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PresetButton4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ClearButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ChildWindow As Flash.Tips
    Friend WithEvents NewButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SettingsButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ExitButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents HelpMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ToolsButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents DuplicateActionMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents MoveUpMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents MoveDownMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents DeleteActionMenuButton As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SidePanel As DevComponents.DotNetBar.ExpandablePanel
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' ZoomSlider and ZoomLabel are DotNetBar items (SliderItem, LabelItem) that live inside a bar
    ''' or container item, not stand-alone Windows Forms controls.
    ''' </summary>
    Friend WithEvents ZoomSlider As DevComponents.DotNetBar.SliderItem
    Friend WithEvents ZoomLabel As DevComponents.DotNetBar.LabelItem

    ''' <summary>
    ''' Bound to the form's own FormClosing event, so it runs on every close request. It does not
    ''' read e.Cancel, so the worker is aborted even when the close ends up cancelled.
    ''' </summary>
    Private Sub StopBackgroundWork(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Thread.Abort raises a ThreadAbortException inside workerThread, stopping it wherever it
        ' is when the form starts closing.
        workerThread.Abort()
    End Sub

    ''' <summary>
    ''' Bound to the Load event, which fires once before the form is first shown.
    ''' </summary>
    Private Sub RefreshSuppressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is raised before LoadWorkspace and lowered after it returns. Event handlers
        ' fired synchronously by control changes made during LoadWorkspace therefore see it set.
        _loadingSettings = True
        LoadWorkspace()
        _loadingSettings = False
    End Sub

End Class
End Namespace
