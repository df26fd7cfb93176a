/*
 * Loads item bundles, sales quicklinks, item groups and unit types for the current company, and
 * holds predicates used to filter items. Each loader awaits one repository call and stores the
 * result in a field. On any exception, a loader stores it in a matching exception field and logs
 * it instead of rethrowing, so callers must check those fields after awaiting. The search context
 * applies one shared match function to a single item field against the search term, and the group
 * filter tests an item's group id against a set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;

namespace InventoryPlus.Service
{

    #region IInventoryService

	public sealed partial class InventoryService : IInventoryService, IDisposable
	{
		private sealed partial class AsyncLoaders
		{
			#region Async Methods
			internal async Task LoadItemBundleAsync()
			{
				try
				{
					owner.logger.Debug($"Async Task GetItemBundle()...");
					long companyId = SessionState.Current.CompanyId;
					// The query text is the first SQL fragment, then the numeric company id, then
					// the closing fragment, joined with no separator.
					itemBundle = await RepositoryServiceRouter.Instance.GetItem_BundleAsync(strSQL_Item_Bundle + companyId + strSQL_Item_Bundle_End);
					// The null-conditional count logs 0 when the repository returns null.
					owner.logger.Debug($"Retrieved: {itemBundle?.Count() ?? 0} item bundle.");
				}
				catch (Exception e)
				{
					this.bundleException = e;
					owner.logger.Error(e, "Async Task GetItemBundle() failed.");
				}
			}

			internal async Task LoadQuicklinksAsync()
			{
				try
				{
					owner.logger.Debug($"Async Task Getsales_quicklink()...");
					salesQuicklink = await RepositoryServiceRouter.Instance.Getsales_quicklinkAsync(Placeholders.PlaceHoldersList.CurrentCompany.Text);
					owner.logger.Debug($"Retrieved: {salesQuicklink?.Count() ?? 0} sales_quicklink.");
				}
				catch (Exception e)
				{
					this.salesQuicklinkException = e;
					owner.logger.Error(e, "Async Task Getsales_quicklink() failed.");
				}
			}

			internal async Task LoadGroupsAsync()
			{
				try
				{
					owner.logger.Debug($"Async Task GetItem_groups()...");

					// ToList throws on a null result, so that case ends up in groupsException like
					// any other failure.
					groups = (await RepositoryServiceRouter.Instance.GetItem_groupsAsync(PlaceHoldersList.CurrentCompany.Text)).ToList();

					owner.logger.Debug($"Retrieved: {groups?.Count() ?? 0} Groups.");
				}
				catch (Exception e)
				{
					this.groupsException = e;
					owner.logger.Error(e, "Async Task GetItem_groups() failed.");
				}
			}

			internal async Task LoadUnitTypesAsync()
			{
				try
				{
					owner.logger.Debug($"Async Task GetUnit_type()...");
					_unittype = (await RepositoryServiceRouter.Instance.GetUnit_typeAsync(PlaceHoldersList.CurrentCompany.Text)).ToList();

					owner.logger.Debug($"Retrieved: {_unittype?.Count() ?? 0} Units.");

				}
				catch (Exception e)
				{
					this.unittypeException = e;
					owner.logger.Error(e, "Async Task GetUnit_type() failed.");
				}
			}
			#endregion
		}

		private sealed class ItemSearchContext
		{
			public string searchTerm;
			/// <summary>
			/// It is called with the item's field text first and the search term second, and both
			/// members must be set before any Matches method runs.
			/// </summary>
			public Func<string, string, bool> matchFunc;

			internal bool MatchesNameText(Items i)
			{
				return matchFunc(ItemNameFormatter.GetName(i), searchTerm);
			}

			internal bool MatchesCodeText(Items i)
			{
				return matchFunc(ItemCodeReader.GetCode(i), searchTerm);
			}

			internal bool MatchesGroupText(Items i)
			{
				return matchFunc(ItemGroupReader.GetGroupName(i), searchTerm);
			}

			internal bool MatchesUnitText(Items i)
			{
				return matchFunc(Holder383.GetUnit(i), searchTerm);
			}

			internal bool MatchesSupplierText(Items i)
			{
				return matchFunc(ItemSupplierReader.GetSupplier(i), searchTerm);
			}

			internal bool MatchesTagText(Items i)
			{
				return matchFunc(ItemTagReader.GetTag(i), searchTerm);
			}
		}

		private sealed class GroupFilter
		{
			/// <summary>
			/// It must be set before MatchesGroupSet runs, and each item then costs one hash
			/// lookup.
			/// </summary>
			public HashSet<long> groupSet;

			internal bool MatchesGroupSet(Items i)
			{
				return groupSet.Contains(ItemGroupKind.GetGroupId(i));
			}
		}
	}
    #endregion
}
