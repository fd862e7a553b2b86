/*
 * Holds one mesh node's original and current position plus per-step result data for solid, beam,
 * truss, shell, modal, spectrum and buckling output, almost all in dictionaries keyed by an int
 * step where key 1 is the baseline. The shell aggregation methods and GetNodeStressByManyNodes
 * average the samples gathered in the Tmp lists for a step, store the mean, and store its
 * difference from step 1 in the matching F-prefixed dictionary. The UpdateColor overloads pick the
 * total or the difference value (isaddzz true or false), map it through ColorInterpolation onto a
 * blue-to-red scale between a caller-supplied minimum and maximum, and write NodeColor. The
 * UpdatePos family moves Pos to PosOrigin plus a scaled displacement. The GetMax/GetMin helpers
 * fold this node's values into running component-wise extremes and record which NodeID set each
 * one. A step has to be aggregated before it is colored, and step 1 has to exist before any later
 * step's difference can be formed.
 */
using System;
using System.Collections.Generic;
using Geometry;
using System.Drawing;
using System.Windows.Forms;

namespace openglFramework
{
    /// <summary>
    /// Marked Serializable, so every field type stored in a node also has to be serializable for
    /// formatter-based serialization of the node to succeed.
    /// </summary>
    [Serializable]
    public class Node
    {
        private int _nodeID;//节点编号
        /// <summary>
        /// This ID is what the GetMax and GetMin helpers write into the extreme-index structures
        /// when this node sets a new maximum or minimum.
        /// </summary>
        public int NodeID
        {
            get { return _nodeID; }
            set { _nodeID = value; }
        }

        /// <summary>
        /// Read by UpdatePos and UpdateColorByDisplace only when isaddzz is true; the key is the
        /// step number.
        /// </summary>
        public Dictionary<int, Vector> Dises;//节点位移动画展示矢量
        /// <summary>
        /// The isaddzz == false counterpart of Dises: UpdatePos and UpdateColorByDisplace read this
        /// dictionary instead when difference values are shown.
        /// </summary>
        public Dictionary<int, Vector> FDises;//位移差值

        /// <summary>
        /// Modal, spectrum and buckling vectors are read only by their own UpdateColorBy...Displace
        /// and Update...Pos methods, which have no total/difference switch.
        /// </summary>
        public Dictionary<int, Vector> ModalValues;
        public Dictionary<int, Vector> SpectrumValues; 
        public Dictionary<int, float> FrequencyValue;
        //节点位置相关
        public Point3D PosOrigin;//节点原始位置
        /// <summary>
        /// Rewritten by the UpdatePos family on every call that finds data; PosOrigin is the fixed
        /// reference those methods add to and is never changed by them.
        /// </summary>
        public Point3D Pos;//节点当前位置

        //节点显示颜色
        public Color NodeColor;
        private Color _beginColor;//云图起始颜色,蓝色
        private Color _endColor;//云图结束颜色，红色
        //下面两项用于判断用，因为如果该节点的范围大于该它最大值或小于最小值就显示为黑色
        private double RangeMax;
        private double RangeMin;


        //节点力相关
        public Dictionary<int, StressVector> Stresses;//节点在加一层超单元的应力
        //以及层增减后的节点应力差值
        public Dictionary<int, StressVector> FStresses;
        
        //以下储存每个约束步的内力
        //存储节点杆系结构内力相关
        public Dictionary<int, BeamVector> Forces;

        //以下是差值内力
        public Dictionary<int, BeamVector> FForces;

        /// <summary>
        /// Truss results keyed by step; UpdateColor(TrussForceType) reads TrussForces for totals
        /// and FTrussForces for differences.
        /// </summary>
        public Dictionary<int, TrussVector> TrussForces;
        public Dictionary<int, TrussVector> FTrussForces;
        

        //节点是否已经映射查看
        public bool IsMaped;
        //判断节点是否是插值节点，true是插值节点，false不是
        public bool IsInsect;


        //节点实体相关
        public List<StressVector> Gaussstress;
        /// <summary>
        /// Every constructor starts a node as Nodetype.pt.
        /// </summary>
        public Nodetype nodetype;
        //节点等效力
        private float _fx;
        private float _fy;
        private float _fz;
        /// <summary>
        /// Fx, Fy and Fz are plain storage with no logic in their accessors; nothing in this class
        /// reads them.
        /// </summary>
        public float Fx
        {
            get { return _fx; }
            set { _fx = value; }
        }
        public float Fy
        {
            get { return _fy; }
            set { _fy = value; }
        }
        public float Fz
        {
            get { return _fz; }
            set { _fz = value; }
        }

        /// <summary>
        /// Fxlist, Fylist and Fzlist are created by the two general constructors only; nodes built
        /// by the beam or solid constructors leave them null.
        /// </summary>
        private Dictionary<int, float> _fxlist;//每个约束步都如全同的沿x轴方向的等效力
        public Dictionary<int, float> Fxlist
        {
            get { return _fxlist; }
            set { _fxlist = value; }
        }
        private Dictionary<int, float> _fylist;//每个约束步都如全同的沿y轴方向的等效力
        public Dictionary<int, float> Fylist
        {
            get { return _fylist; }
            set { _fylist = value; }
        }
        private Dictionary<int, float> _fzlist;//每个约束步都如全同的沿z轴方向的等效力
        public Dictionary<int, float> Fzlist
        {
            get { return _fzlist; }
            set { _fzlist = value; }
        }

        /// <summary>
        /// Buckling displacement vectors keyed by step, read by UpdateColorByBucklingDisplace and
        /// UpdateBucklingPos.
        /// </summary>
        public Dictionary<int, Vector> BucklingValues;

        
        //壳单元相关
        public Dictionary<int, ShellStress> Shellstress;
        /// <summary>
        /// Each F-prefixed shell dictionary stores, per step, the difference from step 1 that the
        /// matching Get method computes; for step 1 it holds the step-1 value itself.
        /// </summary>
        public Dictionary<int, ShellStress> FShellstress;

        public Dictionary<int, ShellStrain> Shellstrain;
        public Dictionary<int, ShellStrain> FShellstrain;
        public Dictionary<int, ShellVector> ShellVector;
        public Dictionary<int, ShellVector> FShellVector;
        public Dictionary<int, FilmForce> FilmForce;
        public Dictionary<int, FilmForce> FFilmForce;
        //以下用于中间计算
        public Dictionary<int, List<FilmForce>> TmpFlimForce;
        /// <summary>
        /// Per-step sample lists filled by callers; GetShellVector, GetShellStrain and
        /// GetShellStress average the list for one step, as GetShellFilmForc does with
        /// TmpFlimForce.
        /// </summary>
        public Dictionary<int, List<ShellVector>> TmpShellVector;
        public Dictionary<int, List<ShellStrain>> TmpShellStrain;
        public Dictionary<int, List<ShellStress>> TmpShellStress;
        /// <summary>
        /// Per-step lists of stress samples that GetNodeStressByManyNodes averages into Stresses
        /// and FStresses.
        /// </summary>
        public Dictionary<int, List<StressVector>> TmpStress;
        public Dictionary<int, List<StressVector>> FTmpStress;

