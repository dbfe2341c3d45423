// Stands in for Infragistics NetAdvantage: the key-to-action mappings that the grid looks up when a key is pressed.
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class GridKeyActionMapping
    {
        public GridKeyActionMapping(Keys keyCode, UltraGridAction actionCode, UltraGridState stateDisallowed, UltraGridState stateRequired,
            SpecialKeys specialKeysDisallowed, SpecialKeys specialKeysRequired)
        {
            KeyCode = keyCode;
            ActionCode = actionCode;
            StateDisallowed = stateDisallowed;
            StateRequired = stateRequired;
            SpecialKeysDisallowed = specialKeysDisallowed;
            SpecialKeysRequired = specialKeysRequired;
        }

        public Keys KeyCode { get; set; }
        public UltraGridAction ActionCode { get; set; }
        public UltraGridState StateDisallowed { get; set; }
        public UltraGridState StateRequired { get; set; }
        public SpecialKeys SpecialKeysDisallowed { get; set; }
        public SpecialKeys SpecialKeysRequired { get; set; }

        internal bool Matches(Keys key, SpecialKeys pressed, UltraGridState state) =>
            key == KeyCode && (pressed & SpecialKeysRequired) == SpecialKeysRequired && (pressed & SpecialKeysDisallowed & ~SpecialKeysRequired) == 0
            && (state & StateRequired) == StateRequired && (state & StateDisallowed) == 0;
    }

    public class GridKeyActionMappings : IEnumerable
    {
        private readonly List<GridKeyActionMapping> mappings = new List<GridKeyActionMapping>();

        /// <summary>
        /// Only the Tab and Shift+Tab mappings are built in, while the Infragistics grid starts
        /// with a full set for arrow keys, F2, Home, End and other keys.
        /// </summary>
        internal GridKeyActionMappings()
        {
            mappings.Add(new GridKeyActionMapping(Keys.Tab, UltraGridAction.NextCellByTab, 0, 0, SpecialKeys.All, 0));
            mappings.Add(new GridKeyActionMapping(Keys.Tab, UltraGridAction.PrevCellByTab, 0, 0, SpecialKeys.AltCtrl, SpecialKeys.Shift));
        }

        public int Count => mappings.Count;
        public GridKeyActionMapping this[int index] => mappings[index];
        public int Add(GridKeyActionMapping mapping) { mappings.Add(mapping); return mappings.Count - 1; }
        public void Remove(GridKeyActionMapping mapping) => mappings.Remove(mapping);
        public void Clear() => mappings.Clear();
        public GridKeyActionMappingEnumerator GetEnumerator() => new GridKeyActionMappingEnumerator(this);
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        // The first mapping for the key whose states and modifier keys fit.
        internal GridKeyActionMapping Find(Keys key, SpecialKeys pressed, UltraGridState state) =>
            mappings.Find(m => m.Matches(key, pressed, state));

        // Walks the mappings by position, so mappings added during the walk do not stop it.
        public class GridKeyActionMappingEnumerator : IEnumerator
        {
            private readonly GridKeyActionMappings owner;
            private readonly int count;
            private int index = -1;
            internal GridKeyActionMappingEnumerator(GridKeyActionMappings owner) { this.owner = owner; count = owner.Count; }
            public GridKeyActionMapping Current => owner[index];
            object IEnumerator.Current => Current;
            public bool MoveNext() => ++index < count;
            public void Reset() => index = -1;
        }
    }
}
