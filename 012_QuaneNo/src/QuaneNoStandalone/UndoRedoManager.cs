/*
 * Keeps separate last-in-first-out stacks of edit records so that callers can undo and redo
 * changes. Each record pairs stored values with row and column positions and a change kind.
 * Callers push a record onto the undo or redo stack and pop it back when reversing an edit.
 * Nothing here moves records between the stacks or clears redo on a new push, so that bookkeeping
 * falls to the caller.
 */
using System;
using System.Collections.Generic;

namespace QuaneNoStandalone
{
    public class UndoRedoManager
    {
        public enum StackType_e
        {
            UNDO, REDO
        };

        /// <summary>
        /// Inside this class the name Action means this record, not System.Action. Value, RowIndex
        /// and ColIndex are parallel lists, and entry i of each describes one cell.
        /// </summary>
        public class Action
        {
            public enum ChangeMode
            {
                Add, Delete, Modify
            };

            public List<object> Value { get; private set; } = new List<object>();
            public List<int> RowIndex { get; private set; } = new List<int>();
            public List<int> ColIndex { get; private set; } = new List<int>();
            public ChangeMode Change { get; private set; }

            public Action(object Value, int RowIndex, int ColIndex, ChangeMode Change = ChangeMode.Modify)
            {
                this.Value.Add(Value);
                this.RowIndex.Add(RowIndex);
                this.ColIndex.Add(ColIndex);
                this.Change = Change;
            }

            /// <summary>
            /// The caller's lists are stored by reference, so later changes to them show up in the
            /// record.
            /// </summary>
            public Action(List<object> Value, List<int> RowIndex, List<int> ColIndex, ChangeMode Change = ChangeMode.Modify)
            {
                this.Value = Value;
                this.RowIndex = RowIndex;
                this.ColIndex = ColIndex;
                this.Change = Change;
            }
        }

        private Stack<Action> mUndoStack = new Stack<Action>();
        private Stack<Action> mRedoStack = new Stack<Action>();

        public Stack<Action> UndoStack { get { return mUndoStack; } }
        public Stack<Action> RedoStack { get { return mRedoStack; } }

        public void ClearStacks()
        {
            UndoStack.Clear();
            RedoStack.Clear();
        }

        public void ClearStacks(StackType_e stackType)
        {
            if (stackType == StackType_e.UNDO) { UndoStack.Clear(); }
            if (stackType == StackType_e.REDO) { RedoStack.Clear(); }
        }

        public void Push(Action action, StackType_e stackType)
        {
            if (stackType == StackType_e.UNDO) { UndoStack.Push(action); }
            if (stackType == StackType_e.REDO) { RedoStack.Push(action); }
        }

        /// <summary>
        /// An empty stack throws InvalidOperationException with the same message for either stack.
        /// Null is returned only for an enum value that is neither UNDO nor REDO, such as a cast
        /// integer.
        /// </summary>
        public Action Pop(StackType_e stackType)
        {
            if (stackType == StackType_e.UNDO)
            {
                if (UndoStack.Count == 0)
                {
                    throw new System.InvalidOperationException("No values on the stack.");
                }
                return UndoStack.Pop();
            }
            if (stackType == StackType_e.REDO)
            {
                if (RedoStack.Count == 0)
                {
                    throw new System.InvalidOperationException("No values on the stack.");
                }
                return RedoStack.Pop();
            }
            return null;
        }
    }
}