        #region 构造函数
        /// <summary>
        /// Creates every dictionary and list empty, so any method can be called on a default node
        /// without a null check; NodeID stays 0 and both positions are new Point3D values.
        /// </summary>
        public Node()
        {
            this.Pos = new Point3D();
            this.PosOrigin = new Point3D();
            this.ModalValues = new Dictionary<int, Vector>();
            this.SpectrumValues = new Dictionary<int, Vector>();
            this.FrequencyValue = new Dictionary<int, float>();
            this.Dises = new Dictionary<int, Vector>();
            this.FDises = new Dictionary<int, Vector>();
            this.Stresses = new Dictionary<int, StressVector>();
            this.FStresses = new Dictionary<int, StressVector>();
            this.TmpStress = new Dictionary<int, List<StressVector>>();
            this.FTmpStress = new Dictionary<int, List<StressVector>>();

            this.Forces = new Dictionary<int, BeamVector>();
            this.FForces = new Dictionary<int, BeamVector>();
            this.TrussForces = new Dictionary<int, TrussVector>();
            this.FTrussForces = new Dictionary<int, TrussVector>();
            this._beginColor = Color.Blue;
            this._endColor = Color.Red;
            this.IsMaped = false;
            this.IsInsect = false;
            this.Gaussstress = new List<StressVector>();
            this.nodetype = Nodetype.pt;
            this.Shellstress = new Dictionary<int, ShellStress>();
            this.FShellstress = new Dictionary<int, ShellStress>();
            this.Shellstrain = new Dictionary<int, ShellStrain>();
            this.FShellstrain = new Dictionary<int, ShellStrain>();
            this.ShellVector = new Dictionary<int, ShellVector>();
            this.FShellVector = new Dictionary<int, ShellVector>();
            this._fxlist = new Dictionary<int, float>();
            this._fylist = new Dictionary<int, float>();
            this._fzlist = new Dictionary<int, float>();
            this.BucklingValues = new Dictionary<int, Vector>();

            this.FilmForce = new Dictionary<int, FilmForce>();
            this.FFilmForce = new Dictionary<int, FilmForce>();
            this.TmpFlimForce = new Dictionary<int, List<FilmForce>>();
            this.TmpShellVector = new Dictionary<int, List<ShellVector>>();
            this.TmpShellStrain = new Dictionary<int, List<ShellStrain>>();
            this.TmpShellStress = new Dictionary<int, List<ShellStress>>();
        }
         /// <summary>
        /// 普通节点的构造函数,主要用于数据文件list表中的赋值
        /// </summary>
        /// <param name="_pos"></param>
        /// <param name="_NodeID"></param>
        public Node(Point3D _pos, int _NodeID)
        {
            // Same initialisation as the default constructor, except that the given position
            // becomes both Pos and PosOrigin, so later displacements are measured from it.
            this.Pos = new Point3D();
            this.PosOrigin = new Point3D();
            this.ModalValues = new Dictionary<int, Vector>();
            this.SpectrumValues = new Dictionary<int, Vector>();
            this.BucklingValues = new Dictionary<int, Vector>();
            this.FrequencyValue = new Dictionary<int, float>();
            this.Dises = new Dictionary<int, Vector>();
            this.FDises = new Dictionary<int, Vector>();
            this.Stresses = new Dictionary<int, StressVector>();
            this.FStresses = new Dictionary<int, StressVector>();
            this.TmpStress = new Dictionary<int, List<StressVector>>();
            this.FTmpStress = new Dictionary<int, List<StressVector>>();
            this.Forces = new Dictionary<int, BeamVector>();
            this.FForces = new Dictionary<int, BeamVector>();
            this.TrussForces = new Dictionary<int, TrussVector>();
            this.FTrussForces = new Dictionary<int, TrussVector>();
            this.Pos = _pos;
            this.PosOrigin = _pos;
            this.NodeID = _NodeID;
            this._beginColor = Color.Blue;
            this._endColor = Color.Red;
            this.IsMaped = false;
            this.IsInsect = false;
            this.Gaussstress = new List<StressVector>();
            this.nodetype = Nodetype.pt;
            this.Shellstress = new Dictionary<int, ShellStress>();
            this.Shellstrain = new Dictionary<int, ShellStrain>();
            this.ShellVector = new Dictionary<int, ShellVector>();
            this.FShellstress = new Dictionary<int, ShellStress>();
            this.FShellstrain = new Dictionary<int, ShellStrain>();
            this.FShellVector = new Dictionary<int, ShellVector>();
            this.FilmForce = new Dictionary<int, FilmForce>();
            this.FFilmForce = new Dictionary<int, FilmForce>();
            this.TmpFlimForce = new Dictionary<int, List<FilmForce>>();
            this.TmpShellVector = new Dictionary<int, List<ShellVector>>();
            this.TmpShellStrain = new Dictionary<int, List<ShellStrain>>();
            this.TmpShellStress = new Dictionary<int, List<ShellStress>>();

        }
        
        /// <summary>
        /// 杆系节点结构数据赋值的构造函数
        /// </summary>
        /// <param name="_pos"></param>
        /// <param name="_forces"></param>
        /// <param name="_NodeID"></param>
        public Node(Point3D _pos, Dictionary<int, BeamVector> _forces,Dictionary<int,Vector> _Dises, int _NodeID)
        {
            // Only the members assigned here are usable on a beam node. Stresses, FStresses,
            // FDises, FForces, TrussForces, FTrussForces, the F shell dictionaries, FilmForce,
            // FFilmForce, the other Tmp shell lists and the F lists stay null, so calling a method
            // that reads them throws NullReferenceException. The _forces and _Dises dictionaries
            // are stored by reference, so later changes by the caller show up here.
            this.Pos = new Point3D();
            this.PosOrigin = new Point3D();
            this.TmpStress = new Dictionary<int, List<StressVector>>();
            this.FTmpStress = new Dictionary<int, List<StressVector>>();
            this.Forces = _forces;
            this.Dises = _Dises;
            this._beginColor = Color.Blue;
            this._endColor = Color.Red;
            this.Pos = _pos;
            this.PosOrigin = _pos;
            this.NodeID = _NodeID;
            this.IsInsect = false;
            this.Gaussstress = new List<StressVector>();
            this.nodetype = Nodetype.pt;
            this.Shellstress = new Dictionary<int, ShellStress>();
            this.Shellstrain = new Dictionary<int, ShellStrain>();
            this.ShellVector = new Dictionary<int, ShellVector>();
            this.ModalValues = new Dictionary<int, Vector>();
            this.SpectrumValues = new Dictionary<int, Vector>();
            this.BucklingValues = new Dictionary<int, Vector>();
            this.FrequencyValue = new Dictionary<int, float>();
        }

         /// <summary>
        /// 实体节点结构数据赋值的构造函数
        /// </summary>
        /// <param name="_pos"></param>
        /// <param name="_stresses"></param>
        /// <param name="_NodeID"></param>
        public Node(Point3D _pos, Dictionary<int, StressVector> _stresses,Dictionary<int,Vector> _Dises, int _NodeID)
        {
            // Solid-node counterpart of the beam constructor: _stresses replaces _forces. Forces,
            // FForces, FStresses, FDises, the truss, film and F shell dictionaries and the force
            // lists stay null, so UpdateColor(StressType) and the stress aggregation methods need
            // FStresses to be assigned first.
            this.Pos = new Point3D();
            this.PosOrigin = new Point3D();
            this.TmpStress = new Dictionary<int, List<StressVector>>();
            this.FTmpStress = new Dictionary<int, List<StressVector>>();
            this.Stresses = _stresses;
            this.Dises = _Dises;
            this._beginColor = Color.Blue;
            this._endColor = Color.Red;
            this.Pos = _pos;
            this.PosOrigin = _pos;
            this.NodeID = _NodeID;
            this.IsInsect = false;
            this.Gaussstress = new List<StressVector>();
            this.nodetype = Nodetype.pt;
            this.Shellstress = new Dictionary<int, ShellStress>();
            this.Shellstrain = new Dictionary<int, ShellStrain>();
            this.ShellVector = new Dictionary<int, ShellVector>();
            this.ModalValues = new Dictionary<int, Vector>();
            this.SpectrumValues = new Dictionary<int, Vector>();
            this.BucklingValues = new Dictionary<int, Vector>();
            this.FrequencyValue = new Dictionary<int, float>();
        }

        #endregion

