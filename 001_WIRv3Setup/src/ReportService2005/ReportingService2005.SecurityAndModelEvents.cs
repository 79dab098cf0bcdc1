#pragma warning disable 1591

namespace WIRv3Setup.ReportService2005 {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class ReportingService2005 : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public event ListSubscriptionsUsingDataSourceCompletedEventHandler ListSubscriptionsUsingDataSourceCompleted {
            // Delegate += builds a new invocation list with the handler appended. Adding a null
            // handler leaves the list unchanged, and adding the same handler twice makes it run
            // twice on each raise.
            add { ListSubscriptionsUsingDataSourceCompletedEvent += value; }
            // Delegate -= removes only the last matching occurrence: if handler H was added twice,
            // one removal leaves H in the list once. Removing a handler that was never added
            // changes nothing, and removing the only handler leaves the member null.
            remove { ListSubscriptionsUsingDataSourceCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event ListExtensionsCompletedEventHandler ListExtensionsCompleted {
            // This uses the same forwarding as the event above. The value must be a
            // ListExtensionsCompletedEventHandler, so the compiler rejects handlers of the other
            // events' delegate types.
            add { ListExtensionsCompletedEvent += value; }
            remove { ListExtensionsCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event ListEventsCompletedEventHandler ListEventsCompleted {
            add { ListEventsCompletedEvent += value; }
            remove { ListEventsCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event FireEventCompletedEventHandler FireEventCompleted {
            add { FireEventCompletedEvent += value; }
            remove { FireEventCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event ListTasksCompletedEventHandler ListTasksCompleted {
            // Subscriptions are not reference counted: each add stores the handler again, so code
            // that subscribes on every call must unsubscribe as often to avoid repeated callbacks.
            add { ListTasksCompletedEvent += value; }
            remove { ListTasksCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event ListRolesCompletedEventHandler ListRolesCompleted {
            add { ListRolesCompletedEvent += value; }
            remove { ListRolesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event CreateRoleCompletedEventHandler CreateRoleCompleted {
            add { CreateRoleCompletedEvent += value; }
            remove { CreateRoleCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event DeleteRoleCompletedEventHandler DeleteRoleCompleted {
            add { DeleteRoleCompletedEvent += value; }
            remove { DeleteRoleCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetRolePropertiesCompletedEventHandler GetRolePropertiesCompleted {
            add { GetRolePropertiesCompletedEvent += value; }
            remove { GetRolePropertiesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event SetRolePropertiesCompletedEventHandler SetRolePropertiesCompleted {
            // Delegate invocation lists are immutable, so += and -= store a new delegate in the
            // member rather than editing the existing list in place.
            add { SetRolePropertiesCompletedEvent += value; }
            remove { SetRolePropertiesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetSystemPoliciesCompletedEventHandler GetSystemPoliciesCompleted {
            add { GetSystemPoliciesCompletedEvent += value; }
            remove { GetSystemPoliciesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event SetSystemPoliciesCompletedEventHandler SetSystemPoliciesCompleted {
            add { SetSystemPoliciesCompletedEvent += value; }
            remove { SetSystemPoliciesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetPoliciesCompletedEventHandler GetPoliciesCompleted {
            add { GetPoliciesCompletedEvent += value; }
            remove { GetPoliciesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event SetPoliciesCompletedEventHandler SetPoliciesCompleted {
            add { SetPoliciesCompletedEvent += value; }
            remove { SetPoliciesCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event InheritParentSecurityCompletedEventHandler InheritParentSecurityCompleted {
            add { InheritParentSecurityCompletedEvent += value; }
            remove { InheritParentSecurityCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetSystemPermissionsCompletedEventHandler GetSystemPermissionsCompleted {
            add { GetSystemPermissionsCompletedEvent += value; }
            remove { GetSystemPermissionsCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetPermissionsCompletedEventHandler GetPermissionsCompleted {
            add { GetPermissionsCompletedEvent += value; }
            remove { GetPermissionsCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event LogonUserCompletedEventHandler LogonUserCompleted {
            // As with every accessor here, nothing checks value, so a null passed to add or remove
            // is accepted and has no effect.
            add { LogonUserCompletedEvent += value; }
            remove { LogonUserCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event LogoffCompletedEventHandler LogoffCompleted {
            add { LogoffCompletedEvent += value; }
            remove { LogoffCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event CreateModelCompletedEventHandler CreateModelCompleted {
            add { CreateModelCompletedEvent += value; }
            remove { CreateModelCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event GetModelDefinitionCompletedEventHandler GetModelDefinitionCompleted {
            add { GetModelDefinitionCompletedEvent += value; }
            remove { GetModelDefinitionCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event SetModelDefinitionCompletedEventHandler SetModelDefinitionCompleted {
            add { SetModelDefinitionCompletedEvent += value; }
            remove { SetModelDefinitionCompletedEvent -= value; }
        }
        
        /// <remarks/>
        public event ListModelPerspectivesCompletedEventHandler ListModelPerspectivesCompleted {
            add { ListModelPerspectivesCompletedEvent += value; }
            // Removal matches by delegate equality, which compares method and target, so a new
            // delegate instance wrapping the same method on the same object removes the handler
            // that was added earlier.
            remove { ListModelPerspectivesCompletedEvent -= value; }
        }
    }
}

#pragma warning restore 1591
