/*
 * Makes a member-by-member copy of any derived object through reflection. Clone builds a fresh
 * instance of the runtime type and walks its public fields, pairing each source field with the
 * same field on the copy by position. It first copies or clones the field's value. A second pass
 * over the same field then gives list and dictionary fields their own container, with ICloneable
 * elements replaced by their clones.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable]
    public abstract class BaseObject : ICloneable
    {
        #region ICloneable 成员

        public object Clone()
        {
            // Needs a public parameterless constructor on the runtime type, or CreateInstance
            // throws.
            object o = Activator.CreateInstance( this.GetType( ) );
            // GetFields() without flags returns only public fields, so private fields of the copy
            // keep what the constructor set. Both arrays come from the same type, so index i names
            // the same field in each.
            System.Reflection.FieldInfo [ ] cpNew = o.GetType( ).GetFields( );
            int i = 0;
            foreach ( System.Reflection.FieldInfo f in this.GetType( ).GetFields( ) )
            {
                // A field whose declared type is ICloneable gets its value's own Clone result; a
                // null value is copied as null.
                Type b = f.FieldType.GetInterface( "ICloneable", true );
                if ( b != null && f.GetValue( this ) != null )
                {
                    ICloneable obj = ( ICloneable )f.GetValue( this );
                    cpNew [ i ].SetValue( o, obj.Clone( ) );
                }
                else
                {
                    cpNew [ i ].SetValue( o, f.GetValue( this ) );
                }
                // Runs after the assignment above, so it works on whatever value the copy now
                // holds for this field.
                Type IEnumerableInterface = f.FieldType.GetInterface( "IEnumerable", true );
                if ( IEnumerableInterface != null && f.GetValue( this ) != null )
                {
                    System.Collections.IEnumerable enumerable = ( System.Collections.IEnumerable )f.GetValue( this );
                    Type IListInterface = cpNew [ i ].FieldType.GetInterface( "IList", true );
                    Type IDictionaryInterface = cpNew [ i ].FieldType.GetInterface( "IDictionary", true );
                    int j = 0;
                    if ( IListInterface != null )
                    {
                        System.Collections.IList list = ( System.Collections.IList )cpNew [ i ].GetValue( o );
                        // A List<T> is not ICloneable, so the copy still holds the original's
                        // list. A new list of the same type is filled so the two objects stop
                        // sharing it. An array is ICloneable, already has its own instance and
                        // skips this.
                        if ( object.ReferenceEquals( list, enumerable ) )
                        {
                            list = ( System.Collections.IList )Activator.CreateInstance( list.GetType( ) );
                            foreach ( object item in enumerable )
                                list.Add( item );
                            cpNew [ i ].SetValue( o, list );
                        }
                        // j walks the source in the same order as the copy, so each ICloneable
                        // item is swapped in place. For example, [a, b] with only a cloneable
                        // becomes [a.Clone(), b], and b stays shared.
                        foreach ( object item in enumerable )
                        {
                            b = item.GetType( ).GetInterface( "ICloneable", true );
                            if ( b != null )
                            {
                                ICloneable itemClone = ( ICloneable )item;
                                list [ j ] = itemClone.Clone( );
                            }
                            j++;
                        }
                    }
                    else if ( IDictionaryInterface != null )
                    {
                        System.Collections.IDictionary dictionary = ( System.Collections.IDictionary )cpNew [ i ].GetValue( o );
                        System.Collections.IDictionary source = ( System.Collections.IDictionary )enumerable;
                        // As with lists, a shared dictionary is rebuilt as a new one of the same
                        // type with the same key/value pairs.
                        if ( object.ReferenceEquals( dictionary, source ) )
                        {
                            dictionary = ( System.Collections.IDictionary )Activator.CreateInstance( dictionary.GetType( ) );
                            foreach ( System.Collections.DictionaryEntry entry in source )
                                dictionary.Add( entry.Key, entry.Value );
                            cpNew [ i ].SetValue( o, dictionary );
                        }
                        j = 0;
                        // Only values are cloned and keys stay shared. Writing to dictionary while
                        // enumerating source works because they are now separate objects.
                        foreach ( System.Collections.DictionaryEntry item in source )
                        {
                            b = item.Value.GetType( ).GetInterface( "ICloneable", true );
                            if ( b != null )
                            {
                                ICloneable itemClone = ( ICloneable )item.Value;
                                dictionary [ item.Key ] = itemClone.Clone( );
                            }
                            j++;
                        }
                    }
                }
                // Advances once per field on every path, keeping i aligned with cpNew.
                i++;
            }
            return o;
        }

        #endregion
    }
}
