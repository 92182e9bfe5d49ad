using System.Drawing;

namespace WinFormsApp1
{
    partial class ReportApp
    {
        /// <summary>
        ///  Required designer variable.
        /// </summary>
        private System.Windows.Forms.Button btnTest;
        private System.Windows.Forms.TextBox txtEXEPAth;
        private System.Windows.Forms.Label label1;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private Microsoft.Web.WebView2.WinForms.WebView2 webView21;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.TextBox txturl;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            btnTest = new Button();
            txtEXEPAth = new TextBox();
            label1 = new Label();
            backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            webView21 = new Microsoft.Web.WebView2.WinForms.WebView2();
            btnClose = new Button();
            txturl = new TextBox();
            ((System.ComponentModel.ISupportInitialize)webView21).BeginInit();
            SuspendLayout();
            // 
            // btnTest
            // 
            btnTest.Location = new System.Drawing.Point(1241, 12);
            btnTest.Name = "btnTest";
            btnTest.Size = new System.Drawing.Size(94, 29);
            btnTest.TabIndex = 0;
            btnTest.Text = "TEST App";
            btnTest.UseVisualStyleBackColor = true;
            btnTest.Click += btnTest_Click;
            // 
            // txtEXEPAth
            // 
            txtEXEPAth.Location = new System.Drawing.Point(105, 14);
            txtEXEPAth.Name = "txtEXEPAth";
            txtEXEPAth.Size = new System.Drawing.Size(787, 27);
            txtEXEPAth.TabIndex = 1;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(12, 16);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(66, 20);
            label1.TabIndex = 2;
            label1.Text = "EXE Path";
            // 
            // webView21
            // 
            webView21.AllowExternalDrop = true;
            webView21.CreationProperties = null;
            webView21.DefaultBackgroundColor = Color.White;
            webView21.Location = new System.Drawing.Point(25, 56);
            webView21.Name = "webView21";
            webView21.Size = new System.Drawing.Size(1337, 506);
            webView21.TabIndex = 3;
            webView21.ZoomFactor = 1D;
            // 
            // btnClose
            // 
            btnClose.Location = new System.Drawing.Point(1358, 12);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(94, 29);
            btnClose.TabIndex = 4;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            btnClose.Click += btnClose_Click;
            // 
            // txturl
            // 
            txturl.Location = new System.Drawing.Point(909, 14);
            txturl.Name = "txturl";
            txturl.Size = new System.Drawing.Size(293, 27);
            txturl.TabIndex = 5;
            // 
            // ReportApp
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1464, 597);
            Controls.Add(txturl);
            Controls.Add(btnClose);
            Controls.Add(webView21);
            Controls.Add(label1);
            Controls.Add(txtEXEPAth);
            Controls.Add(btnTest);
            Name = "ReportApp";
            Text = "Form1";
            Load += Form1_Load;
            ((System.ComponentModel.ISupportInitialize)webView21).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }

    partial class ReportApplication
    {
        /// <summary>
        ///  Required designer variable.
        /// </summary>
        private Microsoft.Web.WebView2.WinForms.WebView2 webView21;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            webView21 = new Microsoft.Web.WebView2.WinForms.WebView2();
            ((System.ComponentModel.ISupportInitialize)webView21).BeginInit();
            SuspendLayout();
            // 
            // webView21
            // 
            webView21.AllowExternalDrop = true;
            webView21.CreationProperties = null;
            webView21.DefaultBackgroundColor = Color.White;
            webView21.Location = new System.Drawing.Point(12, 2);
            webView21.Name = "webView21";
            webView21.Size = new System.Drawing.Size(758, 424);
            webView21.TabIndex = 4;
            webView21.ZoomFactor = 1D;
            // 
            // ReportApplication
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(800, 450);
            Controls.Add(webView21);
            Name = "ReportApplication";
            Text = "ReportApplication";
            FormClosing += ReportApplication_FormClosing;
            Load += ReportApplication_Load;
            ((System.ComponentModel.ISupportInitialize)webView21).EndInit();
            ResumeLayout(false);
        }

        #endregion
    }

    partial class ReportApp_Manual
    {
        /// <summary>
        ///  Required designer variable.
        /// </summary>
        private System.Windows.Forms.Button btnTest;
        private System.Windows.Forms.TextBox txtEXEPAth;
        private System.Windows.Forms.Label label1;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private Microsoft.Web.WebView2.WinForms.WebView2 webView21;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.TextBox txturl;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            btnTest = new Button();
            txtEXEPAth = new TextBox();
            label1 = new Label();
            backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            webView21 = new Microsoft.Web.WebView2.WinForms.WebView2();
            btnClose = new Button();
            txturl = new TextBox();
            ((System.ComponentModel.ISupportInitialize)webView21).BeginInit();
            SuspendLayout();
            // 
            // btnTest
            // 
            btnTest.Location = new System.Drawing.Point(1241, 12);
            btnTest.Name = "btnTest";
            btnTest.Size = new System.Drawing.Size(94, 29);
            btnTest.TabIndex = 0;
            btnTest.Text = "TEST App";
            btnTest.UseVisualStyleBackColor = true;
            btnTest.Click += btnTest_Click;
            // 
            // txtEXEPAth
            // 
            txtEXEPAth.Location = new System.Drawing.Point(105, 14);
            txtEXEPAth.Name = "txtEXEPAth";
            txtEXEPAth.Size = new System.Drawing.Size(787, 27);
            txtEXEPAth.TabIndex = 1;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(12, 16);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(66, 20);
            label1.TabIndex = 2;
            label1.Text = "EXE Path";
            // 
            // webView21
            // 
            webView21.AllowExternalDrop = true;
            webView21.CreationProperties = null;
            webView21.DefaultBackgroundColor = Color.White;
            webView21.Location = new System.Drawing.Point(25, 56);
            webView21.Name = "webView21";
            webView21.Size = new System.Drawing.Size(1337, 506);
            webView21.TabIndex = 3;
            webView21.ZoomFactor = 1D;
            // 
            // btnClose
            // 
            btnClose.Location = new System.Drawing.Point(1358, 12);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(94, 29);
            btnClose.TabIndex = 4;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            btnClose.Click += btnClose_Click;
            // 
            // txturl
            // 
            txturl.Location = new System.Drawing.Point(909, 14);
            txturl.Name = "txturl";
            txturl.Size = new System.Drawing.Size(293, 27);
            txturl.TabIndex = 5;
            // 
            // ReportApp_Manual
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 20F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1464, 597);
            Controls.Add(txturl);
            Controls.Add(btnClose);
            Controls.Add(webView21);
            Controls.Add(label1);
            Controls.Add(txtEXEPAth);
            Controls.Add(btnTest);
            Name = "ReportApp_Manual";
            Text = "Form1";
            Load += Form1_Load;
            ((System.ComponentModel.ISupportInitialize)webView21).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }
}
