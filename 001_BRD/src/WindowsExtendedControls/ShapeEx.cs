/*
 * A WinForms control that draws a rectangular frame inset 7 pixels from its edges. When ReSizeble
 * is on, it also draws eight 6×6 handles in that margin. The handle rectangles are written while
 * painting and read by MouseDown to choose a drag mode: a handle resizes from that edge or corner,
 * and a press anywhere else moves the control. MouseDown records the control's location, its size
 * and the screen cursor position. Each MouseMove then sets the new bounds from the total cursor
 * offset since the press. MouseUp and MouseLeave return the control to idle (_DragMode -1).
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace WindowsExtendedControls
{
	/// <summary>
	/// ShapeEx 的摘要说明。
	/// </summary>
	public class ShapeEx : System.Windows.Forms.Control
	{
		#region Private Fileds
		private Color _BorderColor = new Color();
		private Color _BackColor = new Color();
		/// <summary>
		/// Control location and screen cursor position captured on mouse down; every drag step
		/// measures from these, not from the previous move.
		/// </summary>
		private Point _SelfLocation = new Point();
		private Point _MouseLocation = new Point();
		private bool _ReSizeble;
		/// <summary>
		/// Control size at mouse down, the base for every resize step.
		/// </summary>
		private int _SelfWidth , _SelfHeight ;
		/// <summary>
		/// -1 idle, 0 move, 1–8 handles clockwise from top-left: 1 top-left, 2 top, 3 top-right, 4
		/// right, 5 bottom-right, 6 bottom, 7 bottom-left, 8 left.
		/// </summary>
		private int _DragMode ;

		/// <summary>
		/// These rectangles are assigned only in DrawSelector, so MouseDown hit-tests against the
		/// layout of the last paint with handles shown.
		/// </summary>
		private Rectangle _rectLeftSelector=new Rectangle(); //选中小方框（在ShapeEx第境界线）
		private Rectangle _rectTopSelector=new Rectangle(); 
		private Rectangle _rectRightSelector=new Rectangle(); 
		private Rectangle _rectBottomSelector=new Rectangle(); 
		private Rectangle _rectLeftTopSelector=new Rectangle(); //选中小方框（在ShapeEx内）
		private Rectangle _rectRightTopSelector=new Rectangle(); 
		private Rectangle _rectRightBottomSelector=new Rectangle(); 
		private Rectangle _rectLeftBottomSelector=new Rectangle(); 


		#endregion

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		#region Constructors
		/// <summary>
		/// InitializeComponent wires the resize and mouse handlers and sets the defaults: black
		/// border, ReSizeble off, _DragMode -1.
		/// </summary>
		public ShapeEx()
		{
			// 该调用是 Windows.Forms 窗体设计器所必需的。
			InitializeComponent();
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// 边框颜色
		/// </summary>
		[Category("Appearance")]
		[Description("边框颜色")]
		[DefaultValue("Black")]
		public Color BorderColor
		{
			get
			{
				return this._BorderColor;
			}
			set
			{
				this._BorderColor = value;
				this.Invalidate();
			}
		}
		/// <summary>
		/// 背景颜色
		/// </summary>
		[Category("Appearance")]
		[Description("背景颜色")]
		[DefaultValue("Control")]
		public override Color BackColor
		{
			get
			{
				return this._BackColor;
			}
			set
			{
				this._BackColor = value;
				this.Invalidate();
			}
		}
		/// <summary>
		/// 运行中控件大小可否通过拖拽改变
		/// </summary>
		[Category("Behavior")]
		[Description("运行中控件大小是否可拖拽编辑")]
		[DefaultValue(false)]
		public bool ReSizeble
		{
			get
			{
				return this._ReSizeble;
			}
			set
			{
				// Repainting shows or hides the handles and, when shown, refreshes their hit-test
				// rectangles.
				this._ReSizeble = value;
				this.Invalidate();
			}
		}
		/// <summary>
		/// 选取区域
		/// </summary>
		[Category("Behavior")]
		[Description("控件选择区域")]
		public Rectangle SelectRectangle
		{
			get
			{
				// This is the frame ReDrawControl draws at client (7,7), shifted by Location into
				// the parent's coordinates.
				return new Rectangle(){X=this.Location.X+7,Y=this.Location.Y+7,Height=this.Height-15,Width=this.Width-15};
			}
		}
		#endregion

		#region Procected Methods
		/// <summary>
		/// 重绘
		/// </summary>
		/// <param name="pe"></param>
		protected override void OnPaint(PaintEventArgs pe)
		{
			base.OnPaint(pe);
			ReDrawControl(pe.Graphics);
		}

		#endregion

		#region Private Methods
		/// <summary>
		/// 绘制选择框
		/// </summary>
		/// <param name="graphics"></param>
		private void DrawSelector(Graphics graphics){
			SolidBrush solidBrush=new SolidBrush(Color.White);
			Pen pen=new Pen(this.BorderColor,1);
			try
			{
                //左控制点
				PointF[] ptArray1=getPointF(0,this.Height/2-3,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray1);
                //上控制点
				PointF[] ptArray2=getPointF(this.Width/2-3,0,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray2);
                //右控制点
				PointF[] ptArray3=getPointF(this.Width-7,this.Height/2-3,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray3);
                //下控制点
				PointF[] ptArray4=getPointF(this.Width/2-3,this.Height-7,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray4);
                //左上控制点
				PointF[] ptArray5=getPointF(0,0,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray5);
                //右上控制点
				PointF[] ptArray6=getPointF(this.Width-7,0,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray6);
                //右下控制点
				PointF[] ptArray7=getPointF(this.Width-7,this.Height-7,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray7);
                //左下控制点
				PointF[] ptArray8=getPointF(0,this.Height-7,6,6);
				graphics.FillClosedCurve(solidBrush,ptArray8);


				// These assignments also set the areas that MouseDown tests against.
				_rectLeftSelector.X=0;
				_rectLeftSelector.Y=this.Height/2-3;
				_rectLeftSelector.Height=6;
				_rectLeftSelector.Width=6;
				graphics.DrawRectangle(pen,_rectLeftSelector);

				_rectTopSelector.X=this.Width/2-3;
				_rectTopSelector.Y=0;
				_rectTopSelector.Height=6;
				_rectTopSelector.Width=6;
				graphics.DrawRectangle(pen,_rectTopSelector);

				_rectRightSelector.X=this.Width-7;
				_rectRightSelector.Y=this.Height/2-3;
				_rectRightSelector.Height=6;
				_rectRightSelector.Width=6;
				graphics.DrawRectangle(pen,_rectRightSelector);

				_rectBottomSelector.X=this.Width/2-3;
				_rectBottomSelector.Y=this.Height-7;
				_rectBottomSelector.Height=6;
				_rectBottomSelector.Width=6;
				graphics.DrawRectangle(pen,_rectBottomSelector);

				_rectLeftTopSelector.X=0;
				_rectLeftTopSelector.Y=0;
				_rectLeftTopSelector.Width=6;
				_rectLeftTopSelector.Height=6;
				graphics.DrawRectangle(pen,_rectLeftTopSelector);

				_rectRightTopSelector.X=this.Width-7;
				_rectRightTopSelector.Y=0;
				_rectRightTopSelector.Width=6;
				_rectRightTopSelector.Height=6;
				graphics.DrawRectangle(pen,_rectRightTopSelector);

				_rectRightBottomSelector.X=this.Width-7;
				_rectRightBottomSelector.Y=this.Height-7;
				_rectRightBottomSelector.Width=6;
				_rectRightBottomSelector.Height=6;
				graphics.DrawRectangle(pen,_rectRightBottomSelector);

				_rectLeftBottomSelector.X=0;
				_rectLeftBottomSelector.Y=this.Height-7;
				_rectLeftBottomSelector.Width=6;
				_rectLeftBottomSelector.Height=6;
				graphics.DrawRectangle(pen,_rectLeftBottomSelector);

			}
			catch(System.Exception ex)
			{
				throw ex;
			}
			finally
			{
				solidBrush.Dispose();
				pen.Dispose();
			}

		}
		/// <summary>
		/// 绘制控件
		/// </summary>
		/// <param name="graphics"></param>
		private void ReDrawControl(Graphics graphics){
			try
			{
				Rectangle rectMain = new Rectangle();
				Pen pen=new Pen(this.BorderColor,1);
				// The 7-pixel inset keeps the frame clear of the handles. For a control 100 wide
				// the frame covers columns 7–92, since DrawRectangle includes both edges, leaving
				// 0–6 and 93–99 for the handles.
				rectMain.X=7;
				rectMain.Y=7;
				rectMain.Height=this.Height-15;
				rectMain.Width=this.Width-15;
				graphics.DrawRectangle(pen,rectMain);
				// Handles are drawn only in resize mode.
				if (this._ReSizeble)
				{
					DrawSelector(graphics);
				}
			}
			catch(System.Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// Returns the four corners of the rectangle clockwise from (x,y).
		/// </summary>
		private PointF[] getPointF(int x,int y,int Width,int Height)
		{
			PointF pt1=new PointF(x,y);
			PointF pt2=new PointF(x+Width,y);
			PointF pt3=new PointF(x+Width,y+Height);
			PointF pt4=new PointF(x,y+Height);
			return new PointF[] {pt1,pt2,pt3,pt4};
		}
		#endregion

		/// <summary> 
		/// 清理所有正在使用的资源。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region 组件设计器生成的代码
		/// <summary> 
		/// 设计器支持所需的方法 - 不要使用代码编辑器修改
		/// 此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			// 
			// ShapeEx
			// 
			this.Resize += new System.EventHandler(this.ShapeEx_Resize);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ShapeEx_MouseDown);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.ShapeEx_MouseMove);
			this.MouseLeave += new System.EventHandler(this.ShapeEx_MouseLeave);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.ShapeEx_MouseUp);
			this._BorderColor=Color.Black;
			this._BackColor=Color.FromName("Control");
			this._ReSizeble=false;
			this._DragMode = -1;
		}
		#endregion
		#region Events
		private void ShapeEx_Resize(object sender, System.EventArgs e)
		{
			// If either dimension drops below 16, both are set to 16, so 40×10 becomes 16×16.
			if(Width<16 || Height <16)
			{
				Width=16;
				Height=16;
			}
			Invalidate();
		}
		/// <summary>
		/// 鼠标按下
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ShapeEx_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Unless ReSizeble is on, the press is ignored and _DragMode stays -1, so MouseMove
			// changes nothing.
			if (this._ReSizeble)
			{
				if( this._rectLeftSelector.Contains(e.X,e.Y)||
					this._rectRightSelector.Contains(e.X,e.Y)||
					this._rectTopSelector.Contains(e.X,e.Y)||
					this._rectBottomSelector.Contains(e.X,e.Y)||
					this._rectLeftTopSelector.Contains(e.X,e.Y)||
					this._rectRightTopSelector.Contains(e.X,e.Y)||
					this._rectRightBottomSelector.Contains(e.X,e.Y)||
					this._rectLeftBottomSelector.Contains(e.X,e.Y))
				{
					// The checks run in sequence without else, so where handles overlap on a small
					// control the last match wins. At Width 16 the left-top handle spans x 0–5 and
					// the top handle x 5–10 (Rectangle.Contains excludes the right edge), so a
					// press at (5,0) ends in mode 2.
					if (this._rectLeftTopSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNWSE;
						this._DragMode =1;
					}
					if (this._rectTopSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNS;
						this._DragMode=2;
					}
					if (this._rectRightTopSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNESW;
						this._DragMode =3;
					}
					if (this._rectRightSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeWE;
						this._DragMode =4;
					}
					if (this._rectRightBottomSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNWSE;
						this._DragMode =5;
					}
					if (this._rectBottomSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNS;
						this._DragMode=6;
					}
					if (this._rectLeftBottomSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeNESW;
						this._DragMode =7;
					}
					if (this._rectLeftSelector.Contains(e.X,e.Y))
					{
						this.Cursor = Cursors.SizeWE;
						this._DragMode=8;
					}
				}
				else
				{
					// A press anywhere outside the handles, including inside the frame, starts a
					// move.
					this.Cursor=Cursors.SizeAll;
					this._DragMode=0;
				}
				this._SelfLocation.X=this.Location.X;
				this._SelfLocation.Y=this.Location.Y;
				// Screen coordinates from Cursor.Position are used instead of e.X and e.Y. Those
				// are relative to the control and would shift as the control itself moves.
				this._MouseLocation.X=Cursor.Position.X;
				this._MouseLocation.Y=Cursor.Position.Y;

				this._SelfWidth=this.Width;
				this._SelfHeight=this.Height;
			}
		}
		/// <summary>
		/// 鼠标移动
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ShapeEx_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// -1 matches no case, so moving the mouse without a recorded press does nothing.
			switch(this._DragMode)
			{
                    //移动
				case 0:
					// New location = start location + cursor offset. With a start at (100,50), a
					// press at screen (300,200) and the cursor now at (310,195), the result is
					// (110,45).
					this.Location=new System.Drawing.Point(Cursor.Position.X-(
						this._MouseLocation.X-this._SelfLocation.X),Cursor.Position.Y-(this._MouseLocation.Y-this._SelfLocation.Y));
					break;
				case 1:
					// Top-left: the size shrinks by the cursor offset and the location moves by
					// it, keeping the bottom-right corner fixed. Dragging by (+10,+5) from 120×80
					// gives 110×75.
					this.Height = (this._SelfHeight-(Cursor.Position.Y- this._MouseLocation.Y));
					this.Width = (this._SelfWidth-(Cursor.Position.X- this._MouseLocation.X));
					this.Location=new System.Drawing.Point(Cursor.Position.X-this._MouseLocation.X+this._SelfLocation.X,
						Cursor.Position.Y-this._MouseLocation.Y+this._SelfLocation.Y);
					break;
				case 2:
					// Top: only the height and the top edge follow the cursor; x stays at its
					// starting value.
					this.Height = (this._SelfHeight-(Cursor.Position.Y- this._MouseLocation.Y));
					this.Location=new System.Drawing.Point(this._SelfLocation.X
						, Cursor.Position.Y-this._MouseLocation.Y+this._SelfLocation.Y);
					break;
				case 3:
					// Top-right: the top edge moves as in mode 2 while the width grows rightward
					// from a fixed left edge.
					this.Height = (this._SelfHeight-(Cursor.Position.Y- this._MouseLocation.Y));
					this.Width = (this._SelfWidth+(Cursor.Position.X- this._MouseLocation.X));
					this.Location=new System.Drawing.Point(this._SelfLocation.X,
						Cursor.Position.Y-(
						this._MouseLocation.Y-this._SelfLocation.Y));
					break;
				case 4:
					// Right, bottom-right and bottom grow from a fixed top-left corner, so
					// Location is left unchanged.
					this.Width = (this._SelfWidth+(Cursor.Position.X- this._MouseLocation.X));
					break;
				case 5:
					this.Height = (this._SelfHeight+(Cursor.Position.Y - this._MouseLocation.Y));
					this.Width = (this._SelfWidth+(Cursor.Position.X- this._MouseLocation.X));
					break;
				case 6:
					this.Height = (this._SelfHeight+(Cursor.Position.Y - this._MouseLocation.Y));
					break;
				case 7:
					// Bottom-left: the height grows downward while the left edge follows the
					// cursor as in mode 8.
					this.Height = (this._SelfHeight+(Cursor.Position.Y - this._MouseLocation.Y));
					this.Width = (this._SelfWidth-(Cursor.Position.X- this._MouseLocation.X));
					this.Location=new System.Drawing.Point(Cursor.Position.X-this._MouseLocation.X+this._SelfLocation.X,this._SelfLocation.Y);
					break;
				case 8:
					this.Width = (this._SelfWidth-(Cursor.Position.X- this._MouseLocation.X));
					this.Location=new System.Drawing.Point(Cursor.Position.X-this._MouseLocation.X+this._SelfLocation.X,this._SelfLocation.Y);
					break;
			}
		}
		/// <summary>
		/// 鼠标离开
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ShapeEx_MouseLeave(object sender, System.EventArgs e)
		{
			// Leaving the control ends any drag and restores the default cursor.
			this.Cursor=Cursors.Default;
			this._DragMode=-1;
		}
		/// <summary>
		/// 鼠标抬起
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void ShapeEx_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Releasing the button returns to idle, so later moves do nothing until another press.
			this.Cursor=Cursors.Default;
			this._DragMode=-1;
		}
		#endregion
	}
}
