using System;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// Example host for ArButton: a form that builds one ArButton the way the designer does, registered
/// with the form's components container, with a HoverColor of its own.
/// </summary>
public class ExampleForm : Form
{
    private System.ComponentModel.IContainer components = new System.ComponentModel.Container();
    private ArButton arButton1;

    public ExampleForm()
    {
        arButton1 = new ArButton(components);
        arButton1.Location = new Point(40, 40);
        arButton1.Size = new Size(160, 40);
        arButton1.Text = "ArButton";
        arButton1.HoverColor = Color.LightGreen;
        Controls.Add(arButton1);
        ClientSize = new Size(240, 120);
        Text = "ArButton example";
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing)
            components.Dispose();
        base.Dispose(disposing);
    }

    [STAThread]
    static void Main()
    {
        Application.Run(new ExampleForm());
    }
}
