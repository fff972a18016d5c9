using System;
using System.Drawing;
using System.Windows.Forms;
using jalderen.controls.mobile;
using Lorranex;

// A window with a SmartPanel holding a label, a button, two check boxes and two radio buttons.
static class Program
{
    [STAThread]
    static void Main()
    {
        var panel = new SmartPanel
        {
            Dock = DockStyle.Fill, TitleText = "Controls", SetShadow = true, TitleBackgroundColor = Color.Navy,
            SetTitleBackgroundGradient = ModoDegrade.HorizontalToEnd, BodyBackgroundColor = Color.LightSteelBlue,
            BodyBackgroudGradient = ModoDegrade.VerticalToDown
        };
        var font = new Font("Tahoma", 9);
        var label = new AdvLabel(10, 30, 220, font, "Click the button, the boxes and the options.", true) { BackColor = Color.White };
        var button = new AdvButton(10, 80, 100, 30, font, "Press me", true) { ButtonStyle = AdvButton.ButtonStyles.Normal3D };
        var check1 = new AdvCheckBox(10, 120, 200, font, "First box", true) { BackColor = Color.White };
        var check2 = new AdvCheckBox(10, 150, 200, font, "Second box", true) { BackColor = Color.White };
        var radio1 = new AdvRadioButton(10, 180, 200, font, "Option one", true) { BackColor = Color.White };
        var radio2 = new AdvRadioButton(10, 210, 200, font, "Option two", true) { BackColor = Color.White };
        int presses = 0;
        button.Click += (s, e) => label.Text = "Pressed " + ++presses + "; box checked: " + check1.areAnyChecked()
            + "; option: " + (radio1.getSelectedButton()?.Text ?? "none");
        panel.Controls.AddRange(new Control[] { label, button, check1, check2, radio1, radio2 });

        var form = new Form { Text = "Controls example", ClientSize = new Size(240, 250) };
        form.Controls.Add(panel);
        Application.Run(form);
    }
}
