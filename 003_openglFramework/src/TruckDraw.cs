/*
 * Draws a set of Group objects as one entity, forwarding bounding, drawing, edge, selection,
 * shadow, projection and normal-scaling calls to each group in list order. It either adopts a
 * ready list of groups or builds one group per volume. Its own color overrides the groups' colors
 * when drawn.
 */
using System;
using System.Collections.Generic;
using Geometry;
using OpenGL;
using System.Drawing;
using System.IO;
using openglFramework;



namespace openglFramework
{
    [Serializable]
    public class TruckDraw : EntityProfessional
    {
        public List<Group> Trucks;
        public int TruckinEntityID;
        public TruckDraw(List<Group> _trucks, Color color, bool visible)
            : base(color)
        {
            // The list is stored as given, not copied, so later changes the caller makes to it
            // show up here.
            this.Trucks = _trucks;
            this.visible = visible;
        }

        public TruckDraw(List<Volume> _trucks, Color color, bool visible)
            : base(color)
        {
            this.Trucks = new List<Group>();
            foreach (Volume vol in _trucks)
            {
                // Each volume becomes a three-dimensional element group with no node IDs, all
                // sharing the truck's color and visibility.
                Group truck=new Group(vol,color,visible,ElementType.THREE_DIM_ELEMENTS);
                Trucks.Add(truck);
            }
            this.visible = visible;
        }


        /// <summary>
        /// Each group sees the extents left by the one before it; with no groups they come back
        /// unchanged.
        /// </summary>
        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Entity ent in this.Trucks)
                ent.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
        }
        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            foreach (Entity ent in this.Trucks)
                ent.BoundingRect(ref left, ref bottom, ref right, ref top);
        }
        public override void Draw()
        {
            base.Draw();
            foreach (Group ent in this.Trucks)
            {
                // Writing this.color into each group before its Draw makes the truck color win,
                // and the new color stays on the group afterwards.
                ent.color = this.color;
                ent.Draw();
            }
        }
        public override void DrawEdges()
        {
            // Calls base.Draw() once, then lets each group run its own DrawEdges, which also calls
            // its base Draw.
            base.Draw();
            foreach (Group ent in this.Trucks)
            {
                ent.DrawEdges();
            }
        }
        public override void DrawForSelection(Color indexMappedColor)
        {
            foreach (Entity e in Trucks)
            {
                e.DrawForSelection(indexMappedColor);
            }
        }
        public override void DrawForShadow()
        {
            foreach (Entity e in Trucks)
                e.DrawForShadow();
        }
        public override EntityStandard Duplicate()
        {
            return null;
        }
        public override igesEntity GetIgesEntity()
        {
            return null;
        }
        public override void Move(float dx, float dy, float dz)
        {

        }
        public override void ProjectVerticesOnScreen()
        {
            foreach (Entity e in Trucks)
                e.ProjectVerticesOnScreen();
        }
        public override void ScaleNormal(float scale)
        {
            foreach (Entity e in this.Trucks)
                e.ScaleNormal(scale);
        }

        public void WriteBinarySTL(BinaryWriter bw)
        {
           
        }

        public override void WriteDXF(TextWriter fs)
        {
            
        }
    }
}
