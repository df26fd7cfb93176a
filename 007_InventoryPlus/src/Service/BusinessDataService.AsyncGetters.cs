/*
 * Filters business data by type codes and assembles a combined data set. Each typed getter awaits
 * its bool overload with false, keeps the items whose type is in the requested set, logs the
 * result as JSON, and on any exception logs the inputs and rethrows. GetAllBusinessDataAsync
 * awaits LoadAllBusinessDataAsync before it reads the shared cache fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;
using InvPlusDBProvider;
using DevExpress.Xpf.Core;
using System.ComponentModel.Composition;
using System.Windows;
using NLog;
using Newtonsoft.Json;
using System.Collections.ObjectModel;

namespace InventoryPlus.Service
{
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {

        /// <summary>
        /// Returns coupons whose Coupon_Type is in couponTypes; with no arguments the set is empty
        /// and the result is an empty list.
        /// </summary>
        public async Task<List<Discount_Coupon>> GetDiscountCouponsAsync(params int[] couponTypes)
        {
            try
            {
                this.logger.Debug($"Get Discount Coupon for selected type starts.{Environment.NewLine}couponTypes:{string.Join(",", couponTypes)}");
                var discountCoupons = await this.GetDiscountCouponsAsync(false);
                // Duplicate codes collapse, so types (1, 1, 3) match types 1 and 3.
                var typeSet = new HashSet<int>(couponTypes);
                // PLINQ without AsOrdered, so the result order need not match the source order.
                var res = discountCoupons.AsParallel().Where(i => typeSet.Contains(i.Coupon_Type)).ToList();
                this.logger.Debug($"Get Discount Coupon for selected type completes successfully.{Environment.NewLine}Result: %{JsonConvert.SerializeObject(res)}");
                return res;
            }
            catch (Exception exception)
            {
                this.logger.Error(exception, $"Get Discount Coupon for selected type failed.{Environment.NewLine}couponTypes:{string.Join(",", couponTypes)}");
                // A bare throw keeps the original stack trace for callers.
                throw;
            }
        }

        /// <summary>
        /// Same filtering as the coupon getter, keyed on Type_ID.
        /// </summary>
        public async Task<List<Brokerage>> GetBrokersAsync(params int[] typeIds)
        {
            try
            {
                this.logger.Debug($"Get broker for selected type starts.{Environment.NewLine}typeIds:{string.Join(",", typeIds)}");
                var brokers = await this.GetBrokersAsync(false);
                var typeSet = new HashSet<int>(typeIds);
                var res = brokers.AsParallel().Where(i => typeSet.Contains(i.Type_ID)).ToList();
                this.logger.Debug($"Get broker for selected type completes successfully.{Environment.NewLine}Result: %{JsonConvert.SerializeObject(res)}");
                return res;
            }
            catch (Exception exception)
            {
                this.logger.Error(exception, $"Get broker for selected type failed.{Environment.NewLine}typeIds:{string.Join(",", typeIds)}");
                throw;
            }
        }

        public async Task<BusinessDataSet> GetAllBusinessDataAsync(bool forceReload)
        {
            // Loading must finish first, or the cache fields below may not be filled yet.
            await LoadAllBusinessDataAsync(forceReload);
            var data = new BusinessDataSet();
            // Null cache collections become empty lists, so callers never receive null here.
            data.BrokerColl = this.cache.BrokerColl ?? new List<Brokerage>();
            data.DiscountCouponColl = this.cache.DiscountCouponColl ?? new List<Discount_Coupon>();
            data.CustomerMasterColl = this.cache.CustomerMasterColl ?? new List<Customer_Master>();
            return data;
        }
    }

}
