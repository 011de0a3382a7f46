/*
 * Represents a task that can hold child tasks, forming a tree. When a task has children, its
 * Duration, Start, End and Progress getters are computed recursively from those children, and the
 * task's own stored values are ignored. A task with no children returns its stored values instead.
 * Every setter writes the stored field even when children exist, so on a parent the written value
 * stays hidden until its children are removed. The Start and End setters keep the stored end no
 * earlier than the stored start, and Progress is clamped to the range 0 to 100.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MyProject
{
    [Serializable]
    public class Task
    {
        private string _name = string.Empty;
        private DateTime _start = DateTime.Now;
        private DateTime _end = DateTime.Now;
        private string _description = string.Empty;
        private int _progress = 0;
        /// <summary>
        /// Tasks exposes this list directly, so callers add and remove children through it. Adding
        /// any child switches the computed properties over to the child values.
        /// </summary>
        private readonly List<Task> _tasks = new List<Task>();
        private bool _expanded = false;
        private int _duration = 1;

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public List<Task> Tasks
        {
            get { return _tasks; }
        }

        public int Duration 
        {
            get 
            { 
                // Sums child durations through the tree. For example, children with durations 2
                // and 3 give 5. A task without children returns the stored value, which defaults
                // to 1.
                if (_tasks.Count > 0)
                {
                    int duration = 0;
                    foreach (Task task in _tasks)
                    {
                        duration += task.Duration;
                    }

                    return duration;
                }
                else
                {
                    return _duration;
                }
            }
            set { _duration = value; }
        }

        public DateTime Start
        {
            get 
            {
                if (Tasks.Count > 0)
                {
                    // Starts at MaxValue so the first child's Start replaces it, leaving the
                    // earliest child start.
                    DateTime result = DateTime.MaxValue;
                    foreach (Task task in Tasks)
                    {
                        if (result > task.Start)
                            result = task.Start;
                    }
                    return result;
                }
                else
                {
                    return _start;
                }
            }
            set 
            { 
                _start = value;
                // Setting a start later than the stored end moves the end to match. For example, a
                // start of day 5 with an end of day 3 makes the end day 5.
                if (_end < _start)
                    _end = _start;
            }
        }

        public int Progress
        {
            get
            {
                if (_tasks.Count > 0)
                {
                    int duration = 0;
                    decimal progress = 0;
                    decimal plainProgress = 0;
                    foreach (Task task in _tasks)
                    {
                        duration += task.Duration;
                        // Weights each child's progress by its duration, using decimal math so
                        // nothing truncates. For example, a child at 50 with duration 2 and one at
                        // 100 with duration 1 give 2 out of 3, which rounds to 67.
                        progress += (task.Progress / 100m) * task.Duration;
                        plainProgress += task.Progress;
                    }
                    // With no total duration to weight by, subtasks count equally.
                    if (duration == 0)
                        return System.Convert.ToInt32(plainProgress / _tasks.Count);
                    return System.Convert.ToInt32((progress / (decimal)duration) * 100m);
                }
                else
                {
                    return _progress;
                }
            }
            set 
            {
                // Out-of-range values are clamped rather than rejected, so 150 is stored as 100
                // and -5 as 0.
                if (value > 100)
                    _progress = 100;
                else if (value < 0)
                    _progress = 0;
                else
                    _progress = value; 
            }
        }

        public bool Completed
        {
            // On a parent, this is true only when the rounded weighted progress is exactly 100.
            get { return Progress == 100; }
            // Passing false does nothing and leaves progress unchanged.
            set { if (value) Progress = 100; }
        }

        public DateTime End
        {
            get 
            { 
                if (Tasks.Count > 0)
                {
                    // A default DateTime equals MinValue, so any child's End replaces it, leaving
                    // the latest child end.
                    DateTime result = new DateTime();
                    foreach (Task task in Tasks)
                    {
                        if (result < task.End)
                            result = task.End;
                    }
                    return result;
                }
                else
                {
                    return _end;
                }
            }
            set 
            { 
                _end = value;
                // Mirrors the Start setter by pulling the start back when the new end falls before
                // it.
                if (_start > value)
                    _start = value;
            }
        }

        public string Description
        {
            get { return _description; }
            set { _description = value; }
        }

        public bool Expanded
        {
            get { return _expanded; }
            set { _expanded = value; }
        }

        [Obsolete]
        public Image Image
        {
            get 
            {
                // Each get creates a new 150 by 20 pixel Bitmap, which the caller owns and must
                // dispose.
                Bitmap image = new Bitmap(150, 20);
                Graphics graph = Graphics.FromImage(image);

                graph.Dispose();
                return image;
            }
        }
    }
}
