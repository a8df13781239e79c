/*
 * Holds per-row detail settings: a height of 50 and an expansion indicator height of 8 by default,
 * an expanded flag that starts true, and a string-keyed dictionary for arbitrary values.
 */
using System;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Data {
    public class TreeListRowDetails {
        private int height = 50, expansionIndicatorHeight = 8;
        private bool isExpanded = true;
        /// <summary>
        /// Each instance gets its own dictionary; the Data setter replaces it outright and accepts
        /// null.
        /// </summary>
        private Dictionary<String, Object> data = new Dictionary<String, Object>();
        public int Height {
            get {
                return height;
            }
            set {
                height = value;
            }
        }

        public int ExpansionIndicatorHeight {
            get {
                return expansionIndicatorHeight;
            }
            set {
                expansionIndicatorHeight = value;
            }
        }
        public bool IsExpanded {
            get {
                return isExpanded;
            }
            set {
                isExpanded = value;
            }
        }
        public Dictionary<string, Object> Data {
            get {
                return data;
            }
            set {
                data = value;
            }
        }
    }
}
