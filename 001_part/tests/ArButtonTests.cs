/*
 * Checks ArButton's hover colouring, the text a mouse press sets, and disposal through a
 * designer's container, raising mouse events by invoking Control's protected On... methods through
 * reflection.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

public class ArButtonTests
{
    // Raises a mouse event the way Windows Forms does, through the control's protected On... method.
    static void Raise(Control control, string method, EventArgs e)
    {
        // GetMethod answers null for a name with no non-public instance method on Control, and
        // Invoke then throws NullReferenceException.
        typeof(Control).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic)
            .Invoke(control, new object[] { e });
    }

    [Fact]
    public void HoverShowsHoverColorAndLeavingRestoresTheButtonsColour()
    {
        var button = new ArButton { BackColor = Color.Navy };
        Assert.Equal(Color.White, button.HoverColor);

        Raise(button, "OnMouseEnter", EventArgs.Empty);
        Assert.Equal(Color.White, button.BackColor);
        // Leaving must bring back the BackColor held before entering, Navy, not a fixed default.
        Raise(button, "OnMouseLeave", EventArgs.Empty);
        Assert.Equal(Color.Navy, button.BackColor);

        button.HoverColor = Color.LightGreen;
        Raise(button, "OnMouseEnter", EventArgs.Empty);
        Assert.Equal(Color.LightGreen, button.BackColor);
    }

    [Fact]
    public void MousePressSetsTheText()
    {
        var button = new ArButton { Text = "ArButton" };
        Raise(button, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0));
        Assert.Equal("aaaa", button.Text);
    }

    [Fact]
    public void DisposingTheDesignersContainerDisposesTheButton()
    {
        var container = new Container();
        // Passing the container is expected to register the button, so disposing the container
        // disposes it too.
        var button = new ArButton(container);
        container.Dispose();
        Assert.True(button.IsDisposed);
    }
}
