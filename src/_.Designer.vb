Partial Class Ӗ
    Inherits System.Windows.Forms.Form

    Friend WithEvents ThumbnailBox As System.Windows.Forms.PictureBox
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents CropBox As System.Windows.Forms.PictureBox
    Friend WithEvents DetailBox As System.Windows.Forms.PictureBox
    Friend WithEvents BackgroundBox As System.Windows.Forms.PictureBox
    Friend WithEvents BorderBox As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderBox As System.Windows.Forms.PictureBox
    Friend WithEvents FooterBox As System.Windows.Forms.PictureBox
    Friend WithEvents MarkerBox As System.Windows.Forms.PictureBox
    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents fileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents openMenu As System.Windows.Forms.MenuItem
    Friend WithEvents exitMenu As System.Windows.Forms.MenuItem
    Friend WithEvents undoMenu As System.Windows.Forms.MenuItem
    Friend WithEvents redoMenu As System.Windows.Forms.MenuItem
    Friend WithEvents titleLabel As System.Windows.Forms.Label
    Friend WithEvents statusLabel As System.Windows.Forms.Label
    Friend WithEvents scaleTwoButton As System.Windows.Forms.Button
    Friend WithEvents scaleOneButton As System.Windows.Forms.Button
    Friend WithEvents scaleThreeButton As System.Windows.Forms.Button
    Friend WithEvents scaleFourButton As System.Windows.Forms.Button
    Friend WithEvents scaleMenu As System.Windows.Forms.MenuItem
    Friend WithEvents scale500Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale1000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale2000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents scale4000Menu As System.Windows.Forms.MenuItem
    Friend WithEvents inputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents inputLabel As System.Windows.Forms.Label
    Friend WithEvents outputLabel As System.Windows.Forms.Label
    Friend WithEvents pinLabel As System.Windows.Forms.Label
    Friend WithEvents countLabel As System.Windows.Forms.Label
    Friend WithEvents itemList As System.Windows.Forms.ListBox
    Friend WithEvents pinSearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents searchButton As System.Windows.Forms.Button
    Friend WithEvents pinList As System.Windows.Forms.ListBox
    Friend WithEvents pinSearchMenu As System.Windows.Forms.MenuItem
End Class
