/*
 * Generic state machine in which each state value maps to an action that returns the next state.
 * Update runs the current state's action and stores the result as the new state.
 */
using System.Collections.Generic;
using System.Windows;
using Microsoft.Win32;

namespace ScannerUtility;

public class StateMachine<T> where T : struct
{
    public delegate T StateMachineAction();

    public T State { get; set; }

    public StateMachineAction this[T state]
    {
        get => _actions[state];
        set => _actions[state] = value;
    }

    public StateMachine(T state)
    {
        State = state;
    }

    public void Update()
    {
        // A state with no registered action throws KeyNotFoundException.
        State = _actions[State]();
    }

    #region Fields
    private readonly Dictionary<T, StateMachineAction> _actions = [];
    #endregion
}
