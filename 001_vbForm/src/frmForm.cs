/*
 * A window that opens a new copy of itself on each mouse-up over the form or its label, titling
 * each copy with its parent's title and a running number. Each window keeps its own children in an
 * array that grows by one per click, with a count that is reset on load. When a window is disposed
 * it closes the children it opened. Main starts the first window.
 */
using System;
using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace vbForm
{
	public class frmForm: System.Windows.Forms.Form
	{
		#region " Windows フォーム デザイナでサポートされる生成コード "

		public frmForm() : base()
		{
			base.Load += frmForm_Load;
			base.Disposed += frmForm_Disposed;
			base.MouseUp += subMouseUp;
			//この呼び出しは、Windows Form デザイナで必要です。
			InitializeComponent();
		}

		//フォームが Dispose をオーバーライドしてコンポーネント一覧を消去します。
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (!(components == null))
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//Windows フォーム デザイナで必要です。
		private System.ComponentModel.IContainer components;

		[AccessedThroughProperty("lblCaption")]
		private Label _lblCaption;
		internal virtual Label lblCaption
		{
			get
			{
				return _lblCaption;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// The old label is unhooked before the new one is hooked, so the handler never
				// stays on a replaced label.
				if (_lblCaption != null)
				{
					_lblCaption.MouseUp -= subMouseUp;
				}
				_lblCaption = value;
				if (_lblCaption != null)
				{
					_lblCaption.MouseUp += subMouseUp;
				}
			}
		}
		//メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
		//Windows フォーム デザイナを使って変更してください。
		//コード エディタは使わないでください。
		[DebuggerStepThrough()]private void InitializeComponent()
		{
			this.lblCaption = new System.Windows.Forms.Label();
			this.SuspendLayout();
			//
			//lblCaption
			//
			this.lblCaption.Location = new System.Drawing.Point(8, 8);
			this.lblCaption.Name = "lblCaption";
			this.lblCaption.Size = new System.Drawing.Size(280, 16);
			this.lblCaption.TabIndex = 0;
			this.lblCaption.Text = "クリックするとフォームを作成します。";
			//
			//frmForm
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(292, 266);
			this.Controls.Add(this.lblCaption);
			this.Name = "frmForm";
			this.Text = "VB Form";
			this.ResumeLayout(false);
		}

		#endregion

		private frmForm[] mactlFrm;
		private int mintFrmCnt;
		private void frmForm_Load(
			System.Object sender,
			System.EventArgs e
		)
		{

			mintFrmCnt = 0;

		}

		[STAThread()]public static void Main()
		{

			Application.Run(new frmForm());
		}



		private void subMouseUp(
			System.Object sender,
			System.Windows.Forms.MouseEventArgs e
		)
		{

			// Array.Resize keeps the existing children and grows the array by one each click, so with
			// 3 children open the array becomes length 4 and the new form goes at index 3.
			Array.Resize(ref mactlFrm, mintFrmCnt + 1);
			mactlFrm[mintFrmCnt] = new frmForm();
			// For example, the first child of "VB Form" is titled "VB Form - 1", and that child's
			// own first child is titled "VB Form - 1 - 1".
			mactlFrm[mintFrmCnt].Text = this.Text + " - " + (mintFrmCnt + 1);
			mactlFrm[mintFrmCnt].Show();
			mintFrmCnt++;

		}

		private void frmForm_Disposed(
			System.Object sender,
			System.EventArgs e
		)
		{
			// Closing a child disposes it, so its own handler closes its children in turn, and
			// closing flows down the whole tree.
			for (int i = 0; i < mintFrmCnt; i++)
			{
				mactlFrm[i].Close();
			}
		}
	}
}
