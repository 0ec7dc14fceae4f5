/*
 * A Label that acts as a clickable button, with its look and click handling driven by a private
 * flag rather than the control's own Enabled state. Setting Enabled converts the value to bool and
 * restyles the label. When enabled it shows a hand cursor and white text on a green or gray
 * background, depending on EnableUseGreen. When disabled it shows an arrow cursor and light gray
 * colors. OnClick raises Click only while the flag is true.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace msplugin
{
    public class ExportLabel : Label
    {
        private bool m_bEnabled;
        private bool m_bEnableUseGreen;

        public ExportLabel()
            : base()
        {
            m_bEnabled = true;
            m_bEnableUseGreen = false;
        }

        /// <summary>
        /// Hides Label.Enabled with an object-typed property that reads and writes only m_bEnabled,
        /// so the base control's Enabled is not changed here.
        /// </summary>
        public new object Enabled
        {
            get
            {
                return m_bEnabled;
            }

            set
            {
                m_bEnabled = Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(value);
                if (m_bEnabled)
                {
                    this.Cursor = Cursors.Hand;
                    if (m_bEnableUseGreen)
                    {
                        this.BackColor = glb_ColorOkButton;
                    }
                    else
                    {
                        this.BackColor = glb_ColorTabPane;
                    }
                    this.ForeColor = Color.White;
                }
                else
                {
                    this.Cursor = Cursors.Arrow;
                    this.BackColor = Color.FromArgb(190, 190, 190);
                    this.ForeColor = Color.FromArgb(150, 150, 150);
                }
            }
        }

        public bool EnableUseGreen
        {
            get
            {
                return m_bEnableUseGreen;
            }
            set
            {
                m_bEnableUseGreen = value;
                // Flipping Enabled twice restores its value but reruns the setter, so the new
                // color takes effect at once; for example, true becomes false (gray) and then true
                // (green when the flag is set).
                this.Enabled = Microsoft.VisualBasic.CompilerServices.Operators.NotObject(this.Enabled);
                this.Enabled = Microsoft.VisualBasic.CompilerServices.Operators.NotObject(this.Enabled);
            }
        }

        /// <summary>
        /// Clicks are dropped while m_bEnabled is false, since the base control is never disabled.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if (m_bEnabled)
            {
                base.OnClick(e);
            }
        }

        private Color glb_ColorOkButton
        {
            get
            {
                return Color.FromArgb(255, 0x00, 0x99, 0x00);
            }
        }

        private Color glb_ColorTabPane
        {
            get
            {
                return Color.FromArgb(255, 0x99, 0x99, 0x99);
            }
        }
    }
}