        /// <summary>
        /// Averages the film-force samples gathered for a step into FilmForce[step] and stores the
        /// difference from step 1 in FFilmForce[step]. Inside this method FilmForce names both the
        /// type (in new FilmForce()) and the dictionary field (in ContainsKey, Add and indexing),
        /// and C# resolves each use by context.
        /// </summary>
        public void GetShellFilmForc(int step)
        {
            FilmForce fmax = new FilmForce();
            FilmForce fd = new FilmForce();
            // TmpFlimForce has to contain the step, or the indexer throws KeyNotFoundException
            // before anything is stored.
            int count = this.TmpFlimForce[step].Count;
            foreach (FilmForce temp in this.TmpFlimForce[step])
            {
                // Sums through FilmForce's + operator and then divides by the sample count. For
                // example, samples with _Nx of 2 and 4 give a mean _Nx of 3.
                fmax += temp;
            }
            fmax /= count;
            // An existing entry is kept, so calling this twice for the same step does not
            // overwrite the first mean, and the difference below is taken from the stored value,
            // not the freshly computed one.
            if (!FilmForce.ContainsKey(step))
            {
                FilmForce.Add(step, fmax);
            }
            // For step 1 and below the difference is the step-1 value itself; for later steps it
            // is FilmForce[step] minus FilmForce[1]. Either way key 1 must already exist, so step
            // 1 has to be aggregated first.
            if (step > 1)
            {
                fd = FilmForce[step] - FilmForce[1];
            }
            else
                fd = FilmForce[1];
            //这里要注意法一个逻辑，出的了类似如下ID范围的方法FFilmForces[1],FFilmForces[2]...FFilmForces[step]
            if (!FFilmForce.ContainsKey(step))
            {
                // Like the mean, the difference is added only once per step. Step 3 with
                // FilmForce[1]._Nx = 1 and FilmForce[3]._Nx = 4 stores _Nx = 3.
                FFilmForce.Add(step, fd);
            }
        }
        /// <summary>
        /// Same average-then-difference pattern as GetShellFilmForc, applied to TmpShellVector,
        /// ShellVector and FShellVector. TmpShellVector[step] must exist, and ShellVector[1] must
        /// exist before the difference is taken.
        /// </summary>
        public void GetShellVector(int step)
        {
            ShellVector smax = new ShellVector();
            ShellVector sd = new ShellVector();
            int count = this.TmpShellVector[step].Count;
            foreach (ShellVector temp in this.TmpShellVector[step])
            {
                smax += temp;
            }
            smax /= count;
            if (!this.ShellVector.ContainsKey(step))
            {
                this.ShellVector.Add(step, smax);
            }
            if (step > 1)
            {
                sd = this.ShellVector[step] - this.ShellVector[1];
            }
            else
                sd = this.ShellVector[1];
            //这里要注意法一个逻辑，出的了类似如下ID范围的方法FFilmForces[1],FFilmForces[2]...FFilmForces[step]
            if (!this.FShellVector.ContainsKey(step))
            {
                this.FShellVector.Add(step, sd);
            }
        }
        /// <summary>
        /// Same pattern for shell strains: the mean of TmpShellStrain[step] goes into Shellstrain,
        /// and its difference from Shellstrain[1] goes into FShellstrain. Existing entries for the
        /// step are left unchanged.
        /// </summary>
        public void GetShellStrain(int step)
        {
            ShellStrain smax = new ShellStrain();
            ShellStrain sd = new ShellStrain();
            int count = this.TmpShellStrain[step].Count;
            foreach (ShellStrain temp in this.TmpShellStrain[step])
            {
                smax += temp;
            }
            smax /= count;
            if (!this.Shellstrain.ContainsKey(step))
            {
                this.Shellstrain.Add(step, smax);
            }
            if (step > 1)
            {
                sd = this.Shellstrain[step] - this.Shellstrain[1];
            }
            else
                sd = this.Shellstrain[1];
            //这里要注意法一个逻辑，出的了类似如下ID范围的方法FFilmForces[1],FFilmForces[2]...FFilmForces[step]
            if (!this.FShellstrain.ContainsKey(step))
            {
                this.FShellstrain.Add(step, sd);
            }
        }
        /// <summary>
        /// Same pattern for shell stresses: the mean of TmpShellStress[step] goes into Shellstress,
        /// and its difference from Shellstress[1] goes into FShellstress, with step 1 stored as its
        /// own difference.
        /// </summary>
        public void GetShellStress(int step)
        {
            ShellStress smax = new ShellStress();
            ShellStress sd = new ShellStress();
            int count = this.TmpShellStress[step].Count;
            foreach (ShellStress temp in this.TmpShellStress[step])
            {
                smax += temp;
            }
            smax /= count;
            if (!this.Shellstress.ContainsKey(step))
            {
                this.Shellstress.Add(step, smax);
            }
            if (step > 1)
            {
                sd = this.Shellstress[step] - this.Shellstress[1];
            }
            else
                sd = this.Shellstress[1];
            //这里要注意法一个逻辑，出的了类似如下ID范围的方法FFilmForces[1],FFilmForces[2]...FFilmForces[step]
            if (!this.FShellstress.ContainsKey(step))
            {
                this.FShellstress.Add(step, sd);
            }
        }

