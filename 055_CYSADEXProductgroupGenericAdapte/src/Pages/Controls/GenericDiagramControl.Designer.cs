namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    partial class GenericDiagramControl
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.diagramChart = new DevExpress.XtraCharts.ChartControl();
            ((System.ComponentModel.ISupportInitialize)(this.diagramChart)).BeginInit();
            this.SuspendLayout();
            // 
            // diagramChart
            // 
            this.diagramChart.Dock = System.Windows.Forms.DockStyle.Fill;
            this.diagramChart.Legend.Name = "Default Legend";
            this.diagramChart.Location = new System.Drawing.Point(0, 0);
            this.diagramChart.Name = "diagramChart";
            this.diagramChart.SeriesSerializable = new DevExpress.XtraCharts.Series[0];
            this.diagramChart.Size = new System.Drawing.Size(659, 375);
            this.diagramChart.TabIndex = 0;
            this.diagramChart.CustomDrawSeries += new DevExpress.XtraCharts.CustomDrawSeriesEventHandler(this.diagramChart_CustomDrawSeries);
            // 
            // GenericDiagramControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.diagramChart);
            this.Name = "GenericDiagramControl";
            this.Size = new System.Drawing.Size(659, 375);
            ((System.ComponentModel.ISupportInitialize)(this.diagramChart)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.XtraCharts.ChartControl diagramChart;
    }
}
