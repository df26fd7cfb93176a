/*
 * Lets a user reset a forgotten password by answering two security questions. On load, both
 * question lists are filled from the shared UsersViewModel and the name comes from the current
 * thread principal. Validate enables Save only when a user in UsersColl matches the name, both
 * question ids and both answers. Save then checks the two password boxes agree, asks for
 * confirmation, matches again and calls UpdatePassword.
 */
using System;
using System.Windows;
using System.Linq;
using System.Threading;
using System.Windows.Controls;
using Business.Data;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views
{
	/// <summary>
	/// Interaction logic for UsersForgetPassword.xaml
	/// </summary>
	public partial class UsersForgetPassword : ThemedWindow
	{
		public UsersViewModel Vm { get; private set; }

		public UsersForgetPassword()
		{
			InitializeComponent();
			Loaded += OnLoaded;
			Vm = ViewModelFactory.GetUsersViewModel();
			DataContext = Vm;
		}

		private void OnLoaded(object sender, RoutedEventArgs e)
		{
			Vm.LoadSecurityQuestions();
			cmbSecurityQuestion2.ItemsSource = Vm.SecurityQuestions2;
			cmbSecurityQuestion1.ItemsSource = Vm.SecurityQuestions1;
			var activeUser = Thread.CurrentPrincipal as CustomPrincipal;
			// Expects Thread.CurrentPrincipal to be a CustomPrincipal, because the as cast gives
			// null for any other principal.
			txtName.Text = activeUser.Username.ToUid();
		}

		private void ButtonSave_OnClick(object sender, RoutedEventArgs e)
		{
			// An empty new password ends the handler with no message and nothing saved.
			if (txtPasswordNew.Password.GetString().Length == 0)
				return;


			bool passwordEqual = txtPasswordNew.Password.GetString().Equals(txtCnfPassword.Password.GetString());

			if (!passwordEqual)
			{
				MessageBox.Show(ViewModel.Resources.PasswordMismatch, ViewModel.Resources.CaptionInformation, MessageBoxButton.OK, MessageBoxImage.Information);
				// Only the new-password box is cleared, and the confirmation box keeps its text.
				txtPasswordNew.Clear();
				txtPasswordNew.Focus();
				return;
			}

			if (MessageBox.Show(ViewModel.Resources.PasswordChangeValidation, ViewModel.Resources.CaptionWarning, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
				return;



			// Save re-runs the full credential match instead of trusting the earlier Validate
			// click, because the fields can be edited after validation. If nothing matches, val is
			// null and id 0 is passed to UpdatePassword, which then updates no user.
			var val = Vm.UsersColl.Where(isCorrectCredentails).FirstOrDefault();
			// The confirmation text is passed, and it equals the new password after the check
			// above. On success the window closes with DialogResult true.
			if (Vm.UpdatePassword(val?.Id ?? 0, txtCnfPassword.Password))
			{
				MessagesHelper.ShowSaveMessage();
				DialogResult = true;
				Close();
			}
			else
				MessageBox.Show(ViewModel.Resources.ErrPasswordReset, ViewModel.Resources.CaptionError, MessageBoxButton.OK, MessageBoxImage.Error);
		}

		private void Back_OnClick(object sender, RoutedEventArgs e)
		{
			Close();
		}

		private void btnValidate_Click(object sender, RoutedEventArgs e)
		{
			// Save is disabled at the start of each click, so it stays off when UsersColl is null
			// or no user matches.
			btnSave.IsEnabled = false;
			if (Vm.UsersColl == null)
				return;
			var val = Vm.UsersColl.Where(isCorrectCredentailsInEditMode).Count();
			btnSave.IsEnabled = val > 0;
		}

		private bool isCorrectCredentails(Users s)
		{
			// Every comparison is ordinal, so the name and both answers must match case exactly.
			return s.UserId.Equals(txtName.Text, StringComparison.Ordinal) &&
				   s.SecurityQuestion1.Equals(txtAnswer1.Text, StringComparison.Ordinal) &&
				   s.SecurityQuesId1.Equals(cmbSecurityQuestion1.SelectedIndex.GetIndex()) &&
				   s.SecurityQuesId2.Equals(cmbSecurityQuestion2.SelectedIndex.GetIndex()) &&
				   s.SecurityQuestion2.Equals(txtAnswer2.Text, StringComparison.Ordinal);
		}

		/// <summary>
		/// Checks the same five fields as isCorrectCredentails in a different order, so both give
		/// the same result for any user.
		/// </summary>
		private bool isCorrectCredentailsInEditMode(Users s)
		{
			return s.UserId.Equals(txtName.Text, StringComparison.Ordinal) &&
				   s.SecurityQuesId1.Equals(cmbSecurityQuestion1.SelectedIndex.GetIndex()) &&
				   s.SecurityQuesId2.Equals(cmbSecurityQuestion2.SelectedIndex.GetIndex()) &&
			   s.SecurityQuestion1.Equals(txtAnswer1.Text, StringComparison.Ordinal) &&
				   s.SecurityQuestion2.Equals(txtAnswer2.Text, StringComparison.Ordinal);
		}
	}
}
