/*
 * Builds a WinForms control of six label and text box pairs stacked 27 pixels apart.
 * GetUIParameter copies the boxes' text, top to bottom, into a new ExtParameter each time it is
 * called, so values are read only at that moment.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace Logistics.SELRINIA
{
    /// <summary>
    /// SELRINIA's goods parameters: one label and text box per ExtParameter field, in its order.
    /// </summary>
    public class ParameterUI : UserControl, IUIParameterProvider
    {
        private TextBox txtbox1;
        private TextBox txtbox2;
        private TextBox txtbox3;
        private TextBox txtbox4;
        private TextBox txtbox5;
        private TextBox txtbox6;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label label4;
        private Label label5;
        private Label label6;
        private IContainer components = null;

        public ParameterUI()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Text is copied as typed, with no trimming or checking, so an empty box gives an empty
        /// string. txtbox3 to txtbox6 feed quantity, unit worth, customs code and Chinese name.
        /// </summary>
        public IUIParameter GetUIParameter()
        {
            return new ExtParameter
            {
                goodsDescription = txtbox1.Text,
                detailDescription = txtbox2.Text,
                detailQuantity = txtbox3.Text,
                detailWorth = txtbox4.Text,
                detailCustomLabel = txtbox5.Text,
                detailDescriptionCN = txtbox6.Text
            };
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.txtbox1 = new TextBox();
            this.txtbox2 = new TextBox();
            this.txtbox3 = new TextBox();
            this.txtbox4 = new TextBox();
            this.txtbox5 = new TextBox();
            this.txtbox6 = new TextBox();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.label4 = new Label();
            this.label5 = new Label();
            this.label6 = new Label();
            this.SuspendLayout();
            // 
            // txtbox1
            // 
            this.txtbox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox1.Location = new Point(110, 3);
            this.txtbox1.Name = "txtbox1";
            this.txtbox1.Size = new Size(493, 21);
            this.txtbox1.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(3, 6);
            this.label1.Name = "label1";
            this.label1.Size = new Size(101, 12);
            this.label1.TabIndex = 0;
            this.label1.Tag = "goodsDescription";
            this.label1.Text = "商 品 描 述";
            // 
            // txtbox2
            // 
            this.txtbox2.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox2.Location = new Point(110, 30);
            this.txtbox2.Name = "txtbox2";
            this.txtbox2.Size = new Size(493, 21);
            this.txtbox2.TabIndex = 3;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(3, 33);
            this.label2.Name = "label2";
            this.label2.Size = new Size(101, 12);
            this.label2.TabIndex = 2;
            this.label2.Tag = "detailDescription";
            this.label2.Text = "英 文 品 名";
            // 
            // txtbox3
            // 
            this.txtbox3.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox3.Location = new Point(110, 57);
            this.txtbox3.Name = "txtbox3";
            this.txtbox3.Size = new Size(493, 21);
            this.txtbox3.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(3, 60);
            this.label3.Name = "label3";
            this.label3.Size = new Size(101, 12);
            this.label3.TabIndex = 4;
            this.label3.Tag = "detailQuantity";
            this.label3.Text = "数       量";
            // 
            // txtbox4
            // 
            this.txtbox4.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox4.Location = new Point(110, 84);
            this.txtbox4.Name = "txtbox4";
            this.txtbox4.Size = new Size(493, 21);
            this.txtbox4.TabIndex = 7;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(3, 87);
            this.label4.Name = "label4";
            this.label4.Size = new Size(101, 12);
            this.label4.TabIndex = 6;
            this.label4.Tag = "detailWorth";
            this.label4.Text = "单       价";
            // 
            // txtbox5
            // 
            this.txtbox5.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox5.Location = new Point(110, 111);
            this.txtbox5.Name = "txtbox5";
            this.txtbox5.Size = new Size(493, 21);
            this.txtbox5.TabIndex = 9;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(3, 114);
            this.label5.Name = "label5";
            this.label5.Size = new Size(101, 12);
            this.label5.TabIndex = 8;
            this.label5.Tag = "detailCustomLabel";
            this.label5.Text = "海 关 编 码";
            // 
            // txtbox6
            // 
            this.txtbox6.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtbox6.Location = new Point(110, 138);
            this.txtbox6.Name = "txtbox6";
            this.txtbox6.Size = new Size(493, 21);
            this.txtbox6.TabIndex = 11;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new Point(3, 141);
            this.label6.Name = "label6";
            this.label6.Size = new Size(101, 12);
            this.label6.TabIndex = 10;
            this.label6.Tag = "detailDescriptionCN";
            this.label6.Text = "中 文 品 名";
            // 
            // ParameterUI
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtbox1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtbox2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.txtbox3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.txtbox4);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.txtbox5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.txtbox6);
            this.Name = "ParameterUI";
            this.Size = new Size(606, 166);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
