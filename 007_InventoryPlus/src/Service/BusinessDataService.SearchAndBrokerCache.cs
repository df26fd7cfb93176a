/*
 * Provides in-memory search, filtering and upkeep for the service's shared cache of brokers,
 * discount coupons and customers. The blocking getters run their async loaders on the thread pool
 * and wait for the result. The Async search and filter methods hand off to the internal filters,
 * and on any failure they log it and return an empty list. Methods that change brokers or coupons
 * first move themselves onto the WPF dispatcher thread. They then edit the cache lists, stamp
 * LastLoadTime, and log and rethrow on failure. GetBrokerById reads the cache from whatever thread
 * calls it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Business.Data;
using NLog;

namespace InventoryPlus.Service
{
	public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
	{
		public ObservableCollection<Customer_Master> GetCustomerMastersCollection(bool forceReload = false)
		{
			// Task.Run starts the async loader on a pool thread, so its continuations do not need
			// the caller's synchronization context, and .Result blocks the caller until the loader
			// finishes; loader exceptions reach the caller wrapped in an AggregateException.
			return Task.Run(async () => await GetCustomerMastersCollectionAsync(forceReload).ConfigureAwait(false)).Result;
		}

		public BusinessDataSet GetBusinessMasterDataSet(bool forceReload = false)
		{
			return Task.Run(async () => await GetBusinessMasterDataSetAsync(forceReload).ConfigureAwait(false)).Result;
		}

		public async Task<List<Brokerage>> SearchBrokersAsync(string searchTerm, int maxResults = 100)
		{
			try
			{
				// Reading .Result surfaces a failure in the filter as an AggregateException, which
				// the catch below logs, so the caller gets an empty list instead of a faulted
				// task.
				return Task.Run(() => SearchBrokers(searchTerm, maxResults)).Result;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, "Error searching brokers asynchronously");
				return new List<Brokerage>();
			}
		}

		public async Task<List<Discount_Coupon>> SearchDiscountCouponsAsync(string searchTerm, int maxResults = 100)
		{
			try
			{
				return Task.Run(() => this.SearchDiscountCoupons(searchTerm, maxResults)).Result;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, "Error searching discount coupons asynchronously");
				return new List<Discount_Coupon>();
			}
		}

		public async Task<List<Customer_Master>> SearchCustomerMastersAsync(string searchTerm, int maxResults = 100)
		{
			try
			{
				return Task.Run(() => this.SearchCustomerMasters(searchTerm, maxResults)).Result;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, "Error searching customers asynchronously");
			}
			// Reached only after the catch has logged; this returns the same empty list the other
			// search wrappers return from inside their catch.
			return new List<Customer_Master>();
		}

		/// <summary>
		/// Through params, a call with no type ids passes an empty array, and GetBrokersByType
		/// turns that into an empty list.
		/// </summary>
		public async Task<List<Brokerage>> GetBrokersByTypeAsync(params int[] typeIds)
		{
			try
			{
				return Task.Run(() => this.GetBrokersByType(typeIds)).Result;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, "Error getting brokers by type asynchronously");
				return new List<Brokerage>();
			}
		}

		public async Task<List<Discount_Coupon>> GetDiscountCouponsByTypeAsync(params int[] couponTypes)
		{
			try
			{
				return Task.Run(() => this.GetDiscountCouponsByType(couponTypes)).Result;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, "Error getting discount coupons by type asynchronously");
				return new List<Discount_Coupon>();
			}
		}

		/// <summary>
		/// Searches brokers in the cache: a case-insensitive ordinal substring match on number, name or city. Null fields
		/// are skipped rather than throwing; a null, empty or whitespace-only term returns an empty list.
		/// </summary>
		internal List<Brokerage> SearchBrokers(string searchTerm, int maxResults)
		{
			if (string.IsNullOrWhiteSpace(searchTerm))
				return new List<Brokerage>();
			// Substrings match anywhere: a term of "b-10" matches BrokerNumber "B-1002". Take
			// keeps cache order and stops at maxResults, and a maxResults of zero or less yields
			// an empty list.
			return (cache.BrokerColl ?? new List<Brokerage>())
				.Where(b =>
					(b.BrokerNumber != null && b.BrokerNumber.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
					(b.BrokerName != null && b.BrokerName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
					(b.City != null && b.City.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
				.Take(maxResults).ToList();
		}

		/// <summary>
		/// Gets brokers filtered by broker types from the cache. Brokers with no BrokerType are never returned, whatever
		/// types are requested.
		/// </summary>
		internal List<Brokerage> GetBrokersByType(int[] typeIds)
		{
			if (typeIds == null || !typeIds.Any())
				return new List<Brokerage>();
			// Duplicate ids collapse in the set, so {2, 2, 5} becomes {2, 5}, and a broker with
			// BrokerType 5 is returned once; the result has no size limit.
			var typeSet = new HashSet<int>(typeIds);
			return (cache.BrokerColl ?? new List<Brokerage>())
				.Where(b => b.BrokerType != null && typeSet.Contains(b.BrokerType.Value))
				.ToList();
		}

		/// <summary>Searches discount coupons in the cache. Only DealName is searched; coupons with a null DealName never match.</summary>
		internal List<Discount_Coupon> SearchDiscountCoupons(string searchTerm, int maxResults)
		{
			if (string.IsNullOrWhiteSpace(searchTerm))
				return new List<Discount_Coupon>();
			return (cache.DiscountCouponColl ?? new List<Discount_Coupon>())
				.Where(c => c.DealName != null && c.DealName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0)
				.Take(maxResults).ToList();
		}

		/// <summary>Gets discount coupons filtered by types from the cache; DiscountType is compared directly.</summary>
		internal List<Discount_Coupon> GetDiscountCouponsByType(int[] couponTypes)
		{
			if (couponTypes == null || !couponTypes.Any())
				return new List<Discount_Coupon>();
			// Same set-based filter as GetBrokersByType; the result follows cache order and is not
			// capped by a result limit.
			var typeSet = new HashSet<int>(couponTypes);
			return (cache.DiscountCouponColl ?? new List<Discount_Coupon>())
				.Where(c => typeSet.Contains(c.DiscountType))
				.ToList();
		}

		/// <summary>
		/// Searches customers in the cache: a match on any one of number, first name, last name or email includes the
		/// customer. Null fields are skipped.
		/// </summary>
		internal List<Customer_Master> SearchCustomerMasters(string searchTerm, int maxResults)
		{
			if (string.IsNullOrWhiteSpace(searchTerm))
				return new List<Customer_Master>();
			// Each customer is tested field by field in the order shown and is included on the
			// first match, so it appears at most once even when several fields contain the term.
			return (cache.CustomerMasterColl ?? new List<Customer_Master>())
				.Where(m =>
					(m.CustomerNumber != null && m.CustomerNumber.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
					(m.FirstName != null && m.FirstName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
					(m.LastName != null && m.LastName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
					(m.Email != null && m.Email.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
				.Take(maxResults).ToList();
		}

		public void AddBrokerToCache(Brokerage broker)
		{
			try
			{
				// Dispatcher.Invoke is synchronous, so this call returns only after the re-entrant
				// call has finished on the UI thread, and an exception raised there is rethrown to
				// this caller.
				if (!Application.Current.Dispatcher.CheckAccess())
				{
					Application.Current.Dispatcher.Invoke(new Action(delegate
					{
						this.AddBrokerToCache(broker);
					}));
					return;
				}
				// A missing broker list is created here, so the first add works on an empty cache.
				if (this.cache.BrokerColl == null)
				{
					this.cache.BrokerColl = new List<Brokerage>();
				}
				// The first entry with a given Broker_ID wins: a repeated add is ignored without
				// replacing the cached object, and LastLoadTime changes only when something is
				// actually added.
				if (!this.cache.BrokerColl.Any((Brokerage b) => b.Broker_ID == broker.Broker_ID))
				{
					this.cache.BrokerColl.Add(broker);
					this.cache.LastLoadTime = DateTime.Now;
					this.logger.Debug(string.Format("Added broker to cache: '{0}', ID: {1}", broker.BrokerFullName, broker.Broker_ID));
				}
			}
			catch (Exception ex)
			{
				// The null checks keep the log message itself from throwing; the bare throw then
				// rethrows the original exception with its stack trace.
				this.logger.Error(ex, string.Format("Error adding broker to cache: '{0}', ID: {1}", (broker != null) ? broker.BrokerFullName : null, (broker != null) ? new long?(broker.Broker_ID) : null));
				throw;
			}
		}

		public void UpdateBrokerInCache(Brokerage broker)
		{
			try
			{
				if (!Application.Current.Dispatcher.CheckAccess())
				{
					Application.Current.Dispatcher.Invoke(new Action(delegate
					{
						this.UpdateBrokerInCache(broker);
					}));
					return;
				}
				// Unlike AddBrokerToCache, no list is created here, so an update against a null
				// broker list does nothing.
				if (this.cache.BrokerColl != null)
				{
					Brokerage brokerage = this.cache.BrokerColl.FirstOrDefault((Brokerage b) => b.Broker_ID == broker.Broker_ID);
					if (brokerage != null)
					{
						int num = this.cache.BrokerColl.IndexOf(brokerage);
						// A broker whose first and last names are both blank counts as a removal:
						// NameFirst "  " with NameLast null removes the cached entry at its index.
						if (string.IsNullOrWhiteSpace(broker.NameFirst) && string.IsNullOrWhiteSpace(broker.NameLast))
						{
							this.cache.BrokerColl.RemoveAt(num);
							this.logger.Debug(string.Format("Removed broker with empty first and last name: '{0}', ID: {1}", broker.BrokerFullName, broker.Broker_ID));
						}
						else
						{
							// Replacing in place at the same index keeps the broker's position in
							// the list, and therefore its order in search results.
							this.cache.BrokerColl[num] = broker;
							this.logger.Debug(string.Format("Updated broker in cache: '{0}', ID: {1}", broker.BrokerFullName, broker.Broker_ID));
						}
						this.cache.LastLoadTime = DateTime.Now;
					}
					else
					{
						// An update for an unknown Broker_ID acts as an insert, except when both
						// names are blank, in which case nothing is added.
						if (!(string.IsNullOrWhiteSpace(broker.NameFirst) && string.IsNullOrWhiteSpace(broker.NameLast)))
						{
							this.cache.BrokerColl.Add(broker);
							this.cache.LastLoadTime = DateTime.Now;
							this.logger.Debug(string.Format("Added new broker to cache during update: '{0}', ID: {1}", broker.BrokerFullName, broker.Broker_ID));
						}
					}
				}
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, string.Format("Error updating broker in cache: '{0}', ID: {1}", (broker != null) ? broker.BrokerFullName : null, (broker != null) ? new long?(broker.Broker_ID) : null));
				throw;
			}
		}

		public void RemoveBrokerFromCache(long brokerId)
		{
			try
			{
				if (!Application.Current.Dispatcher.CheckAccess())
				{
					Application.Current.Dispatcher.Invoke(new Action(delegate
					{
						this.RemoveBrokerFromCache(brokerId);
					}));
					return;
				}
				if (this.cache.BrokerColl == null)
				{
					return;
				}
				// Only the first entry with this id is removed, and nothing is logged when the id
				// is absent.
				Brokerage brokerage = this.cache.BrokerColl.FirstOrDefault((Brokerage b) => b.Broker_ID == brokerId);
				if (brokerage != null)
				{
					this.cache.BrokerColl.Remove(brokerage);
					this.cache.LastLoadTime = DateTime.Now;
					this.logger.Debug(string.Format("Removed broker from cache: '{0}', ID: {1}", brokerage.BrokerFullName, brokerId));
				}
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, string.Format("Error removing broker from cache: ID: {0}", brokerId));
				throw;
			}
		}

		public Brokerage GetBrokerById(long brokerId)
		{
			Brokerage result;
			try
			{
				// The list reference is read once into a local, so the null check and the lookup
				// use the same list even if the field is reassigned meanwhile.
				List<Brokerage> brokerColl = this.cache.BrokerColl;
				Brokerage brokerage = (brokerColl != null) ? brokerColl.FirstOrDefault((Brokerage b) => b.Broker_ID == brokerId) : null;
				if (brokerage == null)
				{
					// On a miss, and in the catch below, the caller receives the result of
					// Brokerage.NewBroker() instead of a cached broker, so a miss cannot be told
					// apart by a null check.
					brokerage = Brokerage.NewBroker();
				}
				result = brokerage;
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, string.Format("Error getting broker by ID: ID: {0}", brokerId));
				result = Brokerage.NewBroker();
			}
			return result;
		}

		public void InvalidateBrokersByIdCache()
		{
			try
			{
				Dictionary<long, Brokerage> brokersByIdCache = this.brokersById;
				if (brokersByIdCache != null)
				{
					// The dictionary is emptied and then the field is set to null. Errors are
					// logged and swallowed here, unlike the cache mutators, which rethrow.
					this.brokersById.Clear();
				}
				this.brokersById = null;
				this.logger.Debug(ResourceTable.GetString(138578));
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, ResourceTable.GetString(138674));
			}
		}

		public void AddDiscountCouponToCache(Discount_Coupon coupon)
		{
			try
			{
				if (!Application.Current.Dispatcher.CheckAccess())
				{
					Application.Current.Dispatcher.Invoke(new Action(delegate
					{
						this.AddDiscountCouponToCache(coupon);
					}));
					return;
				}
				if (this.cache.DiscCouponColl == null)
				{
					this.cache.DiscCouponColl = new List<Discount_Coupon>();
				}
				// Same dispatcher and duplicate rules as AddBrokerToCache, keyed on DiscCouponID
				// within DiscCouponColl.
				if (!this.cache.DiscCouponColl.Any((Discount_Coupon dc) => dc.DiscCouponID == coupon.DiscCouponID))
				{
					this.cache.DiscCouponColl.Add(coupon);
					this.cache.LastLoadTime = DateTime.Now;
					this.logger.Debug(string.Format("Added discount coupon to cache: '{0}', ID: {1}", coupon.DiscCouponIDName, coupon.DiscCouponID));
				}
			}
			catch (Exception ex)
			{
				this.logger.Error(ex, string.Format("Error adding discount coupon to cache: '{0}', ID: {1}", (coupon != null) ? coupon.DiscCouponIDName : null, (coupon != null) ? new long?(coupon.DiscCouponID) : null));
				throw;
			}
		}
	}
}
