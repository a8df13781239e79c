/*
 * Holds an ordered list of keys that make up one row. Duplicates are allowed, and removing a key
 * that is absent does nothing.
 */
using System;
using System.Collections.Generic;


namespace SYSALIN.Controls.Grid.Input
{
    public class KeyRow
    {
        private List<Key> keys = new List<Key>();
        public List<Key> Keys
        {
            get
            {
                return keys;
            }
        }

        public void Add(Key key)
        {
            keys.Add(key);
        }

        public void Remove(Key key)
        {
            if (keys.Contains(key))
                keys.Remove(key);
        }
    }
}
