using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Geometry;
using openglFramework;

namespace BRD
{
    /// <summary>
    /// 主窗口：菜单打开各设计窗口和材料截面库；设计窗口确认后（DeleClass 事件）把构件的单元画进三维视图。
    /// </summary>
    public class BrModel : Form
    {
        public static BrModel brm;

        public frmMaterialAndSection frmMS;
        public BrdFormBox brdFormBox = new BrdFormBox();
        public Control currentControl;

        /// <summary>
        /// 最近一次确认得到的输入数据和构件
        /// </summary>
        public InputData CurrentInputData;
        public List<BasicElement> CurrentElements = new List<BasicElement>();

        private MenuStrip menuStrip;
        private StatusStrip statusStrip;
        private ToolStripStatusLabel statusLabel;

        public BrModel()
        {
            brm = this;
            frmMS = new frmMaterialAndSection();
            InitializeComponent();
            DeleClass.InputDataEvent += OnInputData;
            DeleClass.BasicElementsEvent += OnBasicElements;
        }

        private void InitializeComponent()
        {
            menuStrip = new MenuStrip();
            ToolStripMenuItem design = new ToolStripMenuItem("拱桥设计");
            design.DropDownItems.Add("单跨中承式拱桥...", null, delegate { OpenDesignForm(new frmMidArchBrd()); });
            design.DropDownItems.Add("单跨下承式拱桥...", null, delegate { OpenDesignForm(new frmThroughTypeBrd()); });
            design.DropDownItems.Add("多跨下承式拱桥...", null, delegate { OpenDesignForm(new frmManyDownArchs()); });
            design.DropDownItems.Add("多跨中承式拱桥...", null, delegate { OpenDesignForm(new frmManyMidArchs()); });
            design.DropDownItems.Add("多跨上承式拱桥...", null, delegate { OpenDesignForm(new frmManyUpArchs()); });
            design.DropDownItems.Add(new ToolStripSeparator());
            design.DropDownItems.Add("退出", null, delegate { Close(); });
            ToolStripMenuItem library = new ToolStripMenuItem("材料截面库");
            library.DropDownItems.Add("材料...", null, delegate { frmMS.TabPageSelectedShow("M"); });
            library.DropDownItems.Add("截面...", null, delegate { frmMS.TabPageSelectedShow("S"); });
            menuStrip.Items.Add(design);
            menuStrip.Items.Add(library);

            statusStrip = new StatusStrip();
            statusLabel = new ToolStripStatusLabel("就绪");
            statusStrip.Items.Add(statusLabel);

            OpenGLControl view = new OpenGLControlStandard();
            view.Dock = DockStyle.Fill;
            // 斜视图：控件按 z 向上画，BRD 的高度为 y、桥轴为 z，故先绕 x 转回 y 向上，
            // 再绕 y 转 60°、绕 x 俯 25°（合成为下面的轴和角）。左键拖动旋转，中键平移，滚轮缩放。
            view.RotAxis = new Vector(0.8252f, 0.4764f, -0.3035f);
            view.rotAngle = MU.degToRad(124.54f);
            view.UpdateCameraQuat(false);
            view.RotateButtonDown = true;
            currentControl = view;

            Controls.Add(currentControl);
            Controls.Add(statusStrip);
            Controls.Add(menuStrip);
            MainMenuStrip = menuStrip;
            ClientSize = new Size(1000, 700);
            Text = "拱桥设计";
            StartPosition = FormStartPosition.CenterScreen;
        }

        /// <summary>
        /// 打开设计窗口：先装载材料截面下拉框，再模态显示
        /// </summary>
        public void OpenDesignForm(BasicForm form)
        {
            form.ShowAndLoad();
        }

        /// <summary>
        /// 确认后让三维视图显示在前
        /// </summary>
        public void dockPanelOperate()
        {
            currentControl.Visible = true;
            currentControl.BringToFront();
        }

        private void OnInputData(InputData inputData)
        {
            CurrentInputData = inputData;
        }

        /// <summary>
        /// 每个单元（多片构件的每一片）画为一条线框折线：两端截面轮廓和对应角点间的连线。
        /// </summary>
        private void OnBasicElements(List<BasicElement> basicElements)
        {
            CurrentElements = basicElements;
            OpenGLControl view = currentControl as OpenGLControl;
            foreach (BasicElement element in basicElements)
            {
                for (int i = 0; i < element.UnitGroup.UnitCount; i++)
                {
                    foreach (List<Point3D> strip in GetUnitFrames(element.UnitGroup[i].UnitVolume))
                    {
                        view.entities.Add(view.entities.Count, new LineLoop(strip, element.Color, 1, true));
                    }
                }
            }
            view.UpdateModelSize(true);
        }

        /// <summary>
        /// 体的面两两成对（i 端、j 端）。每对画成一条折线：i 端轮廓（闭合），j 端轮廓，
        /// 途中在每个角点往返一次 i 端，画出连线。
        /// </summary>
        public static List<List<Point3D>> GetUnitFrames(Volume volume)
        {
            List<List<Point3D>> strips = new List<List<Point3D>>();
            if (volume == null) return strips;
            for (int f = 1; f < volume.FaceList.Count; f += 2)
            {
                List<Edge> a = volume.FaceList[f - 1].EdgeList;
                List<Edge> b = volume.FaceList[f].EdgeList;
                int n = Math.Min(a.Count, b.Count);
                if (n == 0) continue;
                List<Point3D> strip = new List<Point3D>();
                for (int k = 0; k < n; k++) strip.Add(a[k].beginPoint);
                strip.Add(a[0].beginPoint);
                strip.Add(b[0].beginPoint);
                for (int k = 1; k < n; k++)
                {
                    strip.Add(b[k].beginPoint);
                    strip.Add(a[k].beginPoint);
                    strip.Add(b[k].beginPoint);
                }
                strip.Add(b[0].beginPoint);
                strips.Add(strip);
            }
            return strips;
        }

        /// <summary>
        /// 确认后刷新视图并在状态栏给出构件和单元数
        /// </summary>
        public void QLJCDataLoad()
        {
            int units = 0;
            foreach (BasicElement element in CurrentElements) units += element.UnitGroup.UnitCount;
            statusLabel.Text = "构件 " + CurrentElements.Count + " 个，单元 " + units + " 个";
            currentControl.Invalidate();
        }
    }

    /// <summary>
    /// 记下生成当前模型的设计窗口
    /// </summary>
    public class BrdFormBox
    {
        public BasicForm CurrentForm;

        public void GetBrdForm(BasicForm form)
        {
            CurrentForm = form;
        }
    }
}
