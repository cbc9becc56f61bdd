/*
 * Gives each listed partial class in the admin, change-management, editable-phonebook and
 * fax-server namespaces a public copy constructor. Each one takes an existing instance of the same
 * class and builds the new one by calling Assign with it. Assign, not these constructors, decides
 * what is copied, how deeply, and how a null argument is handled. Each constructor follows the
 * normal C# order: field initializers, then the base constructor, then the Assign call in the
 * body. None of them chains to another constructor of its own class, so the copy comes only from
 * those three steps.
 */
using System.Security.Permissions;
using System.ServiceModel;
using IpPbx.Configuration.Model;

namespace SConfigStore
{
    namespace SAdmin
    {
        public partial class CMBulkAdminResultList 
        {
            /// <summary>
            /// Creates a fresh CMBulkAdminResultList from rhs. The result is always a distinct
            /// object, so reassigning one of its fields later leaves rhs unchanged. Nested objects
            /// are shared with rhs or not depending on Assign.
            /// </summary>
            public CMBulkAdminResultList(CMBulkAdminResultList rhs)
            {
                // Nothing follows this call, so the state Assign leaves on the new object is
                // exactly what the caller receives. Initializers and the base constructor have
                // already run by the time it starts.
                Assign(rhs);
            }
        };

        public partial class CMTenantPbxInstanceResellerInfo
        {
            /// <summary>
            /// Because this class declares a constructor with a parameter, the compiler supplies no
            /// implicit parameterless one. new CMTenantPbxInstanceResellerInfo() compiles only if
            /// another declaration of this partial class writes such a constructor out.
            /// </summary>
            public CMTenantPbxInstanceResellerInfo(CMTenantPbxInstanceResellerInfo rhs)
            {
                // If Assign throws, the exception propagates out of the new expression and the
                // caller never gets a reference to the partly filled object.
                Assign(rhs);
            }
        };
    };

    namespace SChangeManagement
    {
        public partial class CMDataCacheSubscription
        {
            /// <summary>
            /// Because rhs is typed as CMDataCacheSubscription, an instance of a derived class is
            /// accepted as well. The new object is still exactly a CMDataCacheSubscription, and
            /// only what this type's Assign handles carries over.
            /// </summary>
            public CMDataCacheSubscription(CMDataCacheSubscription rhs)
            {
                // Assign has to be an instance method of this class or a base class that accepts a
                // CMDataCacheSubscription. Changing its name or parameter type stops this
                // constructor from compiling.
                Assign(rhs);
            }
        };

