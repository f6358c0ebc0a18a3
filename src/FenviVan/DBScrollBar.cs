/*
 * Draws a vertical strip of seven push buttons (top, line up, page up, current position, page
 * down, line down, bottom) and reports presses through the ButtonDown event. The Resize handler
 * recomputes the button boundaries that painting, hit-testing and partial repaints all read. A
 * mouse press picks the button under the pointer, raises ButtonDown once and starts a 200 ms timer
 * that keeps raising it for the line and page buttons while the button stays held. Moving off the
 * pressed button pauses the repeat and moving back resumes it, until release ends the press.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace FenviVan
{
    public class ButtonDownEventArgs : System.EventArgs
    {
        public DBScrollBar.ButtonKind ButtonKind;
    }

    public class DBScrollBar : Control
    {
        /// <summary>
        /// Number of buttons; buttonPos holds one more entry because button i spans from
        /// buttonPos[i] to buttonPos[i + 1].
        /// </summary>
        private const int MAXBUTTON = 7;

        public delegate void ButtonDownEventHandler(object sender, ButtonDownEventArgs e);

        /// <summary>
        /// Values equal the button's index from the top, so RaiseButtonDown can cast pushedButton
        /// directly.
        /// </summary>
        public enum ButtonKind
        {
            Top = 0,			// scroll to the top of the page.
            PreviousLine = 1,	// scroll to the previous one line.
            PreviousPage = 2,	// scroll to the previous one page.
            Current = 3,		// Current position.
            NextPage = 4,		// scroll to the next one page.
            NetLine = 5,		// scroll to the next one line.
            Bottom = 6			// scroll to the bottom of the page.
        }

        private int[] buttonPos = new int[MAXBUTTON + 1];
        /// <summary>
        /// 0 means no press, 1 means pressed with the pointer over the button, 2 means pressed but
        /// the pointer has moved off it.
        /// </summary>
        private int buttonState = 0;	// None
        private int pushedButton;
        private bool buttonEventEnabled = true;

        public event ButtonDownEventHandler ButtonDown;
        private System.Windows.Forms.Timer eventTimer;
        private IContainer components;

        public DBScrollBar()
        {
            InitializeComponent();
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            Graphics graphics = pe.Graphics;
            for (int i = 0; i < MAXBUTTON; i++)
            {
                Rectangle rect = new Rectangle(0, buttonPos[i], this.Width, buttonPos[i + 1] - buttonPos[i]);
                // State 2 paints the pushed button as Normal, so it looks released while the
                // pointer is away.
                if (this.buttonState == 1 && i == this.pushedButton)
                {
                    ButtonRenderer.DrawButton(graphics, rect, PushButtonState.Pressed);
                }
                else
                {
                    ButtonRenderer.DrawButton(graphics, rect, PushButtonState.Normal);
                }

                // push button の描画
                this.DrawPicture(graphics, i);
            }
            base.OnPaint(pe);
        }

        private void DBScrollBar_Resize(object sender, System.EventArgs e)
        {
            //ボタンの移動
            this.buttonPos[0] = 0;
            // Example with Height 200 and scroll bar width 17: boundaries become 0, 17, 34, 91,
            // 108, 166, 183, 200, so the current-position button is centred and one width tall,
            // and the page buttons fill the space on either side.
            this.buttonPos[1] = SystemInformation.VerticalScrollBarWidth;
            this.buttonPos[2] = SystemInformation.VerticalScrollBarWidth * 2;
            this.buttonPos[3] = (this.Height - SystemInformation.VerticalScrollBarWidth) / 2;
            this.buttonPos[4] = (this.Height + SystemInformation.VerticalScrollBarWidth) / 2;
            this.buttonPos[5] = this.Height - SystemInformation.VerticalScrollBarWidth * 2;
            this.buttonPos[6] = this.Height - SystemInformation.VerticalScrollBarWidth;
            this.buttonPos[7] = this.Height;

            // 再描画
            this.Invalidate();
        }

        private void DBScrollBar_MouseDown(object sender, MouseEventArgs e)
        {
            // A press that was never released is cleared and repainted before the new one is
            // looked for.
            if (this.buttonState == 1) // push buuton が押されている。
            {
                this.buttonState = 0;
                this.RedrawButton(pushedButton);
            }
            // Capturing the mouse keeps MouseMove and MouseUp coming here even after the pointer
            // leaves the control.
            Capture = true;

            for (int i = 0; i < MAXBUTTON; i++)
            {
                Rectangle rect = new Rectangle(0, this.buttonPos[i], this.Width, this.buttonPos[i + 1] - this.buttonPos[i]);
                if (rect.Contains(e.Location))
                {
                    this.buttonState = 1;
                    this.pushedButton = i;
                    this.RedrawButton(pushedButton);
                    this.RaiseButtonDown();
                    // The timer starts for any button, but its Tick handler only repeats the event
                    // for the line and page buttons.
                    this.eventTimer.Start();
                }

            }
            this.Parent.Focus();
        }

        private void DBScrollBar_MouseUp(object sender, MouseEventArgs e)
        {
            // ボタンを開放した
            Capture = false;

            if (this.buttonState == 1)
            {
                // Stopping the timer here ends auto-repeat; in state 2 it is already stopped by
                // MouseMove.
                this.eventTimer.Stop();
                this.buttonState = 0;
                this.RedrawButton(pushedButton);
            }
            if (this.buttonState == 2)
            {
                this.buttonState = 0;
            }
        }

        private void DBScrollBar_MouseMove(object sender, MouseEventArgs e)
        {
            if (this.buttonState != 0)
            {
                // Only the originally pressed button is tested, so sliding onto a different button
                // never switches the press.
                Rectangle rect = new Rectangle(0, this.buttonPos[pushedButton], this.Width, this.buttonPos[pushedButton + 1] - this.buttonPos[pushedButton]);
                if (rect.Contains(e.Location))			// mouse is on
                {
                    if (this.buttonState == 2)			// mouse is off
                    {
                        this.eventTimer.Start();
                        this.buttonState = 1;
                        this.RedrawButton(pushedButton);
                    }
                }
                else								// mouse is off
                {
                    if (this.buttonState == 1)			// mouse is on
                    {
                        this.eventTimer.Stop();
                        this.buttonState = 2;
                        this.RedrawButton(pushedButton);
                    }
                }
            }
        }

        private void eventTimer_Tick(object sender, System.EventArgs e)
        {
            // Indexes 1, 2, 4 and 5 are the line and page buttons; top, bottom and current fire
            // once on press only.
            if (pushedButton == 1 || pushedButton == 2 || pushedButton == 4 || pushedButton == 5)
            {
                //マウスが押されたままになっていて、ボタンが押されたままで通常であるか次かの判断ができる
                this.RaiseButtonDown();
            }
        }

        private void DrawPicture(Graphics g, int index)
        {
            int x = this.Width / 2;
            int y = (this.buttonPos[index] + this.buttonPos[index + 1]) / 2;
            // The current-position button has no picture.
            if (index == 3) return;

            if (index == 0)
            {
                // Top gets a bar above its arrow, and bottom gets one below it at index 6.
                g.DrawLine(Pens.Black, x - 4, y - 3, x + 4, y - 3);
            }

            // arrow
            this.DrawTriangle(g, x, y, index < 3);

            // Page buttons draw a second arrow 4 pixels lower, giving a double chevron.
            if (index == 2 || index == 4)
            {
                y += 4;
                this.DrawTriangle(g, x, y, index < 3);
            }

            if (index == 6)
            {
                g.DrawLine(Pens.Black, x - 4, y + 3, x + 4, y + 3);
            }
        }

        private void DrawTriangle(Graphics g, int x, int y, bool up)
        {
            // For an up arrow the base sits at y + 2 and the apex at y - 2; down swaps them.
            int i = up ? y + 2 : y - 2;
            int j = up ? y - 2 : y + 2;

            g.DrawLine(Pens.Black, x - 4, i, x, j);
            g.DrawLine(Pens.Black, x + 4, i, x, j);
            // The second pair of strokes, one pixel lower, makes the arrow two pixels thick.
            g.DrawLine(Pens.Black, x - 4, i + 1, x, j + 1);
            g.DrawLine(Pens.Black, x + 4, i + 1, x, j + 1);
        }

        private void RedrawButton(int index)
        {
            Rectangle rect = new Rectangle(0, this.buttonPos[index], this.Width, this.buttonPos[index + 1] - this.buttonPos[index]);
            // Repaints only the one button's band instead of the whole control.
            this.Invalidate(rect);
        }

        private void RaiseButtonDown()
        {
            // The flag is cleared during the handler call, so a raise attempted while a handler is
            // still running is dropped.
            if (this.ButtonDown != null && this.buttonEventEnabled)
            {
                // 前回のイベント終了前は起動しない
                this.buttonEventEnabled = false;
                ButtonDownEventArgs args = new ButtonDownEventArgs();
                args.ButtonKind = (ButtonKind)pushedButton;
                this.ButtonDown.Invoke(this, args);
                this.buttonEventEnabled = true;
            }
        }


        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.eventTimer = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // eventTimer
            // 
            this.eventTimer.Interval = 200;
            this.eventTimer.Tick += new System.EventHandler(this.eventTimer_Tick);
            // 
            // DBScrollBar
            // 
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.DBScrollBar_MouseDown);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.DBScrollBar_MouseMove);
            this.Resize += new System.EventHandler(this.DBScrollBar_Resize);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.DBScrollBar_MouseUp);
            this.ResumeLayout(false);

        }
    }
}
