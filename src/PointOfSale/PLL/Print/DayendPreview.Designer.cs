namespace PointofSale.PLL.Print
{
    partial class DayendPreview
    {
        private System.ComponentModel.IContainer components = null;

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
            this.rptviwer = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.SuspendLayout();
            // 
            // rptviwer
            // 
            this.rptviwer.ActiveViewIndex = -1;
            this.rptviwer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.rptviwer.Cursor = System.Windows.Forms.Cursors.Default;
            this.rptviwer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rptviwer.Location = new System.Drawing.Point(0, 0);
            this.rptviwer.Name = "rptviwer";
            this.rptviwer.Size = new System.Drawing.Size(600, 700);
            this.rptviwer.TabIndex = 0;
            this.rptviwer.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None;
            // 
            // DayendPreview
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(600, 700);
            this.Controls.Add(this.rptviwer);
            this.Name = "DayendPreview";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Day End";
            this.Load += new System.EventHandler(this.DayendPreview_Load);
            this.ResumeLayout(false);
        }

        private CrystalDecisions.Windows.Forms.CrystalReportViewer rptviwer;
    }
}
