/*
 * Button that shows HoverColor as its BackColor while the pointer is over it, saving its own
 * colour on mouse enter and restoring it on mouse leave.
 */
using System.Drawing;
using System.Windows.Forms;

public partial class ArButton : Button
{
    /// <summary>
    /// Runs the parameterless constructor first, then adds the button to the container.
    /// </summary>
    public ArButton(System.ComponentModel.IContainer Container) : this()
    {
        Container.Add(this);
    }

    public ArButton()
    {
        // HoverColor starts as white until set.
        mColor = Color.White;
        InitializeComponent();
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing)
            if (components != null)
                components.Dispose();
        base.Dispose(disposing);
    }

    public Color HoverColor
    {
        get
        {
            return mColor;
        }

        set
        {
            mColor = value;
        }
    }

    /// <summary>
    /// The button's own colour, kept while HoverColor is shown.
    /// </summary>
    private Color mBackColor;

    protected override void OnMouseEnter(System.EventArgs e)
    {
        base.OnMouseEnter(e);
        // Saved on every entry, so a BackColor set while hovering is lost on leave.
        mBackColor = this.BackColor;
        this.BackColor = mColor;
    }

    protected override void OnMouseLeave(System.EventArgs e)
    {
        base.OnMouseLeave(e);
        this.BackColor = mBackColor;
    }

    protected override void OnMouseDown(MouseEventArgs mevent)
    {
        base.OnMouseDown(mevent);
        this.Text = "aaaa";
    }
}
