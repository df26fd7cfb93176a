/*
 * Decides whether the current thread's principal holds a requested access right, using one shared,
 * lazily built instance. The constructor fills a fixed table that maps some rights to the set of
 * roles that satisfy them. IsGranted reads the principal from the thread, rejects it outright if
 * it is not a CustomPrincipal or carries the NoAcceess role, and otherwise checks either the table
 * entry or the right's own name. Role names are compared as the enum member names produced by
 * ToString.
 */
using static Business.Data.Constants;
using InventoryPlus.Library;
using System.Collections.Generic;
using System.Linq;

namespace InventoryPlus.Library
{
    public sealed partial class AccessControlService
    {
        /// <summary>
        /// Lazy&lt;T&gt; with its default mode runs the private constructor at most once, on first
        /// read of Instance, even when several threads read it at the same time.
        /// </summary>
        private static readonly System.Lazy<AccessControlService> _instance = new(() => new AccessControlService());
        /// <summary>
        /// Each key is a requested right, and its set lists the roles that satisfy it. Every entry
        /// in this table contains both Administrator and the key itself.
        /// </summary>
        private readonly Dictionary<AccessRights, HashSet<AccessRights>> _linkedRights;
        public static AccessControlService Instance => _instance.Value;

        private AccessControlService()
        {
            // Dictionary initializer syntax calls Add, so giving the same key twice would throw
            // ArgumentException here, and that would surface on the first read of Instance.
            _linkedRights = new Dictionary<AccessRights, HashSet<AccessRights>>
            {
                { AccessRights.YouCantCheckOutIfNoApplicabilityAvailable, [AccessRights.Administrator, AccessRights.CanViewAdministration, AccessRights.PurchaseControlAll, AccessRights.PurchaseControlLocal, AccessRights.YouCantCheckOutIfNoApplicabilityAvailable] },
                { AccessRights.PurchaseControlAll, [AccessRights.Administrator, AccessRights.PurchaseControlAll] },
                { AccessRights.PurchaseControlLocal, [AccessRights.Administrator, AccessRights.PurchaseControlAll, AccessRights.PurchaseControlLocal] },
                { AccessRights.CheckAll, [AccessRights.Administrator, AccessRights.CanViewAdministration, AccessRights.CheckLocal, AccessRights.InventoryConfirm, AccessRights.CheckAll] },
                { AccessRights.CheckLocal, [AccessRights.Administrator, AccessRights.CheckLocal] },
                { AccessRights.InventoryConfirm, [AccessRights.Administrator, AccessRights.CheckLocal, AccessRights.InventoryConfirm] },
                { AccessRights.IssueItems, [AccessRights.Administrator, AccessRights.CanViewAdministration, AccessRights.InvoiceReport, AccessRights.TransferItems, AccessRights.IssueItems] },
                { AccessRights.InvoiceReport, [AccessRights.Administrator, AccessRights.InvoiceReport] },
                { AccessRights.TransferItems, [AccessRights.Administrator, AccessRights.InvoiceReport, AccessRights.TransferItems] },
                { AccessRights.CanTakePicturesFromCamera, [AccessRights.Administrator, AccessRights.CanViewAdministration, AccessRights.CanReportLate, AccessRights.CanTakePicturesFromCamera] },
                { AccessRights.CanReportLate, [AccessRights.Administrator, AccessRights.CanReportLate] },
                { AccessRights.CanTransferOut, [AccessRights.Administrator, AccessRights.CanTransferOut, AccessRights.CanViewAdministration] },
                { AccessRights.CanTransferDocument, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanTransferDocument] },
                {AccessRights.CanConfigure, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanConfigure] },
                {AccessRights.CanView3PLExchange, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanConfigure, AccessRights.CanView3PLExchange] },
                {AccessRights.CanAdminEntity, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanAdminEntity] },
                {AccessRights.CanAdminEntityOnly, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanAdminEntity, AccessRights.CanAdminEntityOnly] },
                {AccessRights.CanViewAllEntities, [AccessRights.Administrator, AccessRights.CanReportLate, AccessRights.CanViewAllEntities] },
                {AccessRights.CanDownload, [AccessRights.Administrator, AccessRights.CanCompleteAuditLog, AccessRights.CanUpload, AccessRights.CanDownload] },
                {AccessRights.CanUpload, [AccessRights.Administrator, AccessRights.CanCompleteAuditLog, AccessRights.CanUpload] },
                {AccessRights.CanCompleteAuditLog, [AccessRights.Administrator, AccessRights.CanUpload, AccessRights.CanCompleteAuditLog] },
                {AccessRights.CanCancelAuditLog, [AccessRights.Administrator, AccessRights.CanViewAuditLog, AccessRights.CanImportOrderProducts, AccessRights.CanCancelAuditLog] },
                {AccessRights.CanViewAuditLog, [AccessRights.Administrator, AccessRights.CanViewAuditLog] },
                {AccessRights.CanImportOrderProducts, [AccessRights.Administrator, AccessRights.CanViewAuditLog, AccessRights.CanImportOrderProducts] },
                {AccessRights.CanEditAcceptedStatus, [AccessRights.Administrator, AccessRights.CanCompleteCountryOriginLog, AccessRights.CanCancelCountryOriginLog, AccessRights.CanEditAcceptedStatus] },
                { AccessRights.CanCompleteCountryOriginLog, [AccessRights.Administrator, AccessRights.CanCompleteCountryOriginLog] },
                { AccessRights.CanCancelCountryOriginLog, [AccessRights.Administrator, AccessRights.CanCompleteCountryOriginLog, AccessRights.CanCancelCountryOriginLog] },
                { AccessRights.CanViewCountryOriginLog, [AccessRights.Administrator, AccessRights.CanImportInventoryCounts, AccessRights.CanImportInventory, AccessRights.CanViewCountryOriginLog] },
                { AccessRights.CanImportInventoryCounts, [AccessRights.Administrator, AccessRights.CanImportInventoryCounts] },
                { AccessRights.CanImportInventory, [AccessRights.Administrator, AccessRights.CanImportInventoryCounts, AccessRights.CanImportInventory] },
                { AccessRights.CanInventoryCounts, [AccessRights.Administrator, AccessRights.CanInventoryCounts] },
                { AccessRights.CanViewCheckInOuts, [AccessRights.Administrator, AccessRights.CanInventoryCounts, AccessRights.CanViewCheckInOuts] },
                { AccessRights.CanViewMissingPO, [AccessRights.Administrator, AccessRights.CanViewMissingPO] },
                { AccessRights.CanViewProductQuantity, [AccessRights.Administrator, AccessRights.CanViewMissingPO, AccessRights.CanViewProductQuantity] },
                { AccessRights.CanViewPurchaseTransferInventory, [AccessRights.Administrator, AccessRights.CanViewPurchaseTransferInventory] },
            };
        }

        /// <summary>
        /// Rights that have no table entry need an exact role match. For those rights,
        /// Administrator is not granted automatically.
        /// </summary>
        public bool IsGranted(AccessRights requestedRight)
        {
            // The principal must already be attached to the calling thread or async context. If
            // nothing has been attached there, the cast below yields null.
            var principal = System.Threading.Thread.CurrentPrincipal;
            var customPrincipal = principal as CustomPrincipal;

            // A principal of any other type, or no principal at all, is denied rather than checked
            // against its roles.
            if (customPrincipal is null) return false;
            // Despite its name, hasRights is true when the principal is in the NoAcceess role.
            // That role denies every request, and it is checked before any granting role is looked
            // at.
            var hasRights = customPrincipal.IsInRole(AccessRights.NoAcceess.ToString());
            if (hasRights) return false;

            // The lookup goes one level only and is not followed transitively. For example, a user
            // who holds only CanReportLate passes a request for CanTakePicturesFromCamera, because
            // CanReportLate is in that set. The same user fails CanViewAdministration, which has
            // no entry here, unless they hold that exact role.
            if (_linkedRights.TryGetValue(requestedRight, out var linkedRights))
                return linkedRights.Any(role => customPrincipal.IsInRole(role.ToString()));

            // This is reached only for rights missing from the table, such as
            // CanViewAdministration or Administrator itself.
            return customPrincipal.IsInRole(requestedRight.ToString());
        }
    }
}