        /// <summary>
        /// 用应力渐变色表示节点的渐变颜色
        /// </summary>
        public void UpdateColor(StressType stType, int step, double _rangeMax, double _rangeMin,bool isaddzz)
        {
            // Both the total and the difference dictionaries must hold the step, because
            // GetStressByType reads one or the other depending on isaddzz.
            if(this.Stresses.ContainsKey(step)&&this.FStresses.ContainsKey(step))
            {
                double aimStress = GetStressByType(stType, step,isaddzz);
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimStress);
            }
            else
            {
                // A node with no stress data for the step is drawn black, which keeps it apart
                // from any colour ColorInterpolation returns for in-range data.
                this.NodeColor=Color.Black;
            }
        }
        /// <summary>
        /// 针对杆系模型的内力值
        /// </summary>
        /// <param name="bType"></param>
        /// <param name="step"></param>
        /// <param name="_rangeMax"></param>
        /// <param name="_rangeMin"></param>
        public void UpdateColor(BeamForceType bType, int step, double _rangeMax, double _rangeMin,bool isaddzz)
        {
            // Unlike the stress overload, this one and the other result overloads leave NodeColor
            // at its previous value when the selected dictionary lacks the step, so a stale colour
            // from an earlier call can remain.
            double aimForces;
            if (this.Forces.ContainsKey(step)&&isaddzz)
            {
                // The enum's integer value picks the component through BeamVector's indexer; the
                // two branches are mutually exclusive because one needs isaddzz true and the other
                // false.
                aimForces = this.Forces[step][Convert.ToInt32(bType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimForces);
            }
            // Difference mode reads FForces, which the beam constructor leaves null; such a node
            // needs FForces assigned before this call with isaddzz false.
            if (this.FForces.ContainsKey(step) && !isaddzz)
            {
                aimForces = this.FForces[step][Convert.ToInt32(bType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimForces);
            }
        }

        /// <summary>
        /// Shell vector colouring. ShellVector holds totals and FShellVector holds differences from
        /// step 1, and the enum value selects the component.
        /// </summary>
        public void UpdateColor(ShellVectorType sType, int step, double _rangeMax, double _rangeMin, bool isaddzz)
        {
            double aimSType;
            if (this.ShellVector.ContainsKey(step) && isaddzz)
            {
                aimSType = this.ShellVector[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
            if (this.FShellVector.ContainsKey(step) && !isaddzz)
            {
                aimSType = this.FShellVector[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
        }
        /// <summary>
        /// Shell strain colouring with the same total/difference selection, reading Shellstrain or
        /// FShellstrain for the step.
        /// </summary>
        public void UpdateColor(ShellStrainType sType, int step, double _rangeMax, double _rangeMin, bool isaddzz)
        {
            double aimSType;
            if (this.Shellstrain.ContainsKey(step) && isaddzz)
            {
                aimSType = this.Shellstrain[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
            if (this.FShellstrain.ContainsKey(step) && !isaddzz)
            {
                aimSType = this.FShellstrain[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
        }
        /// <summary>
        /// Shell stress colouring with the same total/difference selection, reading Shellstress or
        /// FShellstress for the step.
        /// </summary>
        public void UpdateColor(ShellStressType sType, int step, double _rangeMax, double _rangeMin, bool isaddzz)
        {
            double aimSType;
            if (this.Shellstress.ContainsKey(step) && isaddzz)
            {
                aimSType = this.Shellstress[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
            if (this.FShellstress.ContainsKey(step) && !isaddzz)
            {
                aimSType = this.FShellstress[step][Convert.ToInt32(sType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
        }

        /// <summary>
        /// Returns false only when ColorInterpolation reported an out-of-range value. A missing
        /// step returns true and leaves NodeColor unchanged, so true does not mean a colour was
        /// set.
        /// </summary>
        public bool UpdateColor(FilmForceType fType, int step, double _rangeMax, double _rangeMin, bool isaddzz)
        {
            double aimSType;
            if (this.FilmForce.ContainsKey(step) && isaddzz)
            {
                aimSType = this.FilmForce[step][Convert.ToInt32(fType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
                // ColorInterpolation returns new Color() only when the value lies outside the
                // range, and that equals default(Color), which is what this comparison detects.
                if (this.NodeColor==default(Color))//这表明结构范围超出了
                {
                    return false;
                }
            }
            if (this.FFilmForce.ContainsKey(step) && !isaddzz)
            {
                aimSType = this.FFilmForce[step][Convert.ToInt32(fType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                this.NodeColor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
                if (this.NodeColor == default(Color))//这表明结构范围超出了
                {
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Unlike the other overloads, this one returns the colour and does not touch NodeColor, so
        /// the caller decides where it goes. It returns default(Color) when the selected dictionary
        /// lacks the step.
        /// </summary>
        public Color UpdateColor(TrussForceType tType, int step, double _rangeMax, double _rangeMin, bool isaddzz)
        {
            Color nodecolor = new Color();
            if (this.TrussForces.ContainsKey(step) && isaddzz)
            {
                double aimSType = this.TrussForces[step][Convert.ToInt32(tType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                nodecolor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
            if (this.FTrussForces.ContainsKey(step) && !isaddzz)
            {
                double aimSType = this.FTrussForces[step][Convert.ToInt32(tType)];
                this.RangeMax = _rangeMax;
                this.RangeMin = _rangeMin;
                nodecolor = Node.ColorInterpolation(_rangeMax, _rangeMin, aimSType);
            }
            return nodecolor;
        }

        /// <summary>
        /// Colours by the length of the displacement vector, computed as the square root of its dot
        /// product with itself; a displacement of (3, 4, 0) gives 5, which is then placed between
        /// disMin and disMax.
        /// </summary>
        public void UpdateColorByDisplace(int step,double disMax, double disMin,bool isaddzz)
        {
            if (this.Dises.ContainsKey(step) && isaddzz)
            {
                this.NodeColor = Node.ColorInterpolation(disMax, disMin, Math.Sqrt(Vector.Dot(this.Dises[step], this.Dises[step])));
            }
            if (this.FDises.ContainsKey(step) && !isaddzz)
            {
                this.NodeColor = Node.ColorInterpolation(disMax, disMin, Math.Sqrt(Vector.Dot(this.FDises[step], this.FDises[step])));
            }

        }
        /// <summary>
        /// Same magnitude colouring for buckling vectors, with no total/difference switch and no
        /// change when the step is missing.
        /// </summary>
        public void UpdateColorByBucklingDisplace(int step, double disMax, double disMin)
        {
            if (this.BucklingValues.ContainsKey(step))
            {
                this.NodeColor = Node.ColorInterpolation(disMax, disMin, Math.Sqrt(Vector.Dot(this.BucklingValues[step], this.BucklingValues[step])));
            }
        }
        /// <summary>
        /// Same magnitude colouring for modal vectors of the given step.
        /// </summary>
        public void UpdateColorByModalDisplace(int step, double disMax, double disMin)
        {
            if (this.ModalValues.ContainsKey(step))
            {
                this.NodeColor = Node.ColorInterpolation(disMax, disMin, Math.Sqrt(Vector.Dot(this.ModalValues[step], this.ModalValues[step])));
            }
        }
        /// <summary>
        /// Same magnitude colouring for spectrum vectors of the given step.
        /// </summary>
        public void UpdateColorBySpectrumDisplace(int step, double disMax, double disMin)
        {
            if (this.SpectrumValues.ContainsKey(step))
            {
                this.NodeColor = Node.ColorInterpolation(disMax, disMin, Math.Sqrt(Vector.Dot(this.SpectrumValues[step], this.SpectrumValues[step])));
            }
        }


        /// <summary>
        /// 自动对整体结构颜色动态插值处理，这里使用线性插值方法
        /// </summary>
        /// <param name="MaxStress">最大值</param>
        /// <param name="MinStress">最小值</param>
        /// <param name="aimStress">目标应力值</param>
        /// <returns>该节点第step步的渐变色</returns>
        public static Color ColorInterpolation(double MaxStress, double MinStress, double aimStress)
        {
            //这里的算法是将应力范围划分为8段，最小值对应蓝色，最大值对应红色
            //根据应力大小返回对应颜色
            double range;
            // The range is cut into 8 equal bands whose end colours run blue (0,0,255),
            // (0,127,255), (0,254,255), (0,255,128), green (0,255,0), (127,255,0), (254,255,0),
            // (255,128,0), red (255,0,0). Within a band one channel moves linearly by up to 127,
            // and alpha is always 180.
            int recordRadio;
            Color returnColor;
            // A NaN value fails both comparisons and falls to the error branch, as does any value
            // outside [MinStress, MaxStress], including a range passed with min and max swapped.
            if (aimStress >= MinStress && aimStress <= MaxStress)
            {
                // When max equals min, every accepted value equals both, and the node is plain
                // Color.Blue with full alpha.
                if (MaxStress - MinStress != 0)
                {
                    // With MinStress 0 and MaxStress 8 each band is 1 unit wide. That makes 0
                    // blue, 4 green and 8 red.
                    range = (MaxStress - MinStress) / 8;
                    
                    if ((aimStress >= MinStress) && (aimStress <= MinStress + range))
                    {
                        // Band 1 raises green from 0 to 127. For example, 0.25 in the 0..8 range
                        // gives 0.25 * 127 = 31.75, which Convert.ToInt16 rounds to 32, so the
                        // colour is (180, 0, 32, 255).
                        recordRadio = Convert.ToInt16(((aimStress - MinStress) / range) * 127);
                        returnColor = Color.FromArgb(180, 0, recordRadio, 255);
                    }
                    else if (aimStress > MinStress + range && aimStress <= MinStress + 2 * range)
                    {
                        // Band 2 continues green from 127 up to 254, so the colour at the
                        // band-1/band-2 boundary is continuous.
                        recordRadio = Convert.ToInt16((127) + ((aimStress - (MinStress + range)) / range) * 127);
                        returnColor = Color.FromArgb(180, 0, recordRadio, 255);
                    }
                    else if (aimStress > (MinStress + 2 * range) && aimStress <= (MinStress + 3 * range))
                    {
                        // Band 3 lowers blue from 255 to 128 with green full. For example, 2.25 in
                        // the 0..8 range gives 255 - 0.25 * 127 = 223.25, rounded to 223.
                        recordRadio = Convert.ToInt16((255) - ((aimStress - (MinStress + 2 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, 0, 255, recordRadio);
                    }
                    else if (aimStress > (MinStress + 3 * range) && aimStress <= (MinStress + 4 * range))
                    {
                        // Band 4 lowers blue from 127 to 0, reaching pure green at the midpoint of
                        // the range.
                        recordRadio = Convert.ToInt16((127) - ((aimStress - (MinStress + 3 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, 0, 255, recordRadio);
                    }
                    else if (aimStress > (MinStress + 4 * range) && aimStress <= (MinStress + 5 * range))
                    {
                        // Band 5 raises red from 0 toward 127 with green held at 255.
                        recordRadio = Convert.ToInt16(((aimStress - (MinStress + 4 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, recordRadio, 255, 0);
                    }
                    else if (aimStress > (MinStress + 5 * range) && aimStress <= (MinStress + 6 * range))
                    {
                        // Band 6 raises red from 127 to 254, ending near yellow.
                        recordRadio = Convert.ToInt16((127) + ((aimStress - (MinStress + 5 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, recordRadio, 255, 0);
                    }
                    else if (aimStress > (MinStress + 6 * range) && aimStress <= (MinStress + 7 * range))
                    {
                        // Band 7 lowers green from 255 to 128 with red full.
                        recordRadio = Convert.ToInt16((255) - ((aimStress - (MinStress + 6 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, 255, recordRadio, 0);
                    }
                    else
                    {
                        // The final band takes everything above 7 ranges, including values that
                        // floating-point rounding pushed past the earlier tests. At MaxStress it
                        // gives 127 - 127 = 0 green, which is pure red.
                        recordRadio = Convert.ToInt16((127) - ((aimStress - (MinStress + 7 * range)) / range) * 127);
                        returnColor = Color.FromArgb(180, 255, recordRadio, 0);
                    }
                    return returnColor;
                }
                else
                {
                    return Color.Blue;
                }
            }
            else
            {
                // Each out-of-range call blocks on a message box. The returned default Color is
                // what UpdateColor(FilmForceType) detects to report failure.
                MessageBox.Show("云图颜色插值计算有误，请检查！");
                return new Color();
            }
        }

        /// <summary>
        /// Maps a StressType to one component of the solid stress: the difference vector when
        /// isaddzz is false and the total vector when it is true.
        /// </summary>
        private double GetStressByType(StressType sType, int step,bool isaddzz)
        {
            // Returns 0.0 when either dictionary lacks the step; UpdateColor(StressType) checks
            // the same condition first, so that path never reaches this fallback.
            if (Stresses.ContainsKey(step) && FStresses.ContainsKey(step))
            {
                switch (sType)
                {
                    case StressType.X_STRESS:
                        if (!isaddzz)
                        {
                            return FStresses[step].Sgmx;
                        }
                        else
                            return Stresses[step].Sgmx;
                    case StressType.Y_STRESS:
                        if (!isaddzz)
                        {
                            return FStresses[step].Sgmy;
                        }
                        else
                            return Stresses[step].Sgmy;
                    case StressType.Z_STRESS:
                        if (!isaddzz)
                        {
                            return FStresses[step].Sgmz;
                        }
                        else
                            return Stresses[step].Sgmz;
                    case StressType.XY_SHEAR:
                        if (!isaddzz)
                        {
                            return FStresses[step].Txy;
                        }
                        else
                            return Stresses[step].Txy;
                    case StressType.YZ_SHEAR:
                        if (!isaddzz)
                        {
                            return FStresses[step].Tyz;
                        }
                        else
                            return Stresses[step].Tyz;
                    case StressType.AVER_NORMAL_STRESS:
                        if (!isaddzz)
                        {
                            return FStresses[step].p;
                        }
                        else
                            return Stresses[step].p;
                    case StressType.PRIN_1_ST:
                        if (!isaddzz)
                        {
                            return FStresses[step].Principal_1st;
                        }
                        else
                            return Stresses[step].Principal_1st;
                    case StressType.PRIN_2_ST:
                        if (!isaddzz)
                        {
                            return FStresses[step].Principal_2nd;
                        }
                        else
                            return Stresses[step].Principal_2nd;
                    case StressType.PRIN_3_ST:
                        if (!isaddzz)
                        {
                            return FStresses[step].Principal_3rd;
                        }
                        else
                            return Stresses[step].Principal_3rd;
                    case StressType.GENER_SHEAR_STRESS:
                        if (!isaddzz)
                        {
                            return FStresses[step].q;
                        }
                        else
                            return Stresses[step].q;
                    // Any StressType without its own case, including the ZX shear, returns Tzx.
                    default:
                        if (!isaddzz)
                        {
                            return FStresses[step].Tzx;
                        }
                        else
                            return Stresses[step].Tzx;
                }
            }
            else
            {
                return 0.0;
            }
        }
        //为杆系结构赋颜色值
        public double GetForceByType(BeamForceType bType, int step)
        {
            // Returns a beam component by name for the total Forces only, never FForces, and
            // returns 0.0 when the step is missing.
            if (Forces.ContainsKey(step))
            {
                switch (bType)
                {
                    case BeamForceType.R_FORCE://轴力颜色
                        return Forces[step].R_Force;
                    case BeamForceType.R_MOMENT:
                        return Forces[step].R_Moment;
                    case BeamForceType.S_FORCE:
                        return Forces[step].S_Force;
                    case BeamForceType.S_MOMENT:
                        return Forces[step].S_Moment;
                    case BeamForceType.T_FORCE:
                        return Forces[step].T_Force;
                    // Any BeamForceType without its own case falls back to R_Force.
                    default:
                        return Forces[step].R_Force;
                }
            }
            else
            {
                return 0.0;
            }
        }

        /// <summary>
        /// Animation position is PosOrigin plus the scaled displacement. Origin (1,0,0),
        /// displacement (0.01,0,0) and scale 100 give Pos (2,0,0). The scale is cast to float
        /// before it multiplies the vector.
        /// </summary>
        public void UpdatePos(double _scale, int step,bool isaddzz)
        {
            if (Dises.ContainsKey(step) && isaddzz)
            {
                // Totals from Dises are used when isaddzz is true and differences from FDises when
                // it is false; if the chosen dictionary lacks the step, Pos keeps its last value.
                this.Pos = this.PosOrigin + (float)_scale * Dises[step];
            }
            if (this.FDises.ContainsKey(step) && !isaddzz)
            {
                this.Pos = this.PosOrigin + (float)_scale * this.FDises[step];
            }
        }
        /// <summary>
        /// The per-axis variants move only one coordinate and always use Dises, never FDises.
        /// Calling all three for the same step gives the same result as UpdatePos with isaddzz
        /// true.
        /// </summary>
        public void UpdatePos_x(double _scale, int step)
        {
            if (this.Dises.ContainsKey(step))
            {
                this.Pos.x = this.PosOrigin.x + (float)_scale * this.Dises[step].x;
            }
        }
        public void UpdatePos_y(double _scale, int step)
        {
            if (this.Dises.ContainsKey(step))
            {
                this.Pos.y = this.PosOrigin.y + (float)_scale * this.Dises[step].y;
            }
        }
        public void UpdatePos_z(double _scale, int step)
        {
            if (this.Dises.ContainsKey(step))
            {
                this.Pos.z = this.PosOrigin.z + (float)_scale * this.Dises[step].z;
            }
        }

        /// <summary>
        /// Buckling, modal and spectrum positions follow the same origin-plus-scaled-vector rule
        /// with their own dictionaries and no total/difference switch.
        /// </summary>
        public void UpdateBucklingPos(double _scale, int step)
        {
            if (this.BucklingValues.ContainsKey(step))
            {
                Pos = PosOrigin + (float)_scale * this.BucklingValues[step];
            }
        }
        public void UpdateModalPos(double _scale, int step)
        {
            if (this.ModalValues.ContainsKey(step))
            {
                Pos = PosOrigin + (float)_scale * this.ModalValues[step];
            }
        }
        public void UpdateSpectrumPos(double _scale, int step)
        {
            if (this.SpectrumValues.ContainsKey(step))
            {
                Pos = PosOrigin + (float)_scale * this.SpectrumValues[step];
            }
        }

        //------------------------
        //获取节点应力数据
        public void GetNodeStressByManyNodes(ref StressVector strMax, ref StressVector strMin, ref SolidNodeIndexExtre nodeIndexEx, int step,bool isaddzz)
        {
            // Any exception in aggregation or extreme tracking, such as a missing step key, is
            // caught and shown in a message box, so the caller gets no signal and strMax/strMin
            // may stay unchanged.
            try
            {
                // This tests only that some step has samples, not this step; a missing
                // TmpStress[step] throws KeyNotFoundException, which lands in the catch.
                if (this.TmpStress.Count != 0)
                {
                    StressVector strsum = new StressVector();
                    // Sums the samples with StressVector's + operator and then scales by 1/count,
                    // so two samples with Sgmx 10 and 20 give a mean Sgmx of 15.
                    for (int i = 0; i < this.TmpStress[step].Count; i++)
                    {
                        strsum += this.TmpStress[step][i];
                    }

                   strsum=1.0f/this.TmpStress[step].Count*strsum;
                    // Averaging happens first, so GetMainStress is called on the averaged
                    // components rather than on any single sample.
                    strsum.GetMainStress(strsum.Sgmx,strsum.Sgmy,strsum.Sgmz,strsum.Txy,strsum.Tyz,strsum.Tzx);
                    //这里存储的应力时施加每个约束步的应力值
                    if (!this.Stresses.ContainsKey(step))
                    {
                        // The first call for a step stores the mean; later calls skip storage and
                        // reuse the stored value for the extremes below.
                        this.Stresses.Add(step, strsum);
                        
                        // The difference is stored only when step 1 already exists. At step 1 it
                        // has just been added, so FStresses[1] equals the mean. A later step
                        // processed before step 1 gets no FStresses entry, and difference mode
                        // then throws inside the try.
                        if (this.Stresses.ContainsKey(1))
                        {
                            if (step > 1)
                            {
                                this.FStresses.Add(step, strsum - this.Stresses[1]);
                            }
                            else
                            {
                                this.FStresses.Add(step, strsum);
                            }
                        }
                    }
                    // The node's total or difference stress is folded into the caller's running
                    // extremes, and this node's ID is recorded for each component it strictly
                    // improves.
                    if (isaddzz)
                    {
                        strMax = GetMaxStresses(strMax, this.Stresses[step], ref nodeIndexEx);
                        strMin = GetMinStresses(strMin, this.Stresses[step], ref nodeIndexEx);
                    }
                    else
                    {
                        // Difference mode reads FStresses[step], which exists only if step 1 was
                        // aggregated before this step.
                        strMax = GetMaxStresses(strMax, this.FStresses[step], ref nodeIndexEx);
                        strMin = GetMinStresses(strMin, this.FStresses[step], ref nodeIndexEx);
                    }


                }
            }
            catch (Exception ex)
            {
                // Errors are reported per node, so a failing step across many nodes shows one
                // message box per node.
                MessageBox.Show(ex.Message, "结果查询模块");
            }
        }
        /// <summary>
        /// Variant without extreme-node tracking. It uses step 1 as the difference baseline, so
        /// Stresses[1] must exist for later steps. Add throws ArgumentException if the step is already stored.
        /// </summary>
        public void GetNodeStressByManyNodes(ref StressVector strMax, ref StressVector strMin, int step)
        {
            // As in the tracking overload, this checks only that TmpStress is non-empty; a missing
            // step throws KeyNotFoundException, and there is no catch here.
            if (this.TmpStress.Count != 0)
            {
                StressVector strsum = new StressVector();
                for (int i = 0; i < this.TmpStress[step].Count; i++)
                {
                    strsum += this.TmpStress[step][i];
                }
                strsum = 1.0f / this.TmpStress[step].Count * strsum;
                strsum.GetMainStress(strsum.Sgmx, strsum.Sgmy, strsum.Sgmz, strsum.Txy, strsum.Tyz, strsum.Tzx);
                // Extremes are always folded from the freshly averaged total, never from the
                // difference, and this happens before storage, so a duplicate step still updates
                // strMax and strMin before Add throws.
                strMax = GetMaxStresses(strMax, strsum);
                strMin = GetMinStresses(strMin, strsum);
                //这里存储的应力时施加每个约束步的应力值
                this.Stresses.Add(step, strsum);
                // At step 1 the difference is the mean itself; a later step reads Stresses[1] and
                // throws KeyNotFoundException if step 1 was never stored.
                this.FStresses.Add(step, step > 1 ? strsum - this.Stresses[1] : strsum);
            }

        }


        /// <summary>
        /// Takes the larger value per component on its own, so the result can combine components
        /// from different nodes. For example, max(Sgmx 5, Txy 1) and (Sgmx 3, Txy 2) give Sgmx 5
        /// and Txy 2.
        /// </summary>
        public StressVector GetMaxStresses(StressVector smax, StressVector aims)
        {
                StressVector returnResult = new StressVector();
                returnResult.Sgmx =Math.Max(smax.Sgmx,aims.Sgmx);
                returnResult.Sgmy = Math.Max(smax.Sgmy, aims.Sgmy);
                returnResult.Sgmz = Math.Max(smax.Sgmz, aims.Sgmz);
                returnResult.Txy = Math.Max(smax.Txy, aims.Txy);
                returnResult.Tyz = Math.Max(smax.Tyz, aims.Tyz);
                returnResult.Tzx = Math.Max(smax.Tzx, aims.Tzx);
                returnResult.p = Math.Max(smax.p, aims.p);
                returnResult.q=Math.Max(smax.q, aims.q);
                returnResult.Principal_1st=Math.Max(smax.Principal_1st, aims.Principal_1st);
                returnResult.Principal_2nd=Math.Max(smax.Principal_2nd, aims.Principal_2nd);
                returnResult.Principal_3rd=Math.Max(smax.Principal_3rd, aims.Principal_3rd);

                return returnResult;
        }

        /// <summary>
        /// Component-wise minimum, the mirror of GetMaxStresses. The caller's seed is the starting
        /// bound, and a node changes a component only if it is lower.
        /// </summary>
        public StressVector GetMinStresses(StressVector smin, StressVector aims)
        {
                StressVector returnResult = new StressVector();
                returnResult.Sgmx =Math.Min(smin.Sgmx, aims.Sgmx);
                returnResult.Sgmy =Math.Min(smin.Sgmy, aims.Sgmy);
                returnResult.Sgmz =Math.Min(smin.Sgmz, aims.Sgmz);
                returnResult.Txy =Math.Min(smin.Txy, aims.Txy);
                returnResult.Tyz =Math.Min(smin.Tyz, aims.Tyz);
                returnResult.Tzx =Math.Min(smin.Tzx, aims.Tzx);
                returnResult.p =Math.Min(smin.p, aims.p);
                returnResult.q =Math.Min(smin.q, aims.q);
                returnResult.Principal_1st =Math.Min(smin.Principal_1st, aims.Principal_1st);
                returnResult.Principal_2nd =Math.Min(smin.Principal_2nd, aims.Principal_2nd);
                returnResult.Principal_3rd =Math.Min(smin.Principal_3rd, aims.Principal_3rd);
                return returnResult;
        }
        /// <summary>
        /// Records this NodeID for each beam component that strictly exceeds the running maximum,
        /// so on ties the node that got there first keeps the record. It then returns the
        /// component-wise maximum.
        /// </summary>
        public BeamVector GetMaxForces(BeamVector smax, BeamVector aims, ref BeamNodeIndexExtre nodeIndexEx)
        {
                BeamVector returnResult = new BeamVector();
                // Each comparison uses the incoming smax, not the result being built, so recording
                // and folding are independent per component.
                if (aims.R_Force > smax.R_Force)
                    nodeIndexEx.R_Force_Max_ID = this.NodeID;
                if (aims.S_Force > smax.S_Force)
                    nodeIndexEx.S_Force_Max_ID = this.NodeID;
                if (aims.T_Force > smax.T_Force)
                    nodeIndexEx.T_Force_Max_ID = this.NodeID;
                if (aims.R_Moment > smax.R_Moment)
                    nodeIndexEx.R_Moment_Max_ID = this.NodeID;
                if (aims.S_Moment > smax.S_Moment)
                    nodeIndexEx.S_Moment_Max_ID = this.NodeID;
                if (aims.T_Moment > smax.T_Moment)
                    nodeIndexEx.T_Moment_Max_ID = this.NodeID;
                returnResult.R_Force = Math.Max(smax.R_Force, aims.R_Force);
                returnResult.R_Moment = Math.Max(smax.R_Moment, aims.R_Moment);
                returnResult.S_Force = Math.Max(smax.S_Force, aims.S_Force);
                returnResult.S_Moment = Math.Max(smax.S_Moment, aims.S_Moment);
                returnResult.T_Force = Math.Max(smax.T_Force, aims.T_Force);
                returnResult.T_Moment = Math.Max(smax.T_Moment, aims.T_Moment);
                return returnResult;
        }

        /// <summary>
        /// Mirror of GetMaxForces: records this NodeID on a strictly lower component and returns
        /// the component-wise minimum of all six beam values.
        /// </summary>
        public BeamVector GetMinForces(BeamVector smin, BeamVector aims, ref BeamNodeIndexExtre nodeIndexEx)
        {
                BeamVector returnResult = new BeamVector();
                if (aims.R_Force < smin.R_Force)
                    nodeIndexEx.R_Force_Min_ID = this.NodeID;
                if (aims.S_Force < smin.S_Force)
                    nodeIndexEx.S_Force_Min_ID = this.NodeID;
                if (aims.T_Force < smin.T_Force)
                    nodeIndexEx.T_Force_Min_ID = this.NodeID;
                if (aims.R_Moment < smin.R_Moment)
                    nodeIndexEx.R_Moment_Min_ID = this.NodeID;
                if (aims.S_Moment < smin.S_Moment)
                    nodeIndexEx.S_Moment_Min_ID = this.NodeID;
                if (aims.T_Moment < smin.T_Moment)
                    nodeIndexEx.T_Moment_Min_ID = this.NodeID;

                returnResult.R_Force = Math.Min(smin.R_Force, aims.R_Force);
                returnResult.R_Moment = Math.Min(smin.R_Moment, aims.R_Moment);
                returnResult.S_Force = Math.Min(smin.S_Force, aims.S_Force);
                returnResult.S_Moment = Math.Min(smin.S_Moment, aims.S_Moment);
                returnResult.T_Force = Math.Min(smin.T_Force, aims.T_Force);
                returnResult.T_Moment = Math.Min(smin.T_Moment, aims.T_Moment);
                return returnResult;
        }
        /// <summary>
        /// Truss maximum over force, strain and stress, recording this NodeID for each component
        /// that is strictly larger than the running value.
        /// </summary>
        public TrussVector GetMaxTrussForces(TrussVector smax,TrussVector aims,ref TrussNodeIndexExtre nodeIndexEx)
        {
            TrussVector returnresult = new TrussVector();
            if (aims.Force > smax.Force)
                nodeIndexEx.Force_Max_ID = this.NodeID;
            if (aims.Strain > smax.Strain)
                nodeIndexEx.Strain_Max_ID = this.NodeID;
            if (aims.Stress > smax.Stress)
                nodeIndexEx.Stress_Max_ID = this.NodeID;
            returnresult.Stress = Math.Max(smax.Stress, aims.Stress);
            returnresult.Strain = Math.Max(smax.Strain, aims.Strain);
            returnresult.Force = Math.Max(smax.Force, aims.Force);
            return returnresult;
        }
        /// <summary>
        /// Truss minimum with the same strict comparison, so equal values leave the earlier node's
        /// ID in place.
        /// </summary>
        public TrussVector GetMinTrussForces(TrussVector smin,TrussVector aims,ref TrussNodeIndexExtre nodeIndexEx)
        {
            TrussVector returnresult = new TrussVector();
             if (aims.Force < smin.Force)
                    nodeIndexEx.Force_Min_ID = this.NodeID;
                if (aims.Strain < smin.Strain)
                    nodeIndexEx.Strain_Min_ID = this.NodeID;
                if (aims.Stress < smin.Stress)
                    nodeIndexEx.Stress_Min_ID = this.NodeID;

                returnresult.Stress = Math.Min(smin.Stress, aims.Stress);
                returnresult.Strain = Math.Min(smin.Strain, aims.Strain);
                returnresult.Force = Math.Min(smin.Force, aims.Force);
                return returnresult;
        }

        
        //获取实体结构的应力极值
        public StressVector GetMaxStresses(StressVector smax, StressVector aims, ref SolidNodeIndexExtre nodeIndexEx)
        {
                // Tracking version of GetMaxStresses: the same component-wise maximum, and the
                // index structure notes which node supplied each of the eleven components.
                StressVector returnResult = new StressVector();
                // The strict comparison means a node matching the current maximum does not take
                // over its ID; with a seed above every node's value, no ID is written for that
                // component.
                if (aims.Sgmx > smax.Sgmx)
                    nodeIndexEx.Sgmx_Max_ID = this.NodeID;
                if (aims.Sgmy > smax.Sgmy)
                    nodeIndexEx.Sgmy_Max_ID = this.NodeID;
                if (aims.Sgmz > smax.Sgmz)
                    nodeIndexEx.Sgmz_Max_ID = this.NodeID;
                if (aims.Txy > smax.Txy)
                    nodeIndexEx.Txy_Max_ID = this.NodeID;
                if (aims.Tyz > smax.Tyz)
                    nodeIndexEx.Tyz_Max_ID = this.NodeID;
                if (aims.Tzx > smax.Tzx)
                    nodeIndexEx.Tzx_Max_ID = this.NodeID;
                if (aims.p > smax.p)
                    nodeIndexEx.p_Max_ID = this.NodeID;
                if (aims.q > smax.q)
                    nodeIndexEx.q_Max_ID = this.NodeID;
                if (aims.Principal_1st > smax.Principal_1st)
                    nodeIndexEx.Principal_1st_Max_ID = this.NodeID;
                if (aims.Principal_2nd > smax.Principal_2nd)
                    nodeIndexEx.Principal_2nd_Max_ID = this.NodeID;
                if (aims.Principal_3rd > smax.Principal_3rd)
                    nodeIndexEx.Principal_3rd_Max_ID = this.NodeID;

                returnResult.Sgmx =Math.Max(smax.Sgmx, aims.Sgmx);
                returnResult.Sgmy =Math.Max(smax.Sgmy, aims.Sgmy);
                returnResult.Sgmz =Math.Max(smax.Sgmz, aims.Sgmz);
                returnResult.Txy =Math.Max(smax.Txy, aims.Txy);
                returnResult.Tyz =Math.Max(smax.Tyz, aims.Tyz);
                returnResult.Tzx =Math.Max(smax.Tzx, aims.Tzx);
                returnResult.p =Math.Max(smax.p, aims.p);
                returnResult.q =Math.Max(smax.q, aims.q);
                returnResult.Principal_1st =Math.Max(smax.Principal_1st, aims.Principal_1st);
                returnResult.Principal_2nd =Math.Max(smax.Principal_2nd, aims.Principal_2nd);
                returnResult.Principal_3rd =Math.Max(smax.Principal_3rd, aims.Principal_3rd);
                return returnResult;
        }

        /// <summary>
        /// Tracking version of GetMinStresses, recording the node ID for each of the eleven stress
        /// components that falls strictly below the running minimum.
        /// </summary>
        public StressVector GetMinStresses(StressVector smin, StressVector aims, ref SolidNodeIndexExtre nodeIndexEx)
        {
                StressVector returnResult = new StressVector();
                if (aims.Sgmx < smin.Sgmx)
                    nodeIndexEx.Sgmx_Min_ID = this.NodeID;
                if (aims.Sgmy < smin.Sgmy)
                    nodeIndexEx.Sgmy_Min_ID = this.NodeID;
                if (aims.Sgmz < smin.Sgmz)
                    nodeIndexEx.Sgmz_Min_ID = this.NodeID;
                if (aims.Txy < smin.Txy)
                    nodeIndexEx.Txy_Min_ID = this.NodeID;
                if (aims.Tyz < smin.Tyz)
                    nodeIndexEx.Tyz_Min_ID = this.NodeID;
                if (aims.Tzx < smin.Tzx)
                    nodeIndexEx.Tzx_Min_ID = this.NodeID;
                if (aims.p < smin.p)
                    nodeIndexEx.p_Min_ID = this.NodeID;
                if (aims.q < smin.q)
                    nodeIndexEx.q_Min_ID = this.NodeID;
                if (aims.Principal_1st < smin.Principal_1st)
                    nodeIndexEx.Principal_1st_Min_ID = this.NodeID;
                if (aims.Principal_2nd < smin.Principal_2nd)
                    nodeIndexEx.Principal_2nd_Min_ID = this.NodeID;
                if (aims.Principal_3rd < smin.Principal_3rd)
                    nodeIndexEx.Principal_3rd_Min_ID = this.NodeID;

                returnResult.Sgmx =Math.Min(smin.Sgmx, aims.Sgmx);
                returnResult.Sgmy=Math.Min(smin.Sgmy, aims.Sgmy);
                returnResult.Sgmz=Math.Min(smin.Sgmz, aims.Sgmz);
                returnResult.Txy=Math.Min(smin.Txy, aims.Txy);
                returnResult.Tyz=Math.Min(smin.Tyz, aims.Tyz);
                returnResult.Tzx=Math.Min(smin.Tzx, aims.Tzx);
                returnResult.p=Math.Min(smin.p, aims.p);
                returnResult.q=Math.Min(smin.q, aims.q);
                returnResult.Principal_1st=Math.Min(smin.Principal_1st, aims.Principal_1st);
                returnResult.Principal_2nd=Math.Min(smin.Principal_2nd, aims.Principal_2nd);
                returnResult.Principal_3rd=Math.Min(smin.Principal_3rd, aims.Principal_3rd);
                return returnResult;
        }

        /// <summary>
        /// Shell vector minimum over the three P and three M components, with per-component node
        /// IDs written on strict improvement.
        /// </summary>
        public ShellVector GetMinShellVector(ShellVector smin, ShellVector aims, ref ShellVectorNodeIndexExtre nodeIndexEx)
        {
            ShellVector returnResult = new ShellVector();
                if (aims.Px < smin.Px)
                    nodeIndexEx._Px_Min_ID = this.NodeID;
                if (aims.Py < smin.Py)
                    nodeIndexEx._Py_Min_ID = this.NodeID;
                if (aims.Pz < smin.Pz)
                    nodeIndexEx._Pz_Min_ID = this.NodeID;
                if (aims.Mx < smin.Mx)
                    nodeIndexEx._Mx_Min_ID = this.NodeID;
                if (aims.My < smin.My)
                    nodeIndexEx._My_Min_ID = this.NodeID;
                if (aims.Mz < smin.Mz)
                    nodeIndexEx._Mz_Min_ID = this.NodeID;

                returnResult.Px = Math.Min(smin.Px, aims.Px);
                returnResult.Py= Math.Min(smin.Py, aims.Py);
                returnResult.Pz=Math.Min(smin.Pz, aims.Pz);
                returnResult.Mx= Math.Min(smin.Mx, aims.Mx);
                returnResult.My=Math.Min(smin.My, aims.My);
                returnResult.Mz=Math.Min(smin.Mz, aims.Mz);

                return returnResult;
        }
        /// <summary>
        /// Shell vector maximum over Px to Mz, recording this node for each component that strictly
        /// exceeds the running value.
        /// </summary>
        public ShellVector GetMaxShellVector(ShellVector smax, ShellVector aims, ref ShellVectorNodeIndexExtre nodeIndexEx)
        {
            ShellVector returnResult = new ShellVector();
                if (aims.Px > smax.Px)
                    nodeIndexEx._Px_Max_ID = this.NodeID;
                if (aims.Py > smax.Py)
                    nodeIndexEx._Py_Max_ID = this.NodeID;
                if (aims.Pz > smax.Pz)
                    nodeIndexEx._Pz_Max_ID = this.NodeID;
                if (aims.Mx > smax.Mx)
                    nodeIndexEx._Mx_Max_ID = this.NodeID;
                if (aims.My > smax.My)
                    nodeIndexEx._My_Max_ID = this.NodeID;
                if (aims.Mz > smax.Mz)
                    nodeIndexEx._Mz_Max_ID = this.NodeID;

                returnResult.Px = Math.Max(smax.Px, aims.Px);
                returnResult.Py=Math.Max(smax.Py, aims.Py);
                returnResult.Pz=Math.Max(smax.Pz, aims.Pz);
                returnResult.Mx=Math.Max(smax.Mx, aims.Mx);
                returnResult.My=Math.Max(smax.My, aims.My);
                returnResult.Mz=Math.Max(smax.Mz, aims.Mz);

                return returnResult;
        }
        /// <summary>
        /// Film force minimum over _Nx, _Ny and _Nxy; the IDs go into a ShellNodeIndexExtre
        /// structure.
        /// </summary>
        public FilmForce GetMinFilmForce(FilmForce Fmin, FilmForce aims, ref ShellNodeIndexExtre nodeIndexEx)
        {
            FilmForce returnResult = new FilmForce();
                if (aims._Nx < Fmin._Nx)
                    nodeIndexEx._Nx_Min_ID = this.NodeID;
                if (aims._Ny < Fmin._Ny)
                    nodeIndexEx._Ny_Min_ID = this.NodeID;
                if (aims._Nxy < Fmin._Nxy)
                    nodeIndexEx._Nxy_Min_ID = this.NodeID;

                returnResult._Nx=Math.Min(Fmin._Nx, aims._Nx);
                returnResult._Ny=Math.Min(Fmin._Ny, aims._Ny);
                returnResult._Nxy=Math.Min(Fmin._Nxy, aims._Nxy);
                return returnResult;
        }
        /// <summary>
        /// Film force maximum over the same three components, recording this NodeID on a strictly
        /// larger value.
        /// </summary>
        public FilmForce GetMaxFilmForce(FilmForce Fmax, FilmForce aims, ref ShellNodeIndexExtre nodeIndexEx)
        {
            FilmForce returnResult = new FilmForce();
                if (aims._Nx > Fmax._Nx)
                    nodeIndexEx._Nx_Max_ID = this.NodeID;
                if (aims._Ny > Fmax._Ny)
                    nodeIndexEx._Ny_Max_ID = this.NodeID;
                if (aims._Nxy > Fmax._Nxy)
                    nodeIndexEx._Nxy_Max_ID = this.NodeID;

                returnResult._Nx=Math.Max(Fmax._Nx, aims._Nx);
                returnResult._Ny=Math.Max(Fmax._Ny, aims._Ny);
                returnResult._Nxy=Math.Max(Fmax._Nxy, aims._Nxy);
                return returnResult;
        }
        /// <summary>
        /// Shell strain maximum over eight components: two strains, three curvatures and three
        /// shears, each with its own max-ID slot.
        /// </summary>
        public ShellStrain GetMaxStrian(ShellStrain smax, ShellStrain aims, ref ShellStrainNodeIndexExtre nodeIndexEx)
        {
            ShellStrain returnResult = new ShellStrain();
                if (aims.Strain11 > smax.Strain11)
                    nodeIndexEx._strain11_Max_ID = this.NodeID;
                if (aims.Strain22 > smax.Strain22)
                    nodeIndexEx._strain22_Max_ID = this.NodeID;
                if (aims.Curvature11 > smax.Curvature11)
                    nodeIndexEx._curvature11_Max_ID = this.NodeID;
                if (aims.Curvature22 > smax.Curvature22)
                    nodeIndexEx._curvature22_Max_ID = this.NodeID;
                if (aims.Curvature1212 > smax.Curvature1212)
                    nodeIndexEx._curvature1212_Max_ID = this.NodeID;
                if (aims.Shear12 > smax.Shear12)
                    nodeIndexEx._shear12_Max_ID = this.NodeID;
                if (aims.Shear13 > smax.Shear13)
                    nodeIndexEx._shear13_Max_ID = this.NodeID;
                if (aims.Shear23 > smax.Shear23)
                    nodeIndexEx._shear23_Max_ID = this.NodeID;

                returnResult.Strain11=Math.Max(smax.Strain11, aims.Strain11);
                returnResult.Strain22=Math.Max(smax.Strain22, aims.Strain22);
                returnResult.Curvature11=Math.Max(smax.Curvature11, aims.Curvature11);
                returnResult.Curvature22=Math.Max(smax.Curvature22, aims.Curvature22);
                returnResult.Curvature1212=Math.Max(smax.Curvature1212, aims.Curvature1212);
                returnResult.Shear12=Math.Max(smax.Shear12, aims.Shear12);
                returnResult.Shear13=Math.Max(smax.Shear13, aims.Shear13);
                returnResult.Shear23=Math.Max(smax.Shear23, aims.Shear23);
                return returnResult;
        }
        /// <summary>
        /// Shell strain minimum over the same eight components, writing the matching min-ID slots.
        /// </summary>
        public ShellStrain GetMinStrain(ShellStrain smin, ShellStrain aims, ref ShellStrainNodeIndexExtre nodeIndexEx)
        {
            ShellStrain returnResult = new ShellStrain();
                if (aims.Strain11 < smin.Strain11)
                    nodeIndexEx._strain11_Min_ID = this.NodeID;
                if (aims.Strain22 < smin.Strain22)
                    nodeIndexEx._strain22_Min_ID = this.NodeID;
                if (aims.Curvature11 < smin.Curvature11)
                    nodeIndexEx._curvature11_Min_ID = this.NodeID;
                if (aims.Curvature22 < smin.Curvature22)
                    nodeIndexEx._curvature22_Min_ID = this.NodeID;
                if (aims.Curvature1212 < smin.Curvature1212)
                    nodeIndexEx._curvature1212_Min_ID = this.NodeID;
                if (aims.Shear12 < smin.Shear12)
                    nodeIndexEx._shear12_Min_ID = this.NodeID;
                if (aims.Shear13 < smin.Shear13)
                    nodeIndexEx._shear13_Min_ID = this.NodeID;
                if (aims.Shear23 < smin.Shear23)
                    nodeIndexEx._shear23_Min_ID = this.NodeID;

                returnResult.Strain11=Math.Min(smin.Strain11, aims.Strain11);
                returnResult.Strain22=Math.Min(smin.Strain22, aims.Strain22);
                returnResult.Curvature11=Math.Min(smin.Curvature11, aims.Curvature11);
                returnResult.Curvature22=Math.Min(smin.Curvature22, aims.Curvature22);
                returnResult.Curvature1212=Math.Min(smin.Curvature1212, aims.Curvature1212);
                returnResult.Shear12=Math.Min(smin.Shear12, aims.Shear12);
                returnResult.Shear13=Math.Min(smin.Shear13, aims.Shear13);
                returnResult.Shear23=Math.Min(smin.Shear23, aims.Shear23);
                return returnResult;
        }
        /// <summary>
        /// Shell stress maximum over Stress11, Strees22, three curvatures and three shears, names
        /// used as they stand in ShellStress.
        /// </summary>
        public ShellStress GetMaxStress(ShellStress smax, ShellStress aims, ref ShellStressNodeIndexExtre nodeIndexEx)
        {
            ShellStress returnResult = new ShellStress();
                if (aims.Stress11>smax.Stress11)
                    nodeIndexEx._stress11_Max_ID = this.NodeID;
                if (aims.Strees22 > smax.Strees22)
                    nodeIndexEx._strees22_Max_ID = this.NodeID;
                if (aims.Curvature11 > smax.Curvature11)
                    nodeIndexEx._curvature11_Max_ID = this.NodeID;
                if (aims.Curvature22 > smax.Curvature22)
                    nodeIndexEx._curvature22_Max_ID = this.NodeID;
                if (aims.Curvature1212 > smax.Curvature1212)
                    nodeIndexEx._curvature1212_Max_ID = this.NodeID;
                if (aims.Shear13 > smax.Shear13)
                    nodeIndexEx._shear13_Max_ID = this.NodeID;
                if (aims.Shear23 > smax.Shear23)
                    nodeIndexEx._shear23_Max_ID = this.NodeID;
                if (aims.Shear1212 > smax.Shear1212)
                    nodeIndexEx._shear1212_Max_ID = this.NodeID;

                returnResult.Stress11=Math.Max(smax.Stress11, aims.Stress11);
                returnResult.Strees22=Math.Max(smax.Strees22, aims.Strees22);
                returnResult.Curvature11=Math.Max(smax.Curvature11, aims.Curvature11);
                returnResult.Curvature22=Math.Max(smax.Curvature22, aims.Curvature22);
                returnResult.Curvature1212=Math.Max(smax.Curvature1212, aims.Curvature1212);
                returnResult.Shear13=Math.Max(smax.Shear13, aims.Shear13);
                returnResult.Shear23=Math.Max(smax.Shear23, aims.Shear23);
                returnResult.Shear1212=Math.Max(smax.Shear1212, aims.Shear1212);
                return returnResult;
        }
        /// <summary>
        /// Shell stress minimum over the same eight ShellStress components, recording this NodeID
        /// on strict improvement.
        /// </summary>
        public ShellStress GetMinStress(ShellStress smin, ShellStress aims, ref ShellStressNodeIndexExtre nodeIndexEx)
        {
            ShellStress returnResult = new ShellStress();
                if (aims.Stress11 <smin.Stress11)
                    nodeIndexEx._stress11_Min_ID = this.NodeID;
                if (aims.Strees22 < smin.Strees22)
                    nodeIndexEx._strees22_Min_ID = this.NodeID;
                if (aims.Curvature11 < smin.Curvature11)
                    nodeIndexEx._curvature11_Min_ID = this.NodeID;
                if (aims.Curvature22 < smin.Curvature22)
                    nodeIndexEx._curvature22_Min_ID = this.NodeID;
                if (aims.Curvature1212 < smin.Curvature1212)
                    nodeIndexEx._curvature1212_Min_ID = this.NodeID;
                if (aims.Shear13 < smin.Shear13)
                    nodeIndexEx._shear13_Min_ID = this.NodeID;
                if (aims.Shear23 < smin.Shear23)
                    nodeIndexEx._shear23_Min_ID = this.NodeID;
                if (aims.Shear1212 < smin.Shear1212)
                    nodeIndexEx._shear1212_Min_ID = this.NodeID;

                returnResult.Stress11=Math.Min(smin.Stress11, aims.Stress11);
                returnResult.Strees22=Math.Min(smin.Strees22, aims.Strees22);
                returnResult.Curvature11=Math.Min(smin.Curvature11, aims.Curvature11);
                returnResult.Curvature22=Math.Min(smin.Curvature22, aims.Curvature22);
                returnResult.Curvature1212=Math.Min(smin.Curvature1212, aims.Curvature1212);
                returnResult.Shear13=Math.Min(smin.Shear13, aims.Shear13);
                returnResult.Shear23 =Math.Min(smin.Shear23, aims.Shear23);
                returnResult.Shear1212=Math.Min(smin.Shear1212, aims.Shear1212);
                return returnResult;
        }

        
        #region operator reload regio
        /// <summary>
        /// ==关系比较，按节点原始位置比较
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static bool operator ==(Node a,Node b)
        {
            // Two nodes compare equal when their original positions match, whatever their IDs or
            // results. A null operand equals only another null.
            if (ReferenceEquals(a, b))
                return true;
            if (ReferenceEquals(a, null) || ReferenceEquals(b, null))
                return false;
            // Only original positions are compared, so two distinct nodes at the same coordinates
            // are equal even with different IDs or results. This relies on Point3D's own ==
            // operator.
            return a.PosOrigin == b.PosOrigin;
        }

        /// <summary>
        /// Defined through == so the two operators always agree, including in the null cases.
        /// </summary>
        public static bool operator !=(Node a, Node b)
        {
            return !(a == b);
        }
        /// <summary>
        /// Equals and GetHashCode keep the inherited reference behaviour, so collections such as
        /// Dictionary or HashSet treat two node instances as different even when == reports them
        /// equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            return base.Equals(obj);
        }
        /// <summary>
        /// The hash follows the inherited reference identity and does not depend on PosOrigin.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        #endregion
    }
}
