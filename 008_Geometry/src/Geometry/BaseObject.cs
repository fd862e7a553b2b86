using System;
using System.Collections.Generic;
using System.Collections;
using System.Reflection;

namespace Geometry
{
    /// <summary>
    /// Deep copy by reflection over public fields only. The derived type must have a public
    /// parameterless constructor, because Activator.CreateInstance calls it.
    /// </summary>
    [Serializable]
    public abstract class BaseObject : ICloneable
    {
        public object Clone()
        {
            //使用反射器实现深拷贝
            object o = Activator.CreateInstance(GetType());
            // Fields of the new object and of this object come from the same runtime type, so
            // index k pairs each source field with its target field.
            FieldInfo[] fs1 = o.GetType().GetFields();
            int k = 0;
            foreach (FieldInfo o1 in GetType().GetFields())
            {
                // Decided by the declared field type and not by the runtime value. A null value in
                // an ICloneable field is copied as null.
                Type ICloneType = o1.FieldType.GetInterface("ICloneable", true);

                if (ICloneType != null && o1.GetValue(this) != null)
                {
                    ICloneable IClone = (ICloneable)o1.GetValue(this);
                    // A field of type List<T> is not ICloneable, so it takes this branch only when
                    // its declared type implements ICloneable.
                    fs1[k].SetValue(o, IClone.Clone());
                }
                else
                    fs1[k].SetValue(o, o1.GetValue(this));
                // Strings also implement IEnumerable, so string fields enter this block. They then
                // match neither the IList nor the IDictionary branch and are left as copied.
                Type IEnumerableType = o1.FieldType.GetInterface("IEnumerable", true);
                if (IEnumerableType != null && o1.GetValue(this) != null)
                {
                    IEnumerable iEnum = (IEnumerable)o1.GetValue(this);
                    Type IListType = fs1[k].FieldType.GetInterface("IList", true);
                    Type IDicType = fs1[k].FieldType.GetInterface("IDictionary", true);
                    int j = 0;
                    if (IListType != null)
                    {//如果是实现IList接口
                        // This is the list now held by the copy. When the field was copied by
                        // reference, the copy gets a list of its own first.
                        IList ilist1 = (IList)fs1[k].GetValue(o);
                        if (ReferenceEquals(ilist1, iEnum))
                        {
                            ilist1 = (IList)Activator.CreateInstance(ilist1.GetType());
                            foreach (object o2 in iEnum)
                                ilist1.Add(o2);
                            fs1[k].SetValue(o, ilist1);
                        }
                        foreach (object o2 in iEnum)
                        {
                            ICloneType = o2.GetType().GetInterface("ICloneable", true);
                            if (ICloneType != null)
                            {
                                ICloneable iTemp = (ICloneable)o2;
                                // Elements that are not ICloneable keep their shared reference. j
                                // stays in step with the position in the list.
                                ilist1[j] = iTemp.Clone();
                            }
                            j++;
                        }
                    }
                    else if (IDicType != null)
                    {
                        //如果是IDictionary接口实现
                        IDictionary iDic = (IDictionary)fs1[k].GetValue(o);
                        IDictionary iSource = (IDictionary)iEnum;
                        // Assigning through the key replaces the value, so a dictionary shared
                        // with the source is first replaced by a copy of its own.
                        if (ReferenceEquals(iDic, iSource))
                        {
                            iDic = (IDictionary)Activator.CreateInstance(iDic.GetType());
                            foreach (DictionaryEntry de in iSource)
                                iDic.Add(de.Key, de.Value);
                            fs1[k].SetValue(o, iDic);
                        }
                        j = 0;
                        foreach (DictionaryEntry de in iSource)
                        {
                            ICloneType = de.Value.GetType().GetInterface("ICloneable", true);
                            if (ICloneType != null)
                            {
                                ICloneable iTemp = (ICloneable)de.Value;
                                iDic[de.Key] = iTemp.Clone();
                            }
                            j++;
                        }
                    }
                }
                // k must advance for every field, including those skipped by the branches, to keep
                // the two field arrays paired.
                k++;
            }
            return o;
        }
    }
}
