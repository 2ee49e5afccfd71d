/*
 * Declares a user control built on ucGenericNoGraph that adds only its designer size of 889 by 643
 * and disposal of its own component container.
 */
using Quasi97;
using x12core;
using System.Windows.Forms;


namespace x12TestsApp
{
    public class ucsim12x : ucGenericNoGraph
    {
        private System.ComponentModel.IContainer components;

        public ucsim12x()
        {
            InitializeComponent();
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
            this.SuspendLayout();
            //
            //ucsim12x
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ucsim12x";
            this.Size = new System.Drawing.Size(889, 643);
            this.ResumeLayout(false);
        }
    }
}
