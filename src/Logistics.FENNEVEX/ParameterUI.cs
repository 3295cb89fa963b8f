/*
 * Collects the goods parameters for a FENNEVEX shipment: an English name, then the box weight,
 * length, width and height, and the box count, each in a labelled text box. Leaving a numeric box
 * turns its text red when it is not numeric, but only GetUIParameter converts the text, into an
 * ExtParameter. Whenever the control's height changes, the Resize handler spreads the six label
 * and box rows evenly down it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace Logistics.FENNEVEX
{
    public class ParameterUI : UserControl, IUIParameterProvider
    {
        private TextBox txtbox5;
        private TextBox txtbox6;
        private TextBox txtbox1;
        private Label label5;
        private Label label6;
        private Label label1;
        private TextBox txtbox7;
        private Label label7;
        private TextBox txtbox8;
        private Label label8;
        private TextBox txtbox9;
        private Label label9;
        private IContainer components = null;

        public ParameterUI()
        {
            // Creates every box and label and wires the events; until it has run, the fields are
            // null.
            InitializeComponent();
        }
        public IUIParameter GetUIParameter()
        {
            // Convert throws FormatException on empty or non-numeric text; red colouring does not
            // block this.
            return new ExtParameter
            {
                nameEn = txtbox1.Text,
                boxWeight = Convert.ToDouble(txtbox5.Text),
                boxLength = Convert.ToDouble(txtbox6.Text),
                boxWidth = Convert.ToDouble(txtbox7.Text),
                boxHeight = Convert.ToDouble(txtbox8.Text),
                boxCount = Convert.ToInt32(txtbox9.Text)
            };
        }
        #region Events
        private void ParameterUI_Resize(object sender, EventArgs e)
        {
            // Both arrays must keep the same row order.
            var labels = new Label[] { label1, label5, label6, label7, label8, label9 };
            var txtboxes = new TextBox[] { txtbox1, txtbox5, txtbox6, txtbox7, txtbox8, txtbox9 };

            int length = labels.Length;
            // Six 21-pixel rows and seven equal gaps share the height: at 166 pixels, (166 - 126)
            // / 7 = 5. Below 126 the gap goes negative.
            int gap = (Height - 21 * length) / (length + 1);

            for (int i = 0; i < length; i++)
            {
                var lab = labels[i];
                var txt = txtboxes[i];

                // With gap 5, row i=2 gets top 3*5 + 21*2 = 57, the row of txtbox6.
                int top = (i + 1) * gap + 21 * i;
                // Offset 3 centres 12-pixel label text beside the 21-pixel box.
                lab.Top = top + 3;
                txt.Top = top;
            }
        }
        /// <summary>
        /// Wired only to the numeric boxes.
        /// </summary>
        private void Txtbox_Leave(object sender, EventArgs e)
        {
            var txtbox = sender as TextBox;
            // Only the colour changes; the text is left as typed.
            txtbox.ForeColor = !Mod_GlobalExtension.IsNumeric(txtbox.Text) ? Color.Red : Color.Black;
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// These positions are only the starting layout: once the Resize handler is attached below,
        /// it replaces each Top whenever the height changes.
        /// </summary>
        private void InitializeComponent()
        {
            this.txtbox5 = new TextBox();
            this.txtbox6 = new TextBox();
            this.txtbox1 = new TextBox();
            this.label5 = new Label();
            this.label6 = new Label();
            this.label1 = new Label();
            this.txtbox7 = new TextBox();
            this.label7 = new Label();
            this.txtbox8 = new TextBox();
            this.label8 = new Label();
            this.txtbox9 = new TextBox();
            this.label9 = new Label();
            this.SuspendLayout();
            // 
            // txtbox5
            // 
            this.txtbox5.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox5.Location = new Point(110, 30);
            this.txtbox5.Name = "txtbox5";
            this.txtbox5.Size = new Size(493, 21);
            this.txtbox5.TabIndex = 32;
            this.txtbox5.Leave += new EventHandler(this.Txtbox_Leave);
            // 
            // txtbox6
            // 
            this.txtbox6.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox6.Location = new Point(110, 57);
            this.txtbox6.Name = "txtbox6";
            this.txtbox6.Size = new Size(493, 21);
            this.txtbox6.TabIndex = 31;
            this.txtbox6.Leave += new EventHandler(this.Txtbox_Leave);
            // 
            // txtbox1
            // 
            this.txtbox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox1.Location = new Point(110, 3);
            this.txtbox1.Name = "txtbox1";
            this.txtbox1.Size = new Size(493, 21);
            this.txtbox1.TabIndex = 29;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(3, 33);
            this.label5.Name = "label5";
            this.label5.Size = new Size(101, 12);
            this.label5.TabIndex = 25;
            this.label5.Tag = "boxWeight";
            this.label5.Text = "包装盒重量（KG）";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new Point(3, 60);
            this.label6.Name = "label6";
            this.label6.Size = new Size(101, 12);
            this.label6.TabIndex = 24;
            this.label6.Tag = "boxLength";
            this.label6.Text = "包装盒长度（CM）";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(3, 6);
            this.label1.Name = "label1";
            this.label1.Size = new Size(107, 12);
            this.label1.TabIndex = 23;
            this.label1.Tag = "nameEn";
            this.label1.Text = "商 品 名 称(英文)";
            // 
            // txtbox7
            // 
            this.txtbox7.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox7.Location = new Point(110, 84);
            this.txtbox7.Name = "txtbox7";
            this.txtbox7.Size = new Size(493, 21);
            this.txtbox7.TabIndex = 36;
            this.txtbox7.Leave += new EventHandler(this.Txtbox_Leave);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new Point(3, 87);
            this.label7.Name = "label7";
            this.label7.Size = new Size(101, 12);
            this.label7.TabIndex = 35;
            this.label7.Tag = "boxWidth";
            this.label7.Text = "包装盒宽度（CM）";
            // 
            // txtbox8
            // 
            this.txtbox8.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox8.Location = new Point(110, 111);
            this.txtbox8.Name = "txtbox8";
            this.txtbox8.Size = new Size(493, 21);
            this.txtbox8.TabIndex = 38;
            this.txtbox8.Leave += new EventHandler(this.Txtbox_Leave);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new Point(3, 114);
            this.label8.Name = "label8";
            this.label8.Size = new Size(101, 12);
            this.label8.TabIndex = 37;
            this.label8.Tag = "boxHeight";
            this.label8.Text = "包装盒高度（CM）";
            // 
            // txtbox9
            // 
            this.txtbox9.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox9.Location = new Point(110, 138);
            this.txtbox9.Name = "txtbox9";
            this.txtbox9.Size = new Size(493, 21);
            this.txtbox9.TabIndex = 40;
            this.txtbox9.Leave += new EventHandler(this.Txtbox_Leave);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new Point(3, 141);
            this.label9.Name = "label9";
            this.label9.Size = new Size(89, 12);
            this.label9.TabIndex = 39;
            this.label9.Tag = "boxCount";
            this.label9.Text = "包 装 盒 数 量";
            // 
            // ParameterUI
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.txtbox9);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.txtbox8);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.txtbox7);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.txtbox5);
            this.Controls.Add(this.txtbox6);
            this.Controls.Add(this.txtbox1);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label1);
            this.Name = "ParameterUI";
            this.Size = new Size(606, 166);
            this.Resize += new EventHandler(this.ParameterUI_Resize);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
