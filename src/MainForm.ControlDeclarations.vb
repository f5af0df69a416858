' Declares the map form's buttons, text boxes, labels, pictures, panels, check boxes and menu
' items as Friend WithEvents fields, so that Handles clauses elsewhere in the partial class bind
' to their events and other code in the same assembly can reach them. Assigning a new control to
' one of these fields moves every Handles binding onto it, and setting the field to Nothing
' detaches them.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field holds Nothing until something assigns it a control, so no handler bound to it
    ''' runs before then.
    ''' </summary>
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend WithEvents ResetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' InputPanel only keeps its Enabled flag and raises EnabledChanged when that flag really
    ''' changes, so setting it to its current value raises nothing, and showing or hiding it never
    ''' moves or resizes this form.
    ''' </summary>
    Friend WithEvents SoftInputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents SecondInputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents AddPointButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Menu items raise Click like buttons do, so a Handles clause on any of these fields works the
    ''' same way once the item has been assigned.
    ''' </summary>
    Friend WithEvents ShowPanelMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents DetailLabel As System.Windows.Forms.Label
    Friend WithEvents FooterLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ExitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents SidePanel As System.Windows.Forms.Panel
    Friend WithEvents CaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AutoSaveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowHintCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnableLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReadOnlyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowTimestampCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CompactViewCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton2 As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents OpenMenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents NewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PrintMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ThumbnailPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents LoadProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UndoMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents RedoMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents CopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents PasteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents SubmitButton As System.Windows.Forms.Button
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ClearButton2 As System.Windows.Forms.Button
    Friend WithEvents SettingsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents EditMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ViewMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ToolsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents WindowMenuItem As System.Windows.Forms.MenuItem
End Class