        public partial class CMPortLEDSubscription
        {
            /// <summary>
            /// There is no : this(...) initializer, so work done in other constructors of
            /// CMPortLEDSubscription is skipped for copies. Anything a copy depends on must come
            /// from field initializers, the base constructor or Assign.
            /// </summary>
            public CMPortLEDSubscription(CMPortLEDSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMActivatePortLedEventArgs
        {
            /// <summary>
            /// With no explicit : base(...), the base class's parameterless constructor runs before
            /// this body. The base must offer an accessible one for this declaration to compile.
            /// </summary>
            public CMActivatePortLedEventArgs(CMActivatePortLedEventArgs rhs)
            {
                // Assign is called unqualified, so it binds by normal overload resolution to the
                // best match visible in this class, which may be inherited. A same-named method
                // added to this class with a closer parameter type would be picked instead.
                Assign(rhs);
            }
        };

        public partial class CMForwardingSubscription
        {
            /// <summary>
            /// The parameter is CMForwardingSubscription, not the separate CMForwardingEventArgs,
            /// so this constructor copies within one type only.
            /// </summary>
            public CMForwardingSubscription(CMForwardingSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMForwardingEventArgs
        {
            /// <summary>
            /// Calling Assign from inside the constructor means no other code can reach the object
            /// while it is being filled, unless Assign itself hands out this.
            /// </summary>
            public CMForwardingEventArgs(CMForwardingEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserAndInternalsSubscription
        {
            public CMUserAndInternalsSubscription(CMUserAndInternalsSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserAndInternalsEventArgs
        {
            public CMUserAndInternalsEventArgs(CMUserAndInternalsEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalConfigSubscription
        {
            /// <summary>
            /// For example, after var b = new CMGlobalConfigSubscription(a), b and a are different
            /// references. Setting a field on b to a new value does not change that field on a.
            /// </summary>
            public CMGlobalConfigSubscription(CMGlobalConfigSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalConfigEventArgs
        {
            public CMGlobalConfigEventArgs(CMGlobalConfigEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserCertificateSubscription
        {
            public CMUserCertificateSubscription(CMUserCertificateSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserCertificateEventArgs
        {
            public CMUserCertificateEventArgs(CMUserCertificateEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalMediaConfigSubscription
        {
            public CMGlobalMediaConfigSubscription(CMGlobalMediaConfigSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalMediaConfigEventArgs
        {
            public CMGlobalMediaConfigEventArgs(CMGlobalMediaConfigEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalRecordingConfigSubscription
        {
            public CMGlobalRecordingConfigSubscription(CMGlobalRecordingConfigSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalRecordingConfigEventArgs
        {
            public CMGlobalRecordingConfigEventArgs(CMGlobalRecordingConfigEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMPortHostEnabledSubscription
        {
            public CMPortHostEnabledSubscription(CMPortHostEnabledSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMPortHostEnabledEventArgs
        {
            public CMPortHostEnabledEventArgs(CMPortHostEnabledEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMPortSubscription
        {
            /// <summary>
            /// A class derived from CMPortSubscription can reuse this copy logic by chaining its
            /// own copy constructor with : base(rhs), since a derived instance converts to this
            /// parameter type.
            /// </summary>
            public CMPortSubscription(CMPortSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMPortEventArgs
        {
            public CMPortEventArgs(CMPortEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserMediaSubscription
        {
            public CMUserMediaSubscription(CMUserMediaSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserMediaEventArgs
        {
            public CMUserMediaEventArgs(CMUserMediaEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserRemoteInquirySubscription
        {
            public CMUserRemoteInquirySubscription(CMUserRemoteInquirySubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserRemoteInquiryEventArgs
        {
            public CMUserRemoteInquiryEventArgs(CMUserRemoteInquiryEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMVoicemailCounterSubscription
        {
            public CMVoicemailCounterSubscription(CMVoicemailCounterSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMVoicemailCounterEventArgs
        {
            public CMVoicemailCounterEventArgs(CMVoicemailCounterEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMInternalNumberSubscription
        {
            public CMInternalNumberSubscription(CMInternalNumberSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMInternalNumberEventArgs
        {
            public CMInternalNumberEventArgs(CMInternalNumberEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserStaticSubscription
        {
            public CMUserStaticSubscription(CMUserStaticSubscription rhs)
            {
                Assign(rhs);
            }
        };
        
        public partial class CMUserStaticEventArgs
        {
            public CMUserStaticEventArgs(CMUserStaticEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMMembershipSubscription
        {
            public CMMembershipSubscription(CMMembershipSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMMembershipEventArgs
        {
            public CMMembershipEventArgs(CMMembershipEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMSignalRelationSubscription
        {
            public CMSignalRelationSubscription(CMSignalRelationSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMSignalRelationEventArgs
        {
            public CMSignalRelationEventArgs(CMSignalRelationEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMSubstituteNumberSubscription
        {
            public CMSubstituteNumberSubscription(CMSubstituteNumberSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMSubstituteNumberEventArgs
        {
            public CMSubstituteNumberEventArgs(CMSubstituteNumberEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMPhoneControllerSubscription
        {
            public CMPhoneControllerSubscription(CMPhoneControllerSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMNumberProfileSubscription
        {
            public CMNumberProfileSubscription(CMNumberProfileSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMProviderProfileSubscription
        {
            public CMProviderProfileSubscription(CMProviderProfileSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGenericSubscription
        {
            /// <summary>
            /// The name does not make this type generic in the C# sense. It has no type parameters,
            /// and rhs must be a CMGenericSubscription or an instance of a class derived from it.
            /// </summary>
            public CMGenericSubscription(CMGenericSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGenericCallEventArgs
        {
            public CMGenericCallEventArgs(CMGenericCallEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalFtpConfigSubscription
        {
            public CMGlobalFtpConfigSubscription(CMGlobalFtpConfigSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMGlobalFtpConfigEventArgs
        {
            public CMGlobalFtpConfigEventArgs(CMGlobalFtpConfigEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMCtiSubscription
        {
            public CMCtiSubscription(CMCtiSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMCtiEventArgs
        {
            public CMCtiEventArgs(CMCtiEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMOfficeUCSubscription
        {
            public CMOfficeUCSubscription(CMOfficeUCSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMOfficeUCEventArgs
        {
            public CMOfficeUCEventArgs(CMOfficeUCEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserSipCredentialsSubscription
        {
            public CMUserSipCredentialsSubscription(CMUserSipCredentialsSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMUserSipCredentialsEventArgs
        {
            public CMUserSipCredentialsEventArgs(CMUserSipCredentialsEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTForwardingConfig
        {
            /// <summary>
            /// Every CMT-prefixed class from here to the end of this namespace has the same shape:
            /// the copy is built by Assign alone, with no extra checks or defaults in the
            /// constructor body.
            /// </summary>
            public CMTForwardingConfig(CMTForwardingConfig rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTGlobalConfig
        {
            public CMTGlobalConfig(CMTGlobalConfig rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTGlobalMediaConfig 
        {
            public CMTGlobalMediaConfig(CMTGlobalMediaConfig rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTRecordingConfig
        {
            public CMTRecordingConfig(CMTRecordingConfig rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTPortHostEnabled
        {
            public CMTPortHostEnabled(CMTPortHostEnabled rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTUserMediaConfig
        {
            public CMTUserMediaConfig(CMTUserMediaConfig rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTRemoteInquiry
        {
            public CMTRemoteInquiry(CMTRemoteInquiry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTVoicemailCounter
        {
            public CMTVoicemailCounter(CMTVoicemailCounter rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTUserStatic
        {
            public CMTUserStatic(CMTUserStatic rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTInternalNumber 
        {
            public CMTInternalNumber(CMTInternalNumber rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTMembership
        {
            public CMTMembership(CMTMembership rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTSignalRelation
        {
            public CMTSignalRelation(CMTSignalRelation rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTSubstitutedNumber
        {
            public CMTSubstitutedNumber(CMTSubstitutedNumber rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTGlobalFirmware
        {
            public CMTGlobalFirmware(CMTGlobalFirmware rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMTCtiSetting
        {
            public CMTCtiSetting(CMTCtiSetting rhs)
            {
                Assign(rhs);
            }
        };
    }   //   namespace SChangeManagement

    namespace SEditablePhonebook
    {
        public partial class CMEditablePhonebookEntry
        {
            /// <summary>
            /// CMEditablePhonebookEntry and the phonebook collection types after it each copy only
            /// objects of their own class. Copying an entry therefore involves no collection
            /// constructor.
            /// </summary>
            public CMEditablePhonebookEntry(CMEditablePhonebookEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMEditablePhonebookPrimaryCollection
        {
            /// <summary>
            /// For this collection type, Assign decides whether the copy gets its own set of
            /// entries or shares rhs's set. Adding to or removing from the copy may or may not be
            /// visible through rhs.
            /// </summary>
            public CMEditablePhonebookPrimaryCollection(CMEditablePhonebookPrimaryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMEditablePhonebookEnum
        {
            public CMEditablePhonebookEnum(CMEditablePhonebookEnum rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMEditablePhonebookEntrySortableCollection
        {
            /// <summary>
            /// The constructor adds no entries and applies no ordering of its own. The copy's
            /// contents are exactly what Assign produces from rhs.
            /// </summary>
            public CMEditablePhonebookEntrySortableCollection(CMEditablePhonebookEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };
    }   //  namespace SEditablePhonebook

    namespace SFaxServer
    {
        public partial class CMFaxServerFacade
        {
            /// <summary>
            /// Copying CMFaxServerFacade creates a second instance. Any state it holds beyond plain
            /// values is duplicated or shared as Assign decides.
            /// </summary>
            public CMFaxServerFacade(CMFaxServerFacade rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxAdminFacade
        {
            public CMFaxAdminFacade(CMFaxAdminFacade rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxClientFacade
        {
            public CMFaxClientFacade(CMFaxClientFacade rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxPrinterGatewayFacade
        {
            public CMFaxPrinterGatewayFacade(CMFaxPrinterGatewayFacade rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerInfo
        {
            public CMFaxServerInfo(CMFaxServerInfo rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerCallbackSubscription
        {
            /// <summary>
            /// The constructor body registers nothing and subscribes to nothing itself. Its only
            /// action is the Assign call, just as in the other copies here.
            /// </summary>
            public CMFaxServerCallbackSubscription(CMFaxServerCallbackSubscription rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMControlFaxChannelCallbackEventArgs
        {
            public CMControlFaxChannelCallbackEventArgs(CMControlFaxChannelCallbackEventArgs rhs)
            {
                Assign(rhs);
            }
        };
        
        public partial class CMControlFaxJobCallbackEventArgs
        {
            public CMControlFaxJobCallbackEventArgs(CMControlFaxJobCallbackEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerConfigCallbackEventArgs
        {
            public CMFaxServerConfigCallbackEventArgs(CMFaxServerConfigCallbackEventArgs rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxJobStatusEntry
        {
            /// <summary>
            /// CMFaxJobStatusEntry and its sortable and primary collections are three distinct
            /// parameter types. Building a collection copy goes through this entry constructor only
            /// if that collection's Assign calls it.
            /// </summary>
            public CMFaxJobStatusEntry(CMFaxJobStatusEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxJobStatusEntrySortableCollection
        {
            public CMFaxJobStatusEntrySortableCollection(CMFaxJobStatusEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxJobStatusPrimaryCollection
        {
            public CMFaxJobStatusPrimaryCollection(CMFaxJobStatusPrimaryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerConfigPrimaryCollection
        {
            public CMFaxServerConfigPrimaryCollection(CMFaxServerConfigPrimaryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerConfigEntrySortableCollection
        {
            public CMFaxServerConfigEntrySortableCollection(CMFaxServerConfigEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxServerConfigEntry
        {
            public CMFaxServerConfigEntry(CMFaxServerConfigEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxPrinterEntrySortableCollection
        {
            public CMFaxPrinterEntrySortableCollection(CMFaxPrinterEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxPrinterEntryCollection
        {
            /// <summary>
            /// Whether a CMFaxPrinterEntryCollection copy holds its own entries or the same ones as
            /// rhs rests on Assign. Code that edits a copy should not assume rhs stays unaffected
            /// unless Assign is known to duplicate them.
            /// </summary>
            public CMFaxPrinterEntryCollection(CMFaxPrinterEntryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxPrinterEntry
        {
            public CMFaxPrinterEntry(CMFaxPrinterEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxChannelEntry
        {
            public CMFaxChannelEntry(CMFaxChannelEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxChannelEntryCollection
        {
            /// <summary>
            /// CMFaxChannelEntryCollection and CMFaxChannelEntrySortableCollection each accept only
            /// their own type. One can be passed where the other is expected only if a conversion
            /// or inheritance link exists between them.
            /// </summary>
            public CMFaxChannelEntryCollection(CMFaxChannelEntryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxChannelEntrySortableCollection
        {
            public CMFaxChannelEntrySortableCollection(CMFaxChannelEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxChannelStatusEntry
        {
            public CMFaxChannelStatusEntry(CMFaxChannelStatusEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxFwdTableViewEntry
        {
            public CMFaxFwdTableViewEntry(CMFaxFwdTableViewEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxFwdTableViewEntrySortableCollection
        {
            public CMFaxFwdTableViewEntrySortableCollection(CMFaxFwdTableViewEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxFwdTableViewPrimaryCollection
        {
            public CMFaxFwdTableViewPrimaryCollection(CMFaxFwdTableViewPrimaryCollection rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxJobEntry
        {
            public CMFaxJobEntry(CMFaxJobEntry rhs)
            {
                Assign(rhs);
            }
        };

        public partial class CMFaxJobEntrySortableCollection
        {
            /// <summary>
            /// The last pair, CMFaxJobEntry and its sortable collection, keeps the same contract. A
            /// change to either class's Assign changes what these copies contain.
            /// </summary>
            public CMFaxJobEntrySortableCollection(CMFaxJobEntrySortableCollection rhs)
            {
                Assign(rhs);
            }
        };

    }   //   namespace SFaxServer    
}   //  namespace SConfigStore
