/*
 * Collects device events into per-instance lists so that a test can later check them by count. The
 * handlers for device 1 and device 2 append a statistic object to the list keyed 1 or 2. Those
 * lists must first be created by GrantEventStatistics4Instance or ResetEventStatistics, or the
 * dictionary indexer throws. The reset overloads clear the lists wholly or by event type and data,
 * and the GetEventCount overloads count them the same ways. SetEventHandlingOnError chooses which
 * response the error handlers write back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace POSDynamicXMLTest.TestEngine {
    [Obsolete("Aktuell nicht nötig, wird nur vorsichtshalber beibehalten")]
    public class frmEventTrap : Form {
        /// <summary>
        /// Maps an instance ID to the events received for it, in arrival order; the handlers only
        /// use keys 1 and 2.
        /// </summary>
        private Dictionary<int, List<EventStatistics>> _eventStatistics = new Dictionary<int, List<EventStatistics>>();
        /// <summary>
        /// True by default; set by SetEventHandlingOnError and read by both error handlers to
        /// choose the response code.
        /// </summary>
        private bool _abortOnAsyncError = true;
        private System.ComponentModel.IContainer components = null;


        public frmEventTrap() {
            InitializeComponent();
        }

        #region Statistic voces for event handling
        /// <summary>
        /// Like every handler here, appends to a fixed instance list and throws
        /// KeyNotFoundException if that list was never created.
        /// </summary>
        public void device1_StatusUpdateEvent(int Data) {
            _eventStatistics[1].Add( new StatusUpdateStatistics(Data));
        }

        public void device1_OutputCompleteEvent(int OutputID) {
            _eventStatistics[1].Add( new OutputCompleteStatistics(OutputID));
            System.Diagnostics.Debug.WriteLine("OC: " + OutputID.ToString());
        }

        /// <summary>
        /// The response is written back through the ref parameter before recording, so the
        /// statistic stores the response actually returned to the caller.
        /// </summary>
        public void device1_ErrorEvent(int ResultCode,
                         int ResultCodeExtended,
                         int ErrorLocus,
                    ref int pErrorResponse) {
            if (_abortOnAsyncError) {
                pErrorResponse = 12;
            } else {
                pErrorResponse = 11;
            }

            _eventStatistics[1].Add( new ErrorEventStatistics(ResultCode, ResultCodeExtended, ErrorLocus, pErrorResponse));
        }

        /// <summary>
        /// The ref parameters are only read here, and their current values are copied into the
        /// record.
        /// </summary>
        public void device1_DirectIOEvent(int EventNumber,
                        ref int pData,
                        ref string pString) {
            _eventStatistics[1].Add( new DirectIOEventStatistics(EventNumber, pData, pString));
        }

        /// <summary>
        /// Same as the device-1 handler but records into list 2.
        /// </summary>
        public void device2_StatusUpdateEvent(int Data) {
            _eventStatistics[2].Add( new StatusUpdateStatistics(Data));
        }

        public void device2_OutputCompleteEvent(int OutputID) {
            _eventStatistics[2].Add( new OutputCompleteStatistics(OutputID));
        }

        public void device2_ErrorEvent(int ResultCode,
                         int ResultCodeExtended,
                         int ErrorLocus,
                    ref int pErrorResponse) {
            if (_abortOnAsyncError) {
                pErrorResponse = 12;
            } else {
                pErrorResponse = 11;
            }

            _eventStatistics[2].Add( new ErrorEventStatistics(ResultCode, ResultCodeExtended, ErrorLocus, pErrorResponse));
        }

        public void device2_DirectIOEvent(int EventNumber,
                        ref int pData,
                        ref string pString) {
            _eventStatistics[2].Add( new DirectIOEventStatistics(EventNumber, pData, pString));
        }
        #endregion

        #region Statistics interface members
        /// <summary>
        /// Replacing the dictionary drops any lists granted for IDs other than 1 and 2; only those
        /// two are recreated, empty.
        /// </summary>
        public void ResetEventStatistics() {
            _eventStatistics = new Dictionary<int, List<EventStatistics>>();
            ResetEventStatistics(1);
            ResetEventStatistics(2);
        }

        /// <summary>
        /// IDs above 2 are ignored; any other ID gets a fresh empty list, which also creates the
        /// list if it was missing.
        /// </summary>
        public void ResetEventStatistics(int instanceID) {
            if (instanceID > 2) return;

            _eventStatistics[instanceID] = new List<EventStatistics>();
        }

        public void ResetEventStatistics(EEventType evType) {
            ResetEventStatistics(1, evType);
            ResetEventStatistics(2, evType);
        }

        /// <summary>
        /// An event is removed when every bit of its type is set in evType, so a value combining
        /// several types clears each of them.
        /// </summary>
        public void ResetEventStatistics(int instanceID, EEventType evType) {
            if (instanceID > 2) return;

            // Matches are gathered first and removed afterwards, because changing a List while
            // foreach walks it throws InvalidOperationException.
            List<EventStatistics> removeEventStatistics = new List<EventStatistics>();
            foreach (EventStatistics currEventStatistic in _eventStatistics[instanceID]) {
                if ((evType & currEventStatistic.EventType) == currEventStatistic.EventType) {
                    removeEventStatistics.Add(currEventStatistic);
                }
            }

            foreach (EventStatistics currStat in removeEventStatistics) {
                _eventStatistics[instanceID].Remove(currStat);
            }
        }

        /// <summary>
        /// Removes events that pass the same type-bit test and whose per-type field matches
        /// instanceData: event number, result code, output ID or status; All skips the data check.
        /// An evType that matches no case removes nothing.
        /// </summary>
        public void ResetEventStatistics(int instanceID, EEventType evType, int instanceData) {
            if (instanceID > 2) return;

            List<EventStatistics> removeEventStatistics = new List<EventStatistics>();
            foreach (EventStatistics currEventStatistic in _eventStatistics[instanceID]) {
                if ((evType & currEventStatistic.EventType) == currEventStatistic.EventType) {
                    bool eventDataEqual = false;
                    switch (evType) {
                        case EEventType.All:
                            eventDataEqual = true;
                            break;
                        case EEventType.DirectIOEvent:
                            eventDataEqual = (currEventStatistic is DirectIOEventStatistics && 
                                ((DirectIOEventStatistics) currEventStatistic).EventNumber == instanceData);
                            break;
                        case EEventType.ErrorEvent:
                            eventDataEqual = (currEventStatistic is ErrorEventStatistics &&
                                ((ErrorEventStatistics) currEventStatistic).ResultCode == instanceData);
                            break;
                        case EEventType.OutputComplete:
                            eventDataEqual = (currEventStatistic is OutputCompleteStatistics &&
                                ((OutputCompleteStatistics) currEventStatistic).OutputID == instanceData);
                            break;
                        case EEventType.StatusUpdate:
                            eventDataEqual = (currEventStatistic is StatusUpdateStatistics &&
                                ((StatusUpdateStatistics) currEventStatistic).Status == instanceData);
                            break;
                    }

                    if (eventDataEqual) {
                        removeEventStatistics.Add(currEventStatistic);
                    }
                }
            }

            foreach (EventStatistics currStat in removeEventStatistics) {
                _eventStatistics[instanceID].Remove(currStat);
            }
        }

        /// <summary>
        /// Sums every list in the dictionary, including lists granted for IDs beyond 1 and 2.
        /// </summary>
        public int GetEventCount() {
            int returnValue = 0;
            foreach (KeyValuePair<int, List<EventStatistics>> kvp in _eventStatistics) {
                returnValue += kvp.Value.Count;
            }
            return returnValue;
        }

        /// <summary>
        /// IDs above 2 count as 0; any other ID must already have a list.
        /// </summary>
        public int GetEventCount(int instanceID) {
            int returnValue = 0;
            if (instanceID > 2) return returnValue;

            returnValue = _eventStatistics[instanceID].Count;
            return returnValue;
        }

        /// <summary>
        /// Unlike the bit-test overloads, this counts only events whose type equals evType exactly,
        /// or all of them when evType is All.
        /// </summary>
        public int GetEventCount(int instanceID, EEventType evType) {
            int returnValue = 0;
            if (instanceID > 2) return returnValue;

            foreach (EventStatistics currEventStatistic in _eventStatistics[instanceID]) {
                if (currEventStatistic.EventType == evType ||
                    evType == EEventType.All) {
                    returnValue++;
                }
            }
            return returnValue;
        }
        
        /// <summary>
        /// Uses the same type test and data fields as the matching reset overload. Under All, each
        /// type-matched event is counted directly, because eventDataEqual stays false in that case.
        /// </summary>
        public int GetEventCount(int instanceID, EEventType evType, int instanceData) {
            int returnValue = 0;
            if (instanceID > 2) return returnValue;

            foreach (EventStatistics currEventStatistic in _eventStatistics[instanceID]) {
                if ((evType & currEventStatistic.EventType) == currEventStatistic.EventType) {
                    bool eventDataEqual = false;
                    switch (evType) {
                        case EEventType.All:
                            returnValue++;
                            break;
                        case EEventType.DirectIOEvent:
                            eventDataEqual = (currEventStatistic is DirectIOEventStatistics &&
                                ((DirectIOEventStatistics)currEventStatistic).EventNumber == instanceData);
                            break;
                        case EEventType.ErrorEvent:
                            eventDataEqual = (currEventStatistic is ErrorEventStatistics &&
                                ((ErrorEventStatistics)currEventStatistic).ResultCode == instanceData);
                            break;
                        case EEventType.OutputComplete:
                            eventDataEqual = (currEventStatistic is OutputCompleteStatistics &&
                                ((OutputCompleteStatistics)currEventStatistic).OutputID == instanceData);
                            break;
                        case EEventType.StatusUpdate:
                            eventDataEqual = (currEventStatistic is StatusUpdateStatistics &&
                                ((StatusUpdateStatistics)currEventStatistic).Status == instanceData);
                            break;
                    }

                    if (eventDataEqual) {
                        returnValue++;
                    }
                }
            }
            return returnValue;
        }

        /// <summary>
        /// Zero selects abort mode and any other value clears it; the result is always 0.
        /// </summary>
        public long SetEventHandlingOnError(int errorHandlingMode) {
            if (errorHandlingMode == 0) {
                _abortOnAsyncError = true;
            } else {
                _abortOnAsyncError = false;
            }
            return 0;
        }

        /// <summary>
        /// Creates an empty list for an ID that has none and leaves an existing list and its events
        /// untouched; IDs above 2 can be granted too.
        /// </summary>
        public void GrantEventStatistics4Instance(int instanceID) {
            if (!_eventStatistics.ContainsKey(instanceID)) {
                _eventStatistics[instanceID] = new List<EventStatistics>();
            }
        }
        #endregion

        /// <summary>
        /// Disposes the designer container only on an explicit Dispose, then lets Form release its
        /// own resources.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets only size, scaling and caption; no child controls are added.
        /// </summary>
        private void InitializeComponent() {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.Name = "frmEventTrap";
            this.Text = "frmEventTrap";
            this.ResumeLayout(false);
        }
    }
}
