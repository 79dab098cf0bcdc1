#pragma warning disable 1591

namespace WIRv3Setup.ReportService2005 {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class ReportingService2005 : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Adding uses delegate combination, so a handler subscribed twice sits in the list twice
        /// and runs twice per notification. Adding null leaves the field unchanged.
        /// </summary>
        public event SetExecutionOptionsCompletedEventHandler SetExecutionOptionsCompleted {
            add { SetExecutionOptionsCompletedEvent += value; }
            // Removal takes out only the last matching occurrence. Removing a handler that was
            // never added does nothing, and removing the final one sets the field back to null.
            remove { SetExecutionOptionsCompletedEvent -= value; }
        }
        
        /// <summary>
        /// Every later accessor pair follows the same pattern. The delegate type, here
        /// GetExecutionOptionsCompletedEventHandler, fixes the handler signature for each
        /// operation.
        /// </summary>
        public event GetExecutionOptionsCompletedEventHandler GetExecutionOptionsCompleted {
            add { GetExecutionOptionsCompletedEvent += value; }
            remove { GetExecutionOptionsCompletedEvent -= value; }
        }
        
        public event SetCacheOptionsCompletedEventHandler SetCacheOptionsCompleted {
            add { SetCacheOptionsCompletedEvent += value; }
            remove { SetCacheOptionsCompletedEvent -= value; }
        }
        
        public event GetCacheOptionsCompletedEventHandler GetCacheOptionsCompleted {
            add { GetCacheOptionsCompletedEvent += value; }
            remove { GetCacheOptionsCompletedEvent -= value; }
        }
        
        public event UpdateReportExecutionSnapshotCompletedEventHandler UpdateReportExecutionSnapshotCompleted {
            add { UpdateReportExecutionSnapshotCompletedEvent += value; }
            remove { UpdateReportExecutionSnapshotCompletedEvent -= value; }
        }
        
        public event FlushCacheCompletedEventHandler FlushCacheCompleted {
            add { FlushCacheCompletedEvent += value; }
            remove { FlushCacheCompletedEvent -= value; }
        }
        
        /// <summary>
        /// The two job events, ListJobsCompleted and CancelJobCompleted, keep separate fields, so a
        /// handler on one is never called for the other.
        /// </summary>
        public event ListJobsCompletedEventHandler ListJobsCompleted {
            add { ListJobsCompletedEvent += value; }
            remove { ListJobsCompletedEvent -= value; }
        }
        
        public event CancelJobCompletedEventHandler CancelJobCompleted {
            add { CancelJobCompletedEvent += value; }
            remove { CancelJobCompletedEvent -= value; }
        }
        
        /// <summary>
        /// The data source events, from here through GetItemDataSourcePromptsCompleted, each have
        /// their own handler type and field, and they share nothing with one another.
        /// </summary>
        public event CreateDataSourceCompletedEventHandler CreateDataSourceCompleted {
            add { CreateDataSourceCompletedEvent += value; }
            remove { CreateDataSourceCompletedEvent -= value; }
        }
        
        public event GetDataSourceContentsCompletedEventHandler GetDataSourceContentsCompleted {
            add { GetDataSourceContentsCompletedEvent += value; }
            remove { GetDataSourceContentsCompletedEvent -= value; }
        }
        
        public event SetDataSourceContentsCompletedEventHandler SetDataSourceContentsCompleted {
            add { SetDataSourceContentsCompletedEvent += value; }
            remove { SetDataSourceContentsCompletedEvent -= value; }
        }
        
        public event EnableDataSourceCompletedEventHandler EnableDataSourceCompleted {
            add { EnableDataSourceCompletedEvent += value; }
            remove { EnableDataSourceCompletedEvent -= value; }
        }
        
        public event DisableDataSourceCompletedEventHandler DisableDataSourceCompleted {
            add { DisableDataSourceCompletedEvent += value; }
            remove { DisableDataSourceCompletedEvent -= value; }
        }
        
        public event SetItemDataSourcesCompletedEventHandler SetItemDataSourcesCompleted {
            add { SetItemDataSourcesCompletedEvent += value; }
            remove { SetItemDataSourcesCompletedEvent -= value; }
        }
        
        public event GetItemDataSourcesCompletedEventHandler GetItemDataSourcesCompleted {
            add { GetItemDataSourcesCompletedEvent += value; }
            remove { GetItemDataSourcesCompletedEvent -= value; }
        }
        
        public event GetItemDataSourcePromptsCompletedEventHandler GetItemDataSourcePromptsCompleted {
            add { GetItemDataSourcePromptsCompletedEvent += value; }
            remove { GetItemDataSourcePromptsCompletedEvent -= value; }
        }
        
        /// <summary>
        /// The report history events begin here. Their accessors touch only their own fields, so
        /// subscribing here has no effect on the execution snapshot event above.
        /// </summary>
        public event CreateReportHistorySnapshotCompletedEventHandler CreateReportHistorySnapshotCompleted {
            add { CreateReportHistorySnapshotCompletedEvent += value; }
            remove { CreateReportHistorySnapshotCompletedEvent -= value; }
        }
        
        public event SetReportHistoryOptionsCompletedEventHandler SetReportHistoryOptionsCompleted {
            add { SetReportHistoryOptionsCompletedEvent += value; }
            remove { SetReportHistoryOptionsCompletedEvent -= value; }
        }
        
        public event GetReportHistoryOptionsCompletedEventHandler GetReportHistoryOptionsCompleted {
            add { GetReportHistoryOptionsCompletedEvent += value; }
            remove { GetReportHistoryOptionsCompletedEvent -= value; }
        }
        
        public event SetReportHistoryLimitCompletedEventHandler SetReportHistoryLimitCompleted {
            add { SetReportHistoryLimitCompletedEvent += value; }
            remove { SetReportHistoryLimitCompletedEvent -= value; }
        }
        
        public event GetReportHistoryLimitCompletedEventHandler GetReportHistoryLimitCompleted {
            add { GetReportHistoryLimitCompletedEvent += value; }
            remove { GetReportHistoryLimitCompletedEvent -= value; }
        }
        
        /// <summary>
        /// ListReportHistoryCompleted closes the set. Like every accessor in this class, these only
        /// edit the field and never invoke any handler themselves.
        /// </summary>
        public event ListReportHistoryCompletedEventHandler ListReportHistoryCompleted {
            add { ListReportHistoryCompletedEvent += value; }
            remove { ListReportHistoryCompletedEvent -= value; }
        }
    }
}

#pragma warning restore 1591
