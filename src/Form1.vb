' Declares the form's controls as WithEvents fields, so that Handles clauses in the partial class
' can bind to their events, and releases the designer's component container when the form is
' disposed. The fields include two NumericUpDown port inputs and a calendar group box. The
' calendar inputs cover month, day, hour, minute and year, with three radio buttons and a save
' button. Digit-place check boxes sit beside an increment-type combo box. A constant holds the
' save file's name.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, when disposing is True; the
        ' Nothing check covers a form for which no component container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not a container existed, so the form's own window
        ' resources are released after the components in every case.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents nubRemotePort As System.Windows.Forms.NumericUpDown
    Friend WithEvents nubLocalPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents grpCalendar As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbCalMonth As System.Windows.Forms.ComboBox
    Friend WithEvents lblCalDay As System.Windows.Forms.Label
    Friend WithEvents nudCalDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCalMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCalHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCalSetAuto As System.Windows.Forms.CheckBox
    Friend WithEvents lblCalMinutes As System.Windows.Forms.Label
    Friend WithEvents lblCalHours As System.Windows.Forms.Label
    Friend WithEvents btnCalSave As System.Windows.Forms.Button
    Friend WithEvents txtCalandarName As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents radCalAlternate As System.Windows.Forms.RadioButton
    Friend WithEvents radCalCalendarOnly As System.Windows.Forms.RadioButton
    Friend WithEvents radCalClockOnly As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblCalYear As System.Windows.Forms.Label
    Friend WithEvents nudCalYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDecimalLocation As System.Windows.Forms.Label
    ''' <summary>
    ''' Each place check box, from thousands down to ones, is its own CheckBox with an independent
    ''' checked state, so any combination of places can be checked at once.
    ''' </summary>
    Friend WithEvents chkThousands As System.Windows.Forms.CheckBox
    Friend WithEvents chkHundreds As System.Windows.Forms.CheckBox
    Friend WithEvents chkTens As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnes As System.Windows.Forms.CheckBox
    Friend WithEvents cmbIncrementType As System.Windows.Forms.ComboBox
    Friend WithEvents lblIncrementType As System.Windows.Forms.Label
    Friend WithEvents chkThousandsSeperator As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The file, in the application's common data folder, that the controllers are saved to.
    ''' </summary>
    Public Const FileName As String = "CSCONTROLLER.BIN"


End Class
