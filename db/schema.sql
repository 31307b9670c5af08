-- Billing database for PostgreSQL 15: every table and column the program's SQL reads or writes,
-- named as the code names them, plus the settings rows and lookup lists the jobs need.
-- Keys are integers handed out by GetKey (max + 1); only patient_payment_detail.detail_id is an
-- identity, because GenerateClaims reads scope_identity() after inserting a detail row.
-- Money is numeric(12,2), dates are timestamp, flags are 'Y'/'N' varchar(1) as the code compares them.
-- Loaded once into a new database; every statement may run again without harm.

-- The code writes dates as 'yyyy-MM-dd' and, through ToShortDateString, as 'M/d/yyyy'.
DO $$ BEGIN
  EXECUTE format('ALTER DATABASE %I SET datestyle = %L', current_database(), 'ISO, MDY');
END $$;
SET datestyle = 'ISO, MDY';

-- Settings ------------------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS billing_settings (
  billing_settings_id integer PRIMARY KEY,
  export_path varchar(255),
  electronic_response_path varchar(255),
  processed_edi835_path varchar(255),
  auto_edi835 varchar(1),
  edi270_path varchar(255),
  edi270_processed_path varchar(255),
  edi_processed271 varchar(255),
  auto_ftp varchar(1),
  days_to_keep integer,
  remove_after_comma_prov_last_name varchar(1)
);

CREATE TABLE IF NOT EXISTS scheduler_settings (
  scheduler_settings_id integer PRIMARY KEY,
  generating_claims varchar(1)
);

CREATE TABLE IF NOT EXISTS clearinghouses (
  clearinghouse_id integer PRIMARY KEY,
  clearinghouse_name varchar(100),
  status varchar(20),
  authorization_number varchar(20),
  application_sender_code varchar(20),
  application_receiver_code varchar(20),
  interchange_sender_id varchar(20),
  interchange_receiver_id varchar(20),
  test_mode varchar(1),
  trim_trailing_spaces varchar(1),
  no_leading_zeroes_batch varchar(1),
  contact_name varchar(100),
  phone varchar(30),
  ext varchar(10),
  fax varchar(30),
  email varchar(100),
  user_name varchar(50),
  password varchar(50),
  ftp_site varchar(100),
  ftp_port integer,
  ftp_user varchar(50),
  ftp_password varchar(50),
  ftp_remote_path varchar(255),
  export_folder varchar(255)
);

CREATE TABLE IF NOT EXISTS employees (
  employee_id integer PRIMARY KEY,
  first_name varchar(50),
  last_name varchar(50)
);

-- Who did what (AuditInsert).
CREATE TABLE IF NOT EXISTS audit_log (
  audit_dt timestamp,
  employee_id integer,
  screen_id integer,
  patient_id integer,
  case_id integer,
  record_id integer,
  description varchar(255),
  audit_values text,
  table_name varchar(50),
  key_value varchar(50),
  action varchar(1)
);

-- Lookup list behind a swComboBox ZComboBoxId (ids of lists kept in other tables: combo_ids.txt).
CREATE TABLE IF NOT EXISTS combo_box_values (
  combo_box_id integer NOT NULL,
  code_value integer NOT NULL,
  description varchar(100),
  sort_order integer,
  PRIMARY KEY (combo_box_id, code_value)
);

-- CMS-1500 layout: grid_forms holds print settings, grid_form_fields one row per data field.
CREATE TABLE IF NOT EXISTS grid_forms (
  form_id integer PRIMARY KEY,
  font_size numeric(6,2),
  left_margin numeric(8,2),
  right_margin numeric(8,2),
  top_margin numeric(8,2),
  bottom_margin numeric(8,2),
  lines_per_page integer,
  "offset" numeric(8,2),
  print_offset_x numeric(8,2),
  print_offset_y numeric(8,2),
  pdf_font_size numeric(6,2),
  pdf_left_margin numeric(8,2),
  pdf_top_margin numeric(8,2),
  pdf_offset numeric(8,2),
  pdf_print_offset_x numeric(8,2),
  pdf_print_offset_y numeric(8,2)
);

CREATE TABLE IF NOT EXISTS grid_form_fields (
  form_field_id integer PRIMARY KEY,
  form_id integer NOT NULL,
  field_name varchar(50) NOT NULL,
  start_row_pos integer,
  max_rows integer,
  start_col_pos integer,
  max_cols integer,
  page integer
);

-- Practice ------------------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS offices (
  office_id integer PRIMARY KEY,
  name varchar(100),
  address1 varchar(100),
  address2 varchar(100),
  city varchar(50),
  state varchar(2),
  zip varchar(10),
  phone1 varchar(30),
  npi varchar(20),
  tax_id varchar(20),
  location_no varchar(30),
  clia_no varchar(30),
  main_practice varchar(1)
);

CREATE TABLE IF NOT EXISTS providers (
  provider_id integer PRIMARY KEY,
  first_name varchar(50),
  last_name varchar(50),
  initial varchar(5),
  address1 varchar(100),
  address2 varchar(100),
  city varchar(50),
  state varchar(2),
  zip varchar(10),
  phone1 varchar(30),
  npi varchar(20),
  upin varchar(20),
  ssn varchar(11),
  tax_ein_no varchar(20),
  license_no varchar(30),
  commercial_no varchar(30),
  taxonomy_code varchar(20),
  industrial_acc_no varchar(30),
  use_default_provider_address varchar(1),
  pay_to_address_in_efile varchar(1),
  revenue_code varchar(10),
  type_of_bill_2 varchar(10)
);

CREATE TABLE IF NOT EXISTS provider_override_settings (
  provider_id integer NOT NULL,
  insurance_id integer NOT NULL,
  bill_with varchar(30),
  tax_id varchar(30)
);

CREATE TABLE IF NOT EXISTS case_type (
  case_type_id integer PRIMARY KEY,
  description varchar(100)
);

CREATE TABLE IF NOT EXISTS cpt_codes (
  cpt_code_id integer PRIMARY KEY,
  cpt_code varchar(20),
  alternate_code varchar(20),
  description varchar(255),
  type varchar(20),
  file_to_insurance varchar(1),
  place_of_service varchar(2),
  mod_1 varchar(2),
  mod_2 varchar(2),
  mod_3 varchar(2),
  mod_4 varchar(2),
  clia_number_required varchar(1),
  drug_code varchar(20),
  drug_quantity varchar(20),
  drug_measurement varchar(10),
  billing_units varchar(20)
);

CREATE TABLE IF NOT EXISTS diagnostic_codes (
  diagnostic_id integer PRIMARY KEY,
  code varchar(20),
  description varchar(255),
  is_icd10 varchar(1)
);

CREATE TABLE IF NOT EXISTS fee_profiles (
  fee_profile_id integer PRIMARY KEY,
  default_fee_profile varchar(1)
);

CREATE TABLE IF NOT EXISTS fee_profiles_cpt_amt (
  fee_profile_id integer NOT NULL,
  cpt_code_id integer NOT NULL,
  fee_amt numeric(12,2)
);

CREATE TABLE IF NOT EXISTS allowed_profiles_cpt_amt (
  allowed_profile_id integer NOT NULL,
  cpt_code_id integer NOT NULL,
  allowed_amt numeric(12,2)
);

-- Insurers ------------------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS insurance (
  insurance_id integer PRIMARY KEY,
  name varchar(100),
  address1 varchar(100),
  address2 varchar(100),
  city varchar(50),
  state varchar(2),
  zip varchar(10),
  phone1 varchar(30),
  payer_type varchar(2),
  payer_id varchar(20),
  payer_sub_id varchar(20),
  billing_method varchar(20),
  clearinghouse_id integer,
  allowed_profile_id integer,
  alternate_method varchar(30),
  box_12_two_digit_year varchar(1),
  box_15 varchar(50),
  box_17_a varchar(50),
  box_17_b varchar(50),
  box_24_e varchar(50),
  box_24_i varchar(50),
  box_24_j varchar(50),
  box_24i_blank_qualifier varchar(1),
  box_25 varchar(50),
  box_29 varchar(50),
  box_31 varchar(50),
  box_32 varchar(50),
  box_32_a varchar(50),
  box_32_b varchar(50),
  box_33 varchar(50),
  box_33_a varchar(50),
  box_33_b varchar(50),
  box11_b_claim_no varchar(1),
  box31_file_sig varchar(1),
  remove_addr2_blank varchar(1),
  use_rendering_for_refer_prov varchar(1),
  always_use_case_provider varchar(1),
  phys_sig_first_name_first varchar(1),
  do_not_show_phys_name varchar(1),
  do_not_remove_dx_chars varchar(1),
  do_not_send_zero_charges varchar(1),
  efile_taxonomy varchar(1),
  efile_taxonomy_type varchar(30),
  efile_supervising_provider varchar(1),
  efile_cr2_segment varchar(1),
  efile_force_nm1_77 varchar(1),
  efile_force_nm1_82 varchar(1),
  efile_nm1_82_as_facility varchar(1),
  efile_include_secondary varchar(1),
  efile_amt_f5_segment varchar(1),
  use_dk_rendering_provider varchar(1),
  do_not_send_onset_dt varchar(1),
  do_not_send_initial_dt varchar(1),
  facility_taxonomy varchar(20),
  no_place_service_sv1 varchar(1),
  no_dmg_2010ba_when_non_self varchar(1)
);

CREATE TABLE IF NOT EXISTS insurance_linked (
  insurance_id integer NOT NULL,
  linked_insurance_id integer NOT NULL
);

CREATE TABLE IF NOT EXISTS insurance_modifiers (
  insurance_id integer NOT NULL,
  cpt_code_id integer NOT NULL,
  modifier_1 varchar(2),
  modifier_2 varchar(2),
  modifier_3 varchar(2),
  modifier_4 varchar(2),
  non_specific varchar(100),
  alt_cpt_code varchar(20),
  dont_file_to_insurance varchar(1),
  patient_copay numeric(12,2)
);

-- Patients and cases --------------------------------------------------------------------------

-- Referring doctors are kept as patients too (cases.referral_id), hence the provider numbers.
CREATE TABLE IF NOT EXISTS patient (
  patient_id integer PRIMARY KEY,
  first_name varchar(50),
  last_name varchar(50),
  middle_initial varchar(20),
  nick_name varchar(50),
  address_1 varchar(100),
  address_2 varchar(100),
  city varchar(50),
  state varchar(2),
  zip varchar(10),
  phone_1 varchar(30),
  phone_2 varchar(30),
  mobile_phone_1 varchar(30),
  email_address varchar(100),
  date_of_birth timestamp,
  sex varchar(10),
  ssn varchar(11),
  status varchar(20),
  npi varchar(20),
  upin varchar(20),
  tax_ein_no varchar(20),
  license_no varchar(30),
  commercial_no varchar(30),
  taxonomy_code varchar(20),
  industrial_acc_no varchar(30),
  location_no varchar(30),
  clia_no varchar(30)
);

-- An insured person who is not a patient (cases.insured_type = 'NonPatient').
CREATE TABLE IF NOT EXISTS guarantor (
  guarantor_id integer PRIMARY KEY,
  first_name varchar(50),
  last_name varchar(50),
  middle_initial varchar(20),
  address_1 varchar(100),
  address_2 varchar(100),
  city varchar(50),
  state varchar(2),
  zip varchar(10),
  phone_1 varchar(30),
  phone_2 varchar(30),
  mobile_phone_1 varchar(30),
  date_of_birth timestamp,
  sex varchar(10),
  insur_policy_no varchar(50),
  insur_group_no varchar(50),
  insur_group_name varchar(100)
);

-- Columns ending in 2/3/4 hold the secondary/tertiary/fourth insurance of the case.
CREATE TABLE IF NOT EXISTS cases (
  case_id integer PRIMARY KEY,
  patient_id integer NOT NULL,
  case_description varchar(100),
  case_type_id integer,
  provider_id integer,
  office_id integer,
  fee_profile_id integer,
  referral_id integer,
  referred_by_on_claim varchar(1),
  status varchar(20),
  suspend_billing varchar(1),
  suspended_dt timestamp,
  pay_type varchar(30),
  insur_copay varchar(20),
  coverage_percent numeric(5,2),
  ins1_verification_status varchar(30),
  accident_type varchar(50),
  accident_dt timestamp,
  auto_place varchar(2),
  auto_place2 varchar(2),
  auto_place3 varchar(2),
  insur_name varchar(100),
  insur_prior_auth varchar(50),
  insurance_id integer,
  insurance_id2 integer,
  insurance_id3 integer,
  insurance_id4 integer,
  insured_id integer,
  insured_id2 integer,
  insured_id3 integer,
  insured_type varchar(20),
  insured_type2 varchar(20),
  insured_type3 varchar(20),
  insured_type4 varchar(20),
  insur_policy_no varchar(50),
  insur_policy_no2 varchar(50),
  insur_policy_no3 varchar(50),
  insur_group_no varchar(50),
  insur_group_no2 varchar(50),
  insur_group_no3 varchar(50),
  insur_group_name varchar(100),
  insur_group_name2 varchar(100),
  insur_group_name3 varchar(100),
  insur_claim_no varchar(50),
  insur_claim_no2 varchar(50),
  insur_claim_no3 varchar(50),
  insur_rel_to_patient varchar(20),
  insur_rel_to_patient2 varchar(20),
  insur_rel_to_patient3 varchar(20),
  insur_accept_assignment varchar(1),
  insur_accept_assignment2 varchar(1),
  insur_accept_assignment3 varchar(1),
  insur_release_funds varchar(1),
  insur_release_funds2 varchar(1),
  insur_release_funds3 varchar(1),
  insur_signature_dt timestamp,
  insur_signature_dt2 timestamp,
  insur_signature_dt3 timestamp,
  medicare_ins_type_code2 varchar(2),
  medicare_ins_type_code3 varchar(2)
);

CREATE TABLE IF NOT EXISTS patient_condition (
  patient_id integer NOT NULL,
  case_id integer NOT NULL,
  start_dt timestamp,
  end_dt timestamp,
  onset_initial_dt timestamp,
  onset_initial_dt_type varchar(50),
  onset_override_box14 varchar(1),
  other_dt timestamp,
  other_dt_type varchar(50),
  unable_work_from_dt timestamp,
  unable_work_to_dt timestamp,
  hospital_from_dt timestamp,
  hospital_to_dt timestamp,
  box_19 varchar(100),
  condition_code varchar(10),
  occurence_code_1 varchar(10),
  occurence_dt_1 timestamp,
  occurence_code_2 varchar(10),
  occurence_dt_2 timestamp,
  occurence_code_3 varchar(10),
  occurence_dt_3 timestamp,
  occurence_code_4 varchar(10),
  occurence_dt_4 timestamp,
  type_of_bill_1 varchar(10),
  type_of_bill_2 varchar(10),
  admission_type varchar(10),
  admission_source varchar(10),
  admission_status varchar(10)
);

CREATE TABLE IF NOT EXISTS patient_prior_auth (
  prior_auth_id integer PRIMARY KEY,
  patient_id integer NOT NULL,
  case_id integer,
  insurance_id integer,
  auth_no varchar(50),
  start_dt timestamp,
  end_dt timestamp,
  visits_allowed integer
);

-- Schedule and visits -------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS appointments (
  appointment_id integer PRIMARY KEY,
  patient_id integer,
  case_id integer,
  provider_id integer,
  start_dt timestamp
);

CREATE TABLE IF NOT EXISTS visits (
  visit_id integer PRIMARY KEY,
  patient_id integer,
  case_id integer,
  appointment_id integer,
  office_id integer,
  visit_date timestamp
);

CREATE TABLE IF NOT EXISTS phys_exam_charges (
  charge_id integer PRIMARY KEY,
  visit_id integer NOT NULL,
  cpt_code_id integer,
  item_count varchar(10),
  icd_1 integer,
  icd_2 integer,
  icd_3 integer,
  icd_4 integer
);

CREATE TABLE IF NOT EXISTS phys_exam_diagnosis (
  visit_id integer NOT NULL,
  diagnostic_id integer NOT NULL,
  sequence_no integer
);

CREATE TABLE IF NOT EXISTS phys_exam_daily_treatments (
  visit_id integer NOT NULL,
  treating_provider_id integer
);

-- Fee history ---------------------------------------------------------------------------------

-- One charge or payment header (a visit's fee history); balances are kept on the header too.
CREATE TABLE IF NOT EXISTS patient_payment (
  payment_id integer PRIMARY KEY,
  patient_id integer,
  case_id integer,
  appointment_id integer,
  office_id integer,
  fee_profile_id integer,
  payment_dt timestamp,
  tax_rate numeric(6,3),
  calc_level smallint,
  misc_note varchar(255),
  claim_generated varchar(1),
  reversed varchar(1),
  ins_payments numeric(12,2),
  pat_payments numeric(12,2),
  pat_balance numeric(12,2),
  adjust_writeoff numeric(12,2),
  writeoff numeric(12,2),
  create_employee_id integer,
  create_dt timestamp,
  row_version integer
);

CREATE TABLE IF NOT EXISTS patient_payment_detail (
  detail_id integer GENERATED BY DEFAULT AS IDENTITY PRIMARY KEY,
  payment_id integer NOT NULL,
  cpt_code_id integer,
  description varchar(255),
  units numeric(9,2),
  amt numeric(12,2),
  total_amt numeric(12,2),
  ins_resp_type varchar(30),
  allocated_to_claim integer,
  ins_payments numeric(12,2),
  pat_payments numeric(12,2),
  ins_balance numeric(12,2),
  pat_balance numeric(12,2),
  ins_due_amt numeric(12,2),
  pat_due_amt numeric(12,2),
  orig_ins_due_amt numeric(12,2),
  ins_percent numeric(6,2),
  pat_percent numeric(6,2),
  fixed_due_amt numeric(12,2),
  fixed_balance numeric(12,2),
  adjust_writeoff numeric(12,2),
  writeoff numeric(12,2),
  ins1_adjudication_dt timestamp,
  ins1_adj_group_code_1 varchar(2),
  ins1_adj_group_code_2 varchar(2),
  ins1_adj_group_code_3 varchar(2),
  ins1_adj_group_code_4 varchar(2),
  ins1_adj_reason_code_1 varchar(10),
  ins1_adj_reason_code_2 varchar(10),
  ins1_adj_reason_code_3 varchar(10),
  ins1_adj_reason_code_4 varchar(10),
  ins1_adj_amt_1 numeric(12,2),
  ins1_adj_amt_2 numeric(12,2),
  ins1_adj_amt_3 numeric(12,2),
  ins1_adj_amt_4 numeric(12,2),
  ins2_adjudication_dt timestamp,
  ins2_adj_group_code_1 varchar(2),
  ins2_adj_group_code_2 varchar(2),
  ins2_adj_group_code_3 varchar(2),
  ins2_adj_group_code_4 varchar(2),
  ins2_adj_reason_code_1 varchar(10),
  ins2_adj_reason_code_2 varchar(10),
  ins2_adj_reason_code_3 varchar(10),
  ins2_adj_reason_code_4 varchar(10),
  ins2_adj_amt_1 numeric(12,2),
  ins2_adj_amt_2 numeric(12,2),
  ins2_adj_amt_3 numeric(12,2),
  ins2_adj_amt_4 numeric(12,2),
  create_employee_id integer,
  create_dt timestamp,
  row_version integer
);

-- Like SQL Server's identity, a detail_id given explicitly moves the next generated one past it.
CREATE OR REPLACE FUNCTION patient_payment_detail_reseed() RETURNS trigger LANGUAGE plpgsql AS $$
BEGIN
  PERFORM setval(pg_get_serial_sequence('patient_payment_detail', 'detail_id'), max(detail_id))
    FROM patient_payment_detail HAVING max(detail_id) IS NOT NULL;
  RETURN NULL;
END $$;
DROP TRIGGER IF EXISTS patient_payment_detail_reseed ON patient_payment_detail;
CREATE TRIGGER patient_payment_detail_reseed AFTER INSERT ON patient_payment_detail
  FOR EACH STATEMENT EXECUTE FUNCTION patient_payment_detail_reseed();

-- Claims --------------------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS patient_claims (
  claim_id integer PRIMARY KEY,
  patient_id integer NOT NULL,
  patient_claim_no integer,
  insurance_level varchar(1),
  insurance_id integer,
  insurance_id2 integer,
  insurance_id3 integer,
  status varchar(20),
  errors varchar(1),
  from_dt timestamp,
  to_dt timestamp,
  filed_dt timestamp,
  paid_dt timestamp,
  reject_dt timestamp,
  total_amt numeric(12,2),
  payments numeric(12,2),
  ins_payments numeric(12,2),
  pat_payments numeric(12,2),
  balance numeric(12,2),
  ins_balance numeric(12,2),
  pat_balance numeric(12,2),
  writeoff numeric(12,2),
  adjust_writeoff numeric(12,2),
  resubmission_code varchar(50),
  resubmission_claim_no varchar(50),
  create_employee_id integer,
  create_dt timestamp,
  update_employee_id integer,
  update_dt timestamp,
  row_version integer
);

CREATE TABLE IF NOT EXISTS patient_claims_payments (
  claim_id integer NOT NULL,
  payment_id integer NOT NULL
);

CREATE TABLE IF NOT EXISTS patient_claims_errors (
  claim_id integer NOT NULL,
  description varchar(255),
  create_dt timestamp
);

CREATE TABLE IF NOT EXISTS patient_claims_status (
  claim_id integer NOT NULL,
  status varchar(50),
  create_dt timestamp
);

-- Amounts a payer split per code for a patient, remembered for the next posting.
CREATE TABLE IF NOT EXISTS patient_claims_ins_splits (
  patient_id integer NOT NULL,
  insurance_id integer NOT NULL,
  cpt_code_id integer NOT NULL,
  allowed_amt numeric(12,2),
  paid_amt numeric(12,2),
  copay_amt numeric(12,2),
  coins_amt numeric(12,2),
  deductible_amt numeric(12,2),
  responsible_party varchar(30)
);

-- Electronic submissions ----------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS submitted_edi_file (
  batch_id integer PRIMARY KEY,
  batch_name varchar(100),
  total_claims integer,
  create_dt timestamp,
  update_dt timestamp,
  row_version integer
);

CREATE TABLE IF NOT EXISTS submitted_claim (
  submitted_claim_id integer PRIMARY KEY,
  batch_id integer NOT NULL,
  claim_id integer NOT NULL
);

CREATE TABLE IF NOT EXISTS edi270_file (
  file_id integer PRIMARY KEY,
  file_name varchar(255),
  create_dt timestamp
);

-- Insurance payments --------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS insurance_payments (
  insurance_payment_id integer PRIMARY KEY,
  insurance_id integer,
  office_id integer,
  check_insurance_no varchar(50),
  insurance_tracer varchar(50),
  payment_method varchar(30),
  payment_date timestamp,
  amount numeric(12,2),
  allocated_amt numeric(12,2),
  interest_amt numeric(12,2),
  status varchar(30),
  notes text,
  create_employee_id integer,
  create_dt timestamp,
  update_dt timestamp,
  row_version integer
);

-- One posting (payment, adjustment, transfer) against a claim line, from a check or a patient.
CREATE TABLE IF NOT EXISTS insurance_payment_distribution (
  insurance_payment_distrib_id integer PRIMARY KEY,
  insurance_payment_id integer,
  claim_id integer,
  payment_id integer,
  detail_id integer,
  distrib_dt timestamp,
  trans_code varchar(30),
  transfer_to varchar(30),
  trans_amt numeric(12,2),
  description varchar(255),
  create_employee_id integer,
  create_dt timestamp,
  row_version integer
);

-- 835 remittance files already applied.
CREATE TABLE IF NOT EXISTS edi_835_files (
  file_id integer PRIMARY KEY,
  file_name varchar(255),
  control_number varchar(30),
  status varchar(20),
  create_employee_id integer,
  create_dt timestamp,
  update_employee_id integer,
  update_dt timestamp,
  row_version integer
);

CREATE TABLE IF NOT EXISTS edi_835_checks (
  check_id integer PRIMARY KEY,
  file_id integer,
  check_number varchar(50),
  status varchar(20),
  create_employee_id integer,
  create_dt timestamp,
  update_employee_id integer,
  update_dt timestamp,
  row_version integer
);

CREATE TABLE IF NOT EXISTS edi_835_claims (
  edi_claim_id integer PRIMARY KEY,
  check_id integer,
  claim_number varchar(50),
  status varchar(20),
  create_employee_id integer,
  create_dt timestamp,
  update_employee_id integer,
  update_dt timestamp,
  row_version integer
);

-- Rows the jobs need ---------------------------------------------------------------------------

-- Folders (scripts/services.sh makes them): 837 export, 835 responses and their archive, 270 requests,
-- 271 responses (read from edi270_processed_path) and their archive.
INSERT INTO billing_settings (billing_settings_id, export_path, electronic_response_path, processed_edi835_path,
  auto_edi835, edi270_path, edi270_processed_path, edi_processed271, auto_ftp, days_to_keep,
  remove_after_comma_prov_last_name)
VALUES (1, '/var/lib/billing/export', '/var/lib/billing/responses', '/var/lib/billing/responses/processed',
  'N', '/var/lib/billing/edi270', '/var/lib/billing/edi271', '/var/lib/billing/edi271/processed', 'Y', 30,
  'Y')
ON CONFLICT DO NOTHING;

INSERT INTO scheduler_settings (scheduler_settings_id, generating_claims) VALUES (1, 'N') ON CONFLICT DO NOTHING;

-- The clearinghouse the 837 files go to: an FTP server on this machine. The interchange ids hold the
-- ISA05/ISA07 qualifier by description (ZZ); no ISA authorization or password (00).
INSERT INTO clearinghouses (clearinghouse_id, clearinghouse_name, status, authorization_number,
  application_sender_code, application_receiver_code, interchange_sender_id, interchange_receiver_id,
  test_mode, trim_trailing_spaces, no_leading_zeroes_batch, contact_name, phone, ext, fax, email,
  user_name, password, ftp_site, ftp_port, ftp_user, ftp_password, ftp_remote_path, export_folder)
VALUES (1, 'Local Clearinghouse', 'Active', '', 'BILLING', 'CLEARINGHOUSE', 'Mutually Defined', 'Mutually Defined',
  'Y', 'N', 'N', 'Billing Office', '5550100100', '', '', 'billing@localhost',
  NULL, NULL, '127.0.0.1', 2121, 'billing', 'billing', '/', '/var/lib/billing/export')
ON CONFLICT DO NOTHING;

-- The user the program runs as (gnEmployeeId 1); postings name their employee by this id.
INSERT INTO employees (employee_id, first_name, last_name) VALUES (1, 'Billing', 'Office') ON CONFLICT DO NOTHING;

-- Lists kept here (combo ids 4, 5, 6, 7 and 85 come from case_type, providers, offices,
-- insurance and clearinghouses; see notes/combo_ids.txt). Lists bound to a text column store the
-- description, so those descriptions are the values the code compares.
INSERT INTO combo_box_values (combo_box_id, code_value, description, sort_order) VALUES
  -- -109 claim status (patient_claims.status)
  (-109, 1, 'Pending', 1), (-109, 2, 'Filed', 2), (-109, 3, 'Rejected', 3), (-109, 4, 'Denied', 4), (-109, 5, 'Settled', 5),
  -- -111 insurance payment method (insurance_payments.payment_method)
  (-111, 1, 'Check', 1), (-111, 2, 'EFT', 2), (-111, 3, 'Credit Card', 3), (-111, 4, 'Cash', 4),
  -- -112 insurance payment status (insurance_payments.status)
  (-112, 1, 'Unallocated', 1), (-112, 2, 'Allocated', 2),
  -- -116 CMS-1500 action: list position = CMS1500Options.Action value
  (-116, 0, 'Print Screen', 0), (-116, 1, 'Print Data', 1), (-116, 2, 'Save To Disk', 2),
  (-116, 3, 'Save PDF To Disk', 3), (-116, 4, 'Save To Disk As PDF', 4),
  -- -118 patient payment method (PayClaims, patient panel)
  (-118, 1, 'Cash', 1), (-118, 2, 'Check', 2), (-118, 3, 'Credit Card', 3), (-118, 4, 'Debit Card', 4), (-118, 5, 'Money Order', 5),
  -- -122 claim insurance level (patient_claims.insurance_level)
  (-122, 1, 'P', 1), (-122, 2, 'S', 2), (-122, 3, 'T', 3),
  -- -130 resubmission code (patient_claims.resubmission_code; the first character is the code)
  (-130, 7, '7 - Replacement of prior claim', 1), (-130, 8, '8 - Void/cancel of prior claim', 2),
  -- -135 error-check list type (PatientListsErrorChecking compares the text)
  (-135, 1, 'Patient visits without a diagnosis', 1), (-135, 2, 'Patient visits with no Fee History entry', 2),
  (-135, 3, 'Patients with duplicate transactions', 3), (-135, 4, 'Patient insurance Pay Type/Copay check', 4)
ON CONFLICT DO NOTHING;

-- CMS-1500 print settings: printer units are 1/100 inch (6 lines per inch), PDF units are points.
INSERT INTO grid_forms (form_id, font_size, left_margin, right_margin, top_margin, bottom_margin,
  lines_per_page, "offset", print_offset_x, print_offset_y, pdf_font_size, pdf_left_margin, pdf_top_margin,
  pdf_offset, pdf_print_offset_x, pdf_print_offset_y)
VALUES (1, 10, 25, 25, 25, 25, 66, 16.67, 0, 0, 10, 36, 36, 12, 0, 0)
ON CONFLICT DO NOTHING;

-- CMS-1500 fields on the 67 x 86 text grid (grid row = form line + 2, grid column = form column + 3;
-- max_rows is the last grid row, max_cols the width - 1). Row 0 keeps a value that is not printed.
-- Page 0 prints on every page; service line n is on page (n-1)/6+1, six lines per page, 48 in all.
INSERT INTO grid_form_fields (form_field_id, form_id, field_name, start_row_pos, max_rows, start_col_pos, max_cols, page) VALUES
  (1,1,'insurance_name2',4,4,53,29,0), (2,1,'insurance_address1',5,5,53,29,0), (3,1,'insurance_address2',6,6,53,29,0), (4,1,'insurance_city_st',7,7,53,29,0),
  (5,1,'insurance_name',0,0,0,0,0), (6,1,'insurance_city',0,0,0,0,0), (7,1,'insurance_state',0,0,0,0,0), (8,1,'insurance_zip',0,0,0,0,0),
  (9,1,'medicare',10,10,5,0,0), (10,1,'medicaid',10,10,12,0,0), (11,1,'tricare',10,10,19,0,0), (12,1,'champva',10,10,28,0,0),
  (13,1,'grp_health_plan',10,10,35,0,0), (14,1,'feca_blk',10,10,43,0,0), (15,1,'other',10,10,49,0,0), (16,1,'insur_policy_no',10,10,53,28,0),
  (17,1,'patient_name',12,12,5,27,0), (18,1,'month_birth_mm',12,12,34,1,0), (19,1,'day_birth_dd',12,12,37,1,0), (20,1,'year_birth_yy',12,12,40,3,0),
  (21,1,'patient_sex_male',12,12,46,0,0), (22,1,'patient_sex_female',12,12,51,0,0), (23,1,'insured_name',12,12,53,28,0), (24,1,'patient_address',14,14,5,27,0),
  (25,1,'relation_self',14,14,36,0,0), (26,1,'relation_spouse',14,14,41,0,0), (27,1,'relation_child',14,14,45,0,0), (28,1,'relation_other',14,14,50,0,0),
  (29,1,'insured_address',14,14,53,28,0), (30,1,'patient_address2',0,0,0,0,0), (31,1,'insured_address2',0,0,0,0,0), (32,1,'patient_city',16,16,5,23,0),
  (33,1,'patient_state',16,16,31,1,0), (34,1,'insured_city',16,16,53,22,0), (35,1,'insured_state',16,16,77,1,0), (36,1,'patient_zip',18,18,5,11,0),
  (37,1,'patient_phone',18,18,18,13,0), (38,1,'insured_zip',18,18,53,11,0), (39,1,'insured_phone',18,18,69,12,0), (40,1,'other_ins_name',20,20,5,27,0),
  (41,1,'insured_group_no',20,20,53,28,0), (42,1,'other_ins_grp_policy',22,22,5,27,0), (43,1,'employ_accident_y',22,22,38,0,0), (44,1,'employ_accident_n',22,22,44,0,0),
  (45,1,'insured_birth_mm',22,22,56,1,0), (46,1,'insured_birth_dd',22,22,59,1,0), (47,1,'insured_birth_yy',22,22,62,3,0), (48,1,'insured_sex_male',22,22,71,0,0),
  (49,1,'insured_sex_female',22,22,78,0,0), (50,1,'auto_accident_y',24,24,38,0,0), (51,1,'auto_accident_n',24,24,44,0,0), (52,1,'auto_place',24,24,48,1,0),
  (53,1,'insured_claim_no',24,24,53,28,0), (54,1,'other_accident_y',26,26,38,0,0), (55,1,'other_accident_n',26,26,44,0,0), (56,1,'insur_plan_name',26,26,53,28,0),
  (57,1,'other_ins_plan_name',28,28,5,27,0), (58,1,'condition_code',28,28,32,18,0), (59,1,'other_health_plan_y',28,28,55,0,0), (60,1,'other_health_plan_n',28,28,60,0,0),
  (61,1,'patient_sig',32,32,10,21,0), (62,1,'patient_sig_date',32,32,41,9,0), (63,1,'insured_sig',32,32,59,22,0), (64,1,'accident_dt_mm',34,34,6,1,0),
  (65,1,'accident_dt_dd',34,34,9,1,0), (66,1,'accident_dt_yy',34,34,12,3,0), (67,1,'accident_dt_qual',34,34,18,2,0), (68,1,'other_qual',34,34,33,2,0),
  (69,1,'other_dt_mm',34,34,39,1,0), (70,1,'other_dt_dd',34,34,42,1,0), (71,1,'other_dt_yy',34,34,45,3,0), (72,1,'no_work_from_dt_mm',34,34,57,1,0),
  (73,1,'no_work_from_dt_dd',34,34,60,1,0), (74,1,'no_work_from_dt_yy',34,34,63,3,0), (75,1,'no_work_to_dt_mm',34,34,71,1,0), (76,1,'no_work_to_dt_dd',34,34,74,1,0),
  (77,1,'no_work_to_dt_yy',34,34,77,3,0), (78,1,'other_dt2_mm',0,0,0,0,0), (79,1,'other_dt2_dd',0,0,0,0,0), (80,1,'other_dt2_yy',0,0,0,0,0),
  (81,1,'other_qual2',0,0,0,0,0), (82,1,'refer_provider',36,36,7,25,0), (83,1,'refer_provider_lbl',36,36,34,2,0), (84,1,'refer_provider_ein',36,36,38,14,0),
  (85,1,'hosp_dt_from_mm',36,36,57,1,0), (86,1,'hosp_dt_from_dd',36,36,60,1,0), (87,1,'hosp_dt_from_yy',36,36,63,3,0), (88,1,'hosp_dt_to_mm',36,36,71,1,0),
  (89,1,'hosp_dt_to_dd',36,36,74,1,0), (90,1,'hosp_dt_to_yy',36,36,77,3,0), (91,1,'refer_provider_npi',37,37,38,14,0), (92,1,'add_claim_info',38,38,5,47,0),
  (93,1,'outside_lab_y',38,38,55,0,0), (94,1,'outside_lab_n',38,38,60,0,0), (95,1,'icd_ind',39,39,48,0,0), (96,1,'diagnosis1',40,40,6,7,0),
  (97,1,'diagnosis2',40,40,19,7,0), (98,1,'diagnosis3',40,40,32,7,0), (99,1,'diagnosis4',40,40,45,7,0), (100,1,'resubmission_code',40,40,53,10,0),
  (101,1,'original_ref_no',40,40,65,16,0), (102,1,'diagnosis5',41,41,6,7,0), (103,1,'diagnosis6',41,41,19,7,0), (104,1,'diagnosis7',41,41,32,7,0),
  (105,1,'diagnosis8',41,41,45,7,0), (106,1,'diagnosis9',42,42,6,7,0), (107,1,'diagnosis10',42,42,19,7,0), (108,1,'diagnosis11',42,42,32,7,0),
  (109,1,'diagnosis12',42,42,45,7,0), (110,1,'insur_prior_auth',42,42,53,28,0), (111,1,'tax_id_number',58,58,5,14,0), (112,1,'tax_ssn',58,58,21,0,0),
  (113,1,'tax_ein',58,58,23,0,0), (114,1,'patient_acct_num',58,58,26,13,0), (115,1,'accept_assignment_y',58,58,40,0,0), (116,1,'accept_assignment_n',58,58,45,0,0),
  (117,1,'ttl_charge_dollars',58,58,54,6,0), (118,1,'ttl_charge_cents',58,58,62,1,0), (119,1,'amt_paid_dollars',58,58,66,4,0), (120,1,'amt_paid_cents',58,58,72,1,0),
  (121,1,'provider_phone',59,59,69,12,0), (122,1,'physician_sig',60,61,5,19,0), (123,1,'office_name',60,60,26,25,0), (124,1,'provider_name',60,60,53,28,0),
  (125,1,'office_address',61,61,26,25,0), (126,1,'provider_address',61,61,53,28,0), (127,1,'office_address2',0,0,0,0,0), (128,1,'provider_address2',0,0,0,0,0),
  (129,1,'physician_license_no',62,62,5,19,0), (130,1,'office_city_st',62,62,26,25,0), (131,1,'prov_city_st',62,62,53,28,0), (132,1,'physician_sig_dt',63,63,15,9,0),
  (133,1,'office_npi',63,63,27,9,0), (134,1,'office_id_qual',63,63,38,1,0), (135,1,'office_other_id',63,63,40,11,0), (136,1,'provider_npi',63,63,54,9,0),
  (137,1,'provider_id_qual',63,63,65,1,0), (138,1,'provider_other_id',63,63,67,14,0), (139,1,'claim_id',0,0,0,0,0), (140,1,'case_id',0,0,0,0,0),
  (141,1,'patient_id',0,0,0,0,0), (142,1,'provider_id',0,0,0,0,0), (143,1,'claim_ins_level',0,0,0,0,0), (144,1,'ins_payer_id',0,0,0,0,0),
  (145,1,'ins_payer_sub_id',0,0,0,0,0), (146,1,'payer_type_code',0,0,0,0,0), (147,1,'med_ins_type_code',0,0,0,0,0), (148,1,'patient_first_name',0,0,0,0,0),
  (149,1,'patient_last_name',0,0,0,0,0), (150,1,'patient_middle_name',0,0,0,0,0), (151,1,'insured_first_name',0,0,0,0,0), (152,1,'insured_last_name',0,0,0,0,0),
  (153,1,'insured_middle_name',0,0,0,0,0), (154,1,'other_ins_first_name',0,0,0,0,0), (155,1,'other_ins_last_name',0,0,0,0,0), (156,1,'other_ins_middle_int',0,0,0,0,0),
  (157,1,'refer_provider_first',0,0,0,0,0), (158,1,'refer_provider_last',0,0,0,0,0), (159,1,'ref_provider_middle',0,0,0,0,0), (160,1,'provider_first_name',0,0,0,0,0),
  (161,1,'provider_last_name',0,0,0,0,0), (162,1,'provider_middle_name',0,0,0,0,0), (163,1,'provider_taxonomy',0,0,0,0,0), (164,1,'provider_city',0,0,0,0,0),
  (165,1,'provider_state',0,0,0,0,0), (166,1,'provider_zip',0,0,0,0,0), (167,1,'physician_first',0,0,0,0,0), (168,1,'physician_last',0,0,0,0,0),
  (169,1,'physician_middle',0,0,0,0,0), (170,1,'charge_prov_first',0,0,0,0,0), (171,1,'charge_prov_last',0,0,0,0,0), (172,1,'charge_prov_mid',0,0,0,0,0),
  (173,1,'charge_prov_name',0,0,0,0,0), (174,1,'office_city',0,0,0,0,0), (175,1,'office_state',0,0,0,0,0), (176,1,'office_zip',0,0,0,0,0),
  (177,1,'office_phone',0,0,0,0,0), (178,1,'office_clia',0,0,0,0,0), (179,1,'practice_name',0,0,0,0,0), (180,1,'practice_address',0,0,0,0,0),
  (181,1,'practice_address2',0,0,0,0,0), (182,1,'practice_city',0,0,0,0,0), (183,1,'practice_state',0,0,0,0,0), (184,1,'practice_zip',0,0,0,0,0),
  (185,1,'practice_phone',0,0,0,0,0), (186,1,'practice_npi',0,0,0,0,0), (187,1,'is_billing_person',0,0,0,0,0), (188,1,'is_rend_prov_person',0,0,0,0,0),
  (189,1,'remove_addr2_blank',0,0,0,0,0), (190,1,'box31_sig_on_file',0,0,0,0,0), (191,1,'release_funds',0,0,0,0,0), (192,1,'patient_sig_on_file',0,0,0,0,0),
  (193,1,'charge_description1',45,45,5,21,1), (194,1,'charge1_non_spec',45,45,29,21,1), (195,1,'charge_qual_id1',45,45,68,1,1), (196,1,'charge_qual1',45,45,71,10,1),
  (197,1,'charge_from_dt_mm1',46,46,5,1,1), (198,1,'charge_from_dt_dd1',46,46,8,1,1), (199,1,'charge_from_dt_yy1',46,46,11,1,1), (200,1,'charge_to_dt_mm1',46,46,14,1,1),
  (201,1,'charge_to_dt_dd1',46,46,17,1,1), (202,1,'charge_to_dt_yy1',46,46,20,1,1), (203,1,'place_of_service1',46,46,23,1,1), (204,1,'charge_cpt1',46,46,29,5,1),
  (205,1,'charge1_mod1',46,46,36,1,1), (206,1,'charge1_mod2',46,46,39,1,1), (207,1,'charge1_mod3',46,46,42,1,1), (208,1,'charge1_mod4',46,46,45,1,1),
  (209,1,'dx_pointer1',46,46,48,3,1), (210,1,'charge_dollars1',46,46,53,5,1), (211,1,'charge_cents1',46,46,60,1,1), (212,1,'charge_units1',46,46,63,2,1),
  (213,1,'epsdt_family_plan1',46,46,68,0,1), (214,1,'charge_npi1',46,46,71,10,1), (215,1,'charge_description2',47,47,5,21,1), (216,1,'charge2_non_spec',47,47,29,21,1),
  (217,1,'charge_qual_id2',47,47,68,1,1), (218,1,'charge_qual2',47,47,71,10,1), (219,1,'charge_from_dt_mm2',48,48,5,1,1), (220,1,'charge_from_dt_dd2',48,48,8,1,1),
  (221,1,'charge_from_dt_yy2',48,48,11,1,1), (222,1,'charge_to_dt_mm2',48,48,14,1,1), (223,1,'charge_to_dt_dd2',48,48,17,1,1), (224,1,'charge_to_dt_yy2',48,48,20,1,1),
  (225,1,'place_of_service2',48,48,23,1,1), (226,1,'charge_cpt2',48,48,29,5,1), (227,1,'charge2_mod1',48,48,36,1,1), (228,1,'charge2_mod2',48,48,39,1,1),
  (229,1,'charge2_mod3',48,48,42,1,1), (230,1,'charge2_mod4',48,48,45,1,1), (231,1,'dx_pointer2',48,48,48,3,1), (232,1,'charge_dollars2',48,48,53,5,1),
  (233,1,'charge_cents2',48,48,60,1,1), (234,1,'charge_units2',48,48,63,2,1), (235,1,'epsdt_family_plan2',48,48,68,0,1), (236,1,'charge_npi2',48,48,71,10,1),
  (237,1,'charge_description3',49,49,5,21,1), (238,1,'charge3_non_spec',49,49,29,21,1), (239,1,'charge_qual_id3',49,49,68,1,1), (240,1,'charge_qual3',49,49,71,10,1),
  (241,1,'charge_from_dt_mm3',50,50,5,1,1), (242,1,'charge_from_dt_dd3',50,50,8,1,1), (243,1,'charge_from_dt_yy3',50,50,11,1,1), (244,1,'charge_to_dt_mm3',50,50,14,1,1),
  (245,1,'charge_to_dt_dd3',50,50,17,1,1), (246,1,'charge_to_dt_yy3',50,50,20,1,1), (247,1,'place_of_service3',50,50,23,1,1), (248,1,'charge_cpt3',50,50,29,5,1),
  (249,1,'charge3_mod1',50,50,36,1,1), (250,1,'charge3_mod2',50,50,39,1,1), (251,1,'charge3_mod3',50,50,42,1,1), (252,1,'charge3_mod4',50,50,45,1,1),
  (253,1,'dx_pointer3',50,50,48,3,1), (254,1,'charge_dollars3',50,50,53,5,1), (255,1,'charge_cents3',50,50,60,1,1), (256,1,'charge_units3',50,50,63,2,1),
  (257,1,'epsdt_family_plan3',50,50,68,0,1), (258,1,'charge_npi3',50,50,71,10,1), (259,1,'charge_description4',51,51,5,21,1), (260,1,'charge4_non_spec',51,51,29,21,1),
  (261,1,'charge_qual_id4',51,51,68,1,1), (262,1,'charge_qual4',51,51,71,10,1), (263,1,'charge_from_dt_mm4',52,52,5,1,1), (264,1,'charge_from_dt_dd4',52,52,8,1,1),
  (265,1,'charge_from_dt_yy4',52,52,11,1,1), (266,1,'charge_to_dt_mm4',52,52,14,1,1), (267,1,'charge_to_dt_dd4',52,52,17,1,1), (268,1,'charge_to_dt_yy4',52,52,20,1,1),
  (269,1,'place_of_service4',52,52,23,1,1), (270,1,'charge_cpt4',52,52,29,5,1), (271,1,'charge4_mod1',52,52,36,1,1), (272,1,'charge4_mod2',52,52,39,1,1),
  (273,1,'charge4_mod3',52,52,42,1,1), (274,1,'charge4_mod4',52,52,45,1,1), (275,1,'dx_pointer4',52,52,48,3,1), (276,1,'charge_dollars4',52,52,53,5,1),
  (277,1,'charge_cents4',52,52,60,1,1), (278,1,'charge_units4',52,52,63,2,1), (279,1,'epsdt_family_plan4',52,52,68,0,1), (280,1,'charge_npi4',52,52,71,10,1),
  (281,1,'charge_description5',53,53,5,21,1), (282,1,'charge5_non_spec',53,53,29,21,1), (283,1,'charge_qual_id5',53,53,68,1,1), (284,1,'charge_qual5',53,53,71,10,1),
  (285,1,'charge_from_dt_mm5',54,54,5,1,1), (286,1,'charge_from_dt_dd5',54,54,8,1,1), (287,1,'charge_from_dt_yy5',54,54,11,1,1), (288,1,'charge_to_dt_mm5',54,54,14,1,1),
  (289,1,'charge_to_dt_dd5',54,54,17,1,1), (290,1,'charge_to_dt_yy5',54,54,20,1,1), (291,1,'place_of_service5',54,54,23,1,1), (292,1,'charge_cpt5',54,54,29,5,1),
  (293,1,'charge5_mod1',54,54,36,1,1), (294,1,'charge5_mod2',54,54,39,1,1), (295,1,'charge5_mod3',54,54,42,1,1), (296,1,'charge5_mod4',54,54,45,1,1),
  (297,1,'dx_pointer5',54,54,48,3,1), (298,1,'charge_dollars5',54,54,53,5,1), (299,1,'charge_cents5',54,54,60,1,1), (300,1,'charge_units5',54,54,63,2,1),
  (301,1,'epsdt_family_plan5',54,54,68,0,1), (302,1,'charge_npi5',54,54,71,10,1), (303,1,'charge_description6',55,55,5,21,1), (304,1,'charge6_non_spec',55,55,29,21,1),
  (305,1,'charge_qual_id6',55,55,68,1,1), (306,1,'charge_qual6',55,55,71,10,1), (307,1,'charge_from_dt_mm6',56,56,5,1,1), (308,1,'charge_from_dt_dd6',56,56,8,1,1),
  (309,1,'charge_from_dt_yy6',56,56,11,1,1), (310,1,'charge_to_dt_mm6',56,56,14,1,1), (311,1,'charge_to_dt_dd6',56,56,17,1,1), (312,1,'charge_to_dt_yy6',56,56,20,1,1),
  (313,1,'place_of_service6',56,56,23,1,1), (314,1,'charge_cpt6',56,56,29,5,1), (315,1,'charge6_mod1',56,56,36,1,1), (316,1,'charge6_mod2',56,56,39,1,1),
  (317,1,'charge6_mod3',56,56,42,1,1), (318,1,'charge6_mod4',56,56,45,1,1), (319,1,'dx_pointer6',56,56,48,3,1), (320,1,'charge_dollars6',56,56,53,5,1),
  (321,1,'charge_cents6',56,56,60,1,1), (322,1,'charge_units6',56,56,63,2,1), (323,1,'epsdt_family_plan6',56,56,68,0,1), (324,1,'charge_npi6',56,56,71,10,1),
  (325,1,'charge_description7',45,45,5,21,2), (326,1,'charge7_non_spec',45,45,29,21,2), (327,1,'charge_qual_id7',45,45,68,1,2), (328,1,'charge_qual7',45,45,71,10,2),
  (329,1,'charge_from_dt_mm7',46,46,5,1,2), (330,1,'charge_from_dt_dd7',46,46,8,1,2), (331,1,'charge_from_dt_yy7',46,46,11,1,2), (332,1,'charge_to_dt_mm7',46,46,14,1,2),
  (333,1,'charge_to_dt_dd7',46,46,17,1,2), (334,1,'charge_to_dt_yy7',46,46,20,1,2), (335,1,'place_of_service7',46,46,23,1,2), (336,1,'charge_cpt7',46,46,29,5,2),
  (337,1,'charge7_mod1',46,46,36,1,2), (338,1,'charge7_mod2',46,46,39,1,2), (339,1,'charge7_mod3',46,46,42,1,2), (340,1,'charge7_mod4',46,46,45,1,2),
  (341,1,'dx_pointer7',46,46,48,3,2), (342,1,'charge_dollars7',46,46,53,5,2), (343,1,'charge_cents7',46,46,60,1,2), (344,1,'charge_units7',46,46,63,2,2),
  (345,1,'epsdt_family_plan7',46,46,68,0,2), (346,1,'charge_npi7',46,46,71,10,2), (347,1,'charge_description8',47,47,5,21,2), (348,1,'charge8_non_spec',47,47,29,21,2),
  (349,1,'charge_qual_id8',47,47,68,1,2), (350,1,'charge_qual8',47,47,71,10,2), (351,1,'charge_from_dt_mm8',48,48,5,1,2), (352,1,'charge_from_dt_dd8',48,48,8,1,2),
  (353,1,'charge_from_dt_yy8',48,48,11,1,2), (354,1,'charge_to_dt_mm8',48,48,14,1,2), (355,1,'charge_to_dt_dd8',48,48,17,1,2), (356,1,'charge_to_dt_yy8',48,48,20,1,2),
  (357,1,'place_of_service8',48,48,23,1,2), (358,1,'charge_cpt8',48,48,29,5,2), (359,1,'charge8_mod1',48,48,36,1,2), (360,1,'charge8_mod2',48,48,39,1,2),
  (361,1,'charge8_mod3',48,48,42,1,2), (362,1,'charge8_mod4',48,48,45,1,2), (363,1,'dx_pointer8',48,48,48,3,2), (364,1,'charge_dollars8',48,48,53,5,2),
  (365,1,'charge_cents8',48,48,60,1,2), (366,1,'charge_units8',48,48,63,2,2), (367,1,'epsdt_family_plan8',48,48,68,0,2), (368,1,'charge_npi8',48,48,71,10,2),
  (369,1,'charge_description9',49,49,5,21,2), (370,1,'charge9_non_spec',49,49,29,21,2), (371,1,'charge_qual_id9',49,49,68,1,2), (372,1,'charge_qual9',49,49,71,10,2),
  (373,1,'charge_from_dt_mm9',50,50,5,1,2), (374,1,'charge_from_dt_dd9',50,50,8,1,2), (375,1,'charge_from_dt_yy9',50,50,11,1,2), (376,1,'charge_to_dt_mm9',50,50,14,1,2),
  (377,1,'charge_to_dt_dd9',50,50,17,1,2), (378,1,'charge_to_dt_yy9',50,50,20,1,2), (379,1,'place_of_service9',50,50,23,1,2), (380,1,'charge_cpt9',50,50,29,5,2),
  (381,1,'charge9_mod1',50,50,36,1,2), (382,1,'charge9_mod2',50,50,39,1,2), (383,1,'charge9_mod3',50,50,42,1,2), (384,1,'charge9_mod4',50,50,45,1,2),
  (385,1,'dx_pointer9',50,50,48,3,2), (386,1,'charge_dollars9',50,50,53,5,2), (387,1,'charge_cents9',50,50,60,1,2), (388,1,'charge_units9',50,50,63,2,2),
  (389,1,'epsdt_family_plan9',50,50,68,0,2), (390,1,'charge_npi9',50,50,71,10,2), (391,1,'charge_description10',51,51,5,21,2), (392,1,'charge10_non_spec',51,51,29,21,2),
  (393,1,'charge_qual_id10',51,51,68,1,2), (394,1,'charge_qual10',51,51,71,10,2), (395,1,'charge_from_dt_mm10',52,52,5,1,2), (396,1,'charge_from_dt_dd10',52,52,8,1,2),
  (397,1,'charge_from_dt_yy10',52,52,11,1,2), (398,1,'charge_to_dt_mm10',52,52,14,1,2), (399,1,'charge_to_dt_dd10',52,52,17,1,2), (400,1,'charge_to_dt_yy10',52,52,20,1,2),
  (401,1,'place_of_service10',52,52,23,1,2), (402,1,'charge_cpt10',52,52,29,5,2), (403,1,'charge10_mod1',52,52,36,1,2), (404,1,'charge10_mod2',52,52,39,1,2),
  (405,1,'charge10_mod3',52,52,42,1,2), (406,1,'charge10_mod4',52,52,45,1,2), (407,1,'dx_pointer10',52,52,48,3,2), (408,1,'charge_dollars10',52,52,53,5,2),
  (409,1,'charge_cents10',52,52,60,1,2), (410,1,'charge_units10',52,52,63,2,2), (411,1,'epsdt_family_plan10',52,52,68,0,2), (412,1,'charge_npi10',52,52,71,10,2),
  (413,1,'charge_description11',53,53,5,21,2), (414,1,'charge11_non_spec',53,53,29,21,2), (415,1,'charge_qual_id11',53,53,68,1,2), (416,1,'charge_qual11',53,53,71,10,2),
  (417,1,'charge_from_dt_mm11',54,54,5,1,2), (418,1,'charge_from_dt_dd11',54,54,8,1,2), (419,1,'charge_from_dt_yy11',54,54,11,1,2), (420,1,'charge_to_dt_mm11',54,54,14,1,2),
  (421,1,'charge_to_dt_dd11',54,54,17,1,2), (422,1,'charge_to_dt_yy11',54,54,20,1,2), (423,1,'place_of_service11',54,54,23,1,2), (424,1,'charge_cpt11',54,54,29,5,2),
  (425,1,'charge11_mod1',54,54,36,1,2), (426,1,'charge11_mod2',54,54,39,1,2), (427,1,'charge11_mod3',54,54,42,1,2), (428,1,'charge11_mod4',54,54,45,1,2),
  (429,1,'dx_pointer11',54,54,48,3,2), (430,1,'charge_dollars11',54,54,53,5,2), (431,1,'charge_cents11',54,54,60,1,2), (432,1,'charge_units11',54,54,63,2,2),
  (433,1,'epsdt_family_plan11',54,54,68,0,2), (434,1,'charge_npi11',54,54,71,10,2), (435,1,'charge_description12',55,55,5,21,2), (436,1,'charge12_non_spec',55,55,29,21,2),
  (437,1,'charge_qual_id12',55,55,68,1,2), (438,1,'charge_qual12',55,55,71,10,2), (439,1,'charge_from_dt_mm12',56,56,5,1,2), (440,1,'charge_from_dt_dd12',56,56,8,1,2),
  (441,1,'charge_from_dt_yy12',56,56,11,1,2), (442,1,'charge_to_dt_mm12',56,56,14,1,2), (443,1,'charge_to_dt_dd12',56,56,17,1,2), (444,1,'charge_to_dt_yy12',56,56,20,1,2),
  (445,1,'place_of_service12',56,56,23,1,2), (446,1,'charge_cpt12',56,56,29,5,2), (447,1,'charge12_mod1',56,56,36,1,2), (448,1,'charge12_mod2',56,56,39,1,2),
  (449,1,'charge12_mod3',56,56,42,1,2), (450,1,'charge12_mod4',56,56,45,1,2), (451,1,'dx_pointer12',56,56,48,3,2), (452,1,'charge_dollars12',56,56,53,5,2),
  (453,1,'charge_cents12',56,56,60,1,2), (454,1,'charge_units12',56,56,63,2,2), (455,1,'epsdt_family_plan12',56,56,68,0,2), (456,1,'charge_npi12',56,56,71,10,2),
  (457,1,'charge_description13',45,45,5,21,3), (458,1,'charge13_non_spec',45,45,29,21,3), (459,1,'charge_qual_id13',45,45,68,1,3), (460,1,'charge_qual13',45,45,71,10,3),
  (461,1,'charge_from_dt_mm13',46,46,5,1,3), (462,1,'charge_from_dt_dd13',46,46,8,1,3), (463,1,'charge_from_dt_yy13',46,46,11,1,3), (464,1,'charge_to_dt_mm13',46,46,14,1,3),
  (465,1,'charge_to_dt_dd13',46,46,17,1,3), (466,1,'charge_to_dt_yy13',46,46,20,1,3), (467,1,'place_of_service13',46,46,23,1,3), (468,1,'charge_cpt13',46,46,29,5,3),
  (469,1,'charge13_mod1',46,46,36,1,3), (470,1,'charge13_mod2',46,46,39,1,3), (471,1,'charge13_mod3',46,46,42,1,3), (472,1,'charge13_mod4',46,46,45,1,3),
  (473,1,'dx_pointer13',46,46,48,3,3), (474,1,'charge_dollars13',46,46,53,5,3), (475,1,'charge_cents13',46,46,60,1,3), (476,1,'charge_units13',46,46,63,2,3),
  (477,1,'epsdt_family_plan13',46,46,68,0,3), (478,1,'charge_npi13',46,46,71,10,3), (479,1,'charge_description14',47,47,5,21,3), (480,1,'charge14_non_spec',47,47,29,21,3),
  (481,1,'charge_qual_id14',47,47,68,1,3), (482,1,'charge_qual14',47,47,71,10,3), (483,1,'charge_from_dt_mm14',48,48,5,1,3), (484,1,'charge_from_dt_dd14',48,48,8,1,3),
  (485,1,'charge_from_dt_yy14',48,48,11,1,3), (486,1,'charge_to_dt_mm14',48,48,14,1,3), (487,1,'charge_to_dt_dd14',48,48,17,1,3), (488,1,'charge_to_dt_yy14',48,48,20,1,3),
  (489,1,'place_of_service14',48,48,23,1,3), (490,1,'charge_cpt14',48,48,29,5,3), (491,1,'charge14_mod1',48,48,36,1,3), (492,1,'charge14_mod2',48,48,39,1,3),
  (493,1,'charge14_mod3',48,48,42,1,3), (494,1,'charge14_mod4',48,48,45,1,3), (495,1,'dx_pointer14',48,48,48,3,3), (496,1,'charge_dollars14',48,48,53,5,3),
  (497,1,'charge_cents14',48,48,60,1,3), (498,1,'charge_units14',48,48,63,2,3), (499,1,'epsdt_family_plan14',48,48,68,0,3), (500,1,'charge_npi14',48,48,71,10,3),
  (501,1,'charge_description15',49,49,5,21,3), (502,1,'charge15_non_spec',49,49,29,21,3), (503,1,'charge_qual_id15',49,49,68,1,3), (504,1,'charge_qual15',49,49,71,10,3),
  (505,1,'charge_from_dt_mm15',50,50,5,1,3), (506,1,'charge_from_dt_dd15',50,50,8,1,3), (507,1,'charge_from_dt_yy15',50,50,11,1,3), (508,1,'charge_to_dt_mm15',50,50,14,1,3),
  (509,1,'charge_to_dt_dd15',50,50,17,1,3), (510,1,'charge_to_dt_yy15',50,50,20,1,3), (511,1,'place_of_service15',50,50,23,1,3), (512,1,'charge_cpt15',50,50,29,5,3),
  (513,1,'charge15_mod1',50,50,36,1,3), (514,1,'charge15_mod2',50,50,39,1,3), (515,1,'charge15_mod3',50,50,42,1,3), (516,1,'charge15_mod4',50,50,45,1,3),
  (517,1,'dx_pointer15',50,50,48,3,3), (518,1,'charge_dollars15',50,50,53,5,3), (519,1,'charge_cents15',50,50,60,1,3), (520,1,'charge_units15',50,50,63,2,3),
  (521,1,'epsdt_family_plan15',50,50,68,0,3), (522,1,'charge_npi15',50,50,71,10,3), (523,1,'charge_description16',51,51,5,21,3), (524,1,'charge16_non_spec',51,51,29,21,3),
  (525,1,'charge_qual_id16',51,51,68,1,3), (526,1,'charge_qual16',51,51,71,10,3), (527,1,'charge_from_dt_mm16',52,52,5,1,3), (528,1,'charge_from_dt_dd16',52,52,8,1,3),
  (529,1,'charge_from_dt_yy16',52,52,11,1,3), (530,1,'charge_to_dt_mm16',52,52,14,1,3), (531,1,'charge_to_dt_dd16',52,52,17,1,3), (532,1,'charge_to_dt_yy16',52,52,20,1,3),
  (533,1,'place_of_service16',52,52,23,1,3), (534,1,'charge_cpt16',52,52,29,5,3), (535,1,'charge16_mod1',52,52,36,1,3), (536,1,'charge16_mod2',52,52,39,1,3),
  (537,1,'charge16_mod3',52,52,42,1,3), (538,1,'charge16_mod4',52,52,45,1,3), (539,1,'dx_pointer16',52,52,48,3,3), (540,1,'charge_dollars16',52,52,53,5,3),
  (541,1,'charge_cents16',52,52,60,1,3), (542,1,'charge_units16',52,52,63,2,3), (543,1,'epsdt_family_plan16',52,52,68,0,3), (544,1,'charge_npi16',52,52,71,10,3),
  (545,1,'charge_description17',53,53,5,21,3), (546,1,'charge17_non_spec',53,53,29,21,3), (547,1,'charge_qual_id17',53,53,68,1,3), (548,1,'charge_qual17',53,53,71,10,3),
  (549,1,'charge_from_dt_mm17',54,54,5,1,3), (550,1,'charge_from_dt_dd17',54,54,8,1,3), (551,1,'charge_from_dt_yy17',54,54,11,1,3), (552,1,'charge_to_dt_mm17',54,54,14,1,3),
  (553,1,'charge_to_dt_dd17',54,54,17,1,3), (554,1,'charge_to_dt_yy17',54,54,20,1,3), (555,1,'place_of_service17',54,54,23,1,3), (556,1,'charge_cpt17',54,54,29,5,3),
  (557,1,'charge17_mod1',54,54,36,1,3), (558,1,'charge17_mod2',54,54,39,1,3), (559,1,'charge17_mod3',54,54,42,1,3), (560,1,'charge17_mod4',54,54,45,1,3),
  (561,1,'dx_pointer17',54,54,48,3,3), (562,1,'charge_dollars17',54,54,53,5,3), (563,1,'charge_cents17',54,54,60,1,3), (564,1,'charge_units17',54,54,63,2,3),
  (565,1,'epsdt_family_plan17',54,54,68,0,3), (566,1,'charge_npi17',54,54,71,10,3), (567,1,'charge_description18',55,55,5,21,3), (568,1,'charge18_non_spec',55,55,29,21,3),
  (569,1,'charge_qual_id18',55,55,68,1,3), (570,1,'charge_qual18',55,55,71,10,3), (571,1,'charge_from_dt_mm18',56,56,5,1,3), (572,1,'charge_from_dt_dd18',56,56,8,1,3),
  (573,1,'charge_from_dt_yy18',56,56,11,1,3), (574,1,'charge_to_dt_mm18',56,56,14,1,3), (575,1,'charge_to_dt_dd18',56,56,17,1,3), (576,1,'charge_to_dt_yy18',56,56,20,1,3),
  (577,1,'place_of_service18',56,56,23,1,3), (578,1,'charge_cpt18',56,56,29,5,3), (579,1,'charge18_mod1',56,56,36,1,3), (580,1,'charge18_mod2',56,56,39,1,3),
  (581,1,'charge18_mod3',56,56,42,1,3), (582,1,'charge18_mod4',56,56,45,1,3), (583,1,'dx_pointer18',56,56,48,3,3), (584,1,'charge_dollars18',56,56,53,5,3),
  (585,1,'charge_cents18',56,56,60,1,3), (586,1,'charge_units18',56,56,63,2,3), (587,1,'epsdt_family_plan18',56,56,68,0,3), (588,1,'charge_npi18',56,56,71,10,3),
  (589,1,'charge_description19',45,45,5,21,4), (590,1,'charge19_non_spec',45,45,29,21,4), (591,1,'charge_qual_id19',45,45,68,1,4), (592,1,'charge_qual19',45,45,71,10,4),
  (593,1,'charge_from_dt_mm19',46,46,5,1,4), (594,1,'charge_from_dt_dd19',46,46,8,1,4), (595,1,'charge_from_dt_yy19',46,46,11,1,4), (596,1,'charge_to_dt_mm19',46,46,14,1,4),
  (597,1,'charge_to_dt_dd19',46,46,17,1,4), (598,1,'charge_to_dt_yy19',46,46,20,1,4), (599,1,'place_of_service19',46,46,23,1,4), (600,1,'charge_cpt19',46,46,29,5,4),
  (601,1,'charge19_mod1',46,46,36,1,4), (602,1,'charge19_mod2',46,46,39,1,4), (603,1,'charge19_mod3',46,46,42,1,4), (604,1,'charge19_mod4',46,46,45,1,4),
  (605,1,'dx_pointer19',46,46,48,3,4), (606,1,'charge_dollars19',46,46,53,5,4), (607,1,'charge_cents19',46,46,60,1,4), (608,1,'charge_units19',46,46,63,2,4),
  (609,1,'epsdt_family_plan19',46,46,68,0,4), (610,1,'charge_npi19',46,46,71,10,4), (611,1,'charge_description20',47,47,5,21,4), (612,1,'charge20_non_spec',47,47,29,21,4),
  (613,1,'charge_qual_id20',47,47,68,1,4), (614,1,'charge_qual20',47,47,71,10,4), (615,1,'charge_from_dt_mm20',48,48,5,1,4), (616,1,'charge_from_dt_dd20',48,48,8,1,4),
  (617,1,'charge_from_dt_yy20',48,48,11,1,4), (618,1,'charge_to_dt_mm20',48,48,14,1,4), (619,1,'charge_to_dt_dd20',48,48,17,1,4), (620,1,'charge_to_dt_yy20',48,48,20,1,4),
  (621,1,'place_of_service20',48,48,23,1,4), (622,1,'charge_cpt20',48,48,29,5,4), (623,1,'charge20_mod1',48,48,36,1,4), (624,1,'charge20_mod2',48,48,39,1,4),
  (625,1,'charge20_mod3',48,48,42,1,4), (626,1,'charge20_mod4',48,48,45,1,4), (627,1,'dx_pointer20',48,48,48,3,4), (628,1,'charge_dollars20',48,48,53,5,4),
  (629,1,'charge_cents20',48,48,60,1,4), (630,1,'charge_units20',48,48,63,2,4), (631,1,'epsdt_family_plan20',48,48,68,0,4), (632,1,'charge_npi20',48,48,71,10,4),
  (633,1,'charge_description21',49,49,5,21,4), (634,1,'charge21_non_spec',49,49,29,21,4), (635,1,'charge_qual_id21',49,49,68,1,4), (636,1,'charge_qual21',49,49,71,10,4),
  (637,1,'charge_from_dt_mm21',50,50,5,1,4), (638,1,'charge_from_dt_dd21',50,50,8,1,4), (639,1,'charge_from_dt_yy21',50,50,11,1,4), (640,1,'charge_to_dt_mm21',50,50,14,1,4),
  (641,1,'charge_to_dt_dd21',50,50,17,1,4), (642,1,'charge_to_dt_yy21',50,50,20,1,4), (643,1,'place_of_service21',50,50,23,1,4), (644,1,'charge_cpt21',50,50,29,5,4),
  (645,1,'charge21_mod1',50,50,36,1,4), (646,1,'charge21_mod2',50,50,39,1,4), (647,1,'charge21_mod3',50,50,42,1,4), (648,1,'charge21_mod4',50,50,45,1,4),
  (649,1,'dx_pointer21',50,50,48,3,4), (650,1,'charge_dollars21',50,50,53,5,4), (651,1,'charge_cents21',50,50,60,1,4), (652,1,'charge_units21',50,50,63,2,4),
  (653,1,'epsdt_family_plan21',50,50,68,0,4), (654,1,'charge_npi21',50,50,71,10,4), (655,1,'charge_description22',51,51,5,21,4), (656,1,'charge22_non_spec',51,51,29,21,4),
  (657,1,'charge_qual_id22',51,51,68,1,4), (658,1,'charge_qual22',51,51,71,10,4), (659,1,'charge_from_dt_mm22',52,52,5,1,4), (660,1,'charge_from_dt_dd22',52,52,8,1,4),
  (661,1,'charge_from_dt_yy22',52,52,11,1,4), (662,1,'charge_to_dt_mm22',52,52,14,1,4), (663,1,'charge_to_dt_dd22',52,52,17,1,4), (664,1,'charge_to_dt_yy22',52,52,20,1,4),
  (665,1,'place_of_service22',52,52,23,1,4), (666,1,'charge_cpt22',52,52,29,5,4), (667,1,'charge22_mod1',52,52,36,1,4), (668,1,'charge22_mod2',52,52,39,1,4),
  (669,1,'charge22_mod3',52,52,42,1,4), (670,1,'charge22_mod4',52,52,45,1,4), (671,1,'dx_pointer22',52,52,48,3,4), (672,1,'charge_dollars22',52,52,53,5,4),
  (673,1,'charge_cents22',52,52,60,1,4), (674,1,'charge_units22',52,52,63,2,4), (675,1,'epsdt_family_plan22',52,52,68,0,4), (676,1,'charge_npi22',52,52,71,10,4),
  (677,1,'charge_description23',53,53,5,21,4), (678,1,'charge23_non_spec',53,53,29,21,4), (679,1,'charge_qual_id23',53,53,68,1,4), (680,1,'charge_qual23',53,53,71,10,4),
  (681,1,'charge_from_dt_mm23',54,54,5,1,4), (682,1,'charge_from_dt_dd23',54,54,8,1,4), (683,1,'charge_from_dt_yy23',54,54,11,1,4), (684,1,'charge_to_dt_mm23',54,54,14,1,4),
  (685,1,'charge_to_dt_dd23',54,54,17,1,4), (686,1,'charge_to_dt_yy23',54,54,20,1,4), (687,1,'place_of_service23',54,54,23,1,4), (688,1,'charge_cpt23',54,54,29,5,4),
  (689,1,'charge23_mod1',54,54,36,1,4), (690,1,'charge23_mod2',54,54,39,1,4), (691,1,'charge23_mod3',54,54,42,1,4), (692,1,'charge23_mod4',54,54,45,1,4),
  (693,1,'dx_pointer23',54,54,48,3,4), (694,1,'charge_dollars23',54,54,53,5,4), (695,1,'charge_cents23',54,54,60,1,4), (696,1,'charge_units23',54,54,63,2,4),
  (697,1,'epsdt_family_plan23',54,54,68,0,4), (698,1,'charge_npi23',54,54,71,10,4), (699,1,'charge_description24',55,55,5,21,4), (700,1,'charge24_non_spec',55,55,29,21,4),
  (701,1,'charge_qual_id24',55,55,68,1,4), (702,1,'charge_qual24',55,55,71,10,4), (703,1,'charge_from_dt_mm24',56,56,5,1,4), (704,1,'charge_from_dt_dd24',56,56,8,1,4),
  (705,1,'charge_from_dt_yy24',56,56,11,1,4), (706,1,'charge_to_dt_mm24',56,56,14,1,4), (707,1,'charge_to_dt_dd24',56,56,17,1,4), (708,1,'charge_to_dt_yy24',56,56,20,1,4),
  (709,1,'place_of_service24',56,56,23,1,4), (710,1,'charge_cpt24',56,56,29,5,4), (711,1,'charge24_mod1',56,56,36,1,4), (712,1,'charge24_mod2',56,56,39,1,4),
  (713,1,'charge24_mod3',56,56,42,1,4), (714,1,'charge24_mod4',56,56,45,1,4), (715,1,'dx_pointer24',56,56,48,3,4), (716,1,'charge_dollars24',56,56,53,5,4),
  (717,1,'charge_cents24',56,56,60,1,4), (718,1,'charge_units24',56,56,63,2,4), (719,1,'epsdt_family_plan24',56,56,68,0,4), (720,1,'charge_npi24',56,56,71,10,4),
  (721,1,'charge_description25',45,45,5,21,5), (722,1,'charge25_non_spec',45,45,29,21,5), (723,1,'charge_qual_id25',45,45,68,1,5), (724,1,'charge_qual25',45,45,71,10,5),
  (725,1,'charge_from_dt_mm25',46,46,5,1,5), (726,1,'charge_from_dt_dd25',46,46,8,1,5), (727,1,'charge_from_dt_yy25',46,46,11,1,5), (728,1,'charge_to_dt_mm25',46,46,14,1,5),
  (729,1,'charge_to_dt_dd25',46,46,17,1,5), (730,1,'charge_to_dt_yy25',46,46,20,1,5), (731,1,'place_of_service25',46,46,23,1,5), (732,1,'charge_cpt25',46,46,29,5,5),
  (733,1,'charge25_mod1',46,46,36,1,5), (734,1,'charge25_mod2',46,46,39,1,5), (735,1,'charge25_mod3',46,46,42,1,5), (736,1,'charge25_mod4',46,46,45,1,5),
  (737,1,'dx_pointer25',46,46,48,3,5), (738,1,'charge_dollars25',46,46,53,5,5), (739,1,'charge_cents25',46,46,60,1,5), (740,1,'charge_units25',46,46,63,2,5),
  (741,1,'epsdt_family_plan25',46,46,68,0,5), (742,1,'charge_npi25',46,46,71,10,5), (743,1,'charge_description26',47,47,5,21,5), (744,1,'charge26_non_spec',47,47,29,21,5),
  (745,1,'charge_qual_id26',47,47,68,1,5), (746,1,'charge_qual26',47,47,71,10,5), (747,1,'charge_from_dt_mm26',48,48,5,1,5), (748,1,'charge_from_dt_dd26',48,48,8,1,5),
  (749,1,'charge_from_dt_yy26',48,48,11,1,5), (750,1,'charge_to_dt_mm26',48,48,14,1,5), (751,1,'charge_to_dt_dd26',48,48,17,1,5), (752,1,'charge_to_dt_yy26',48,48,20,1,5),
  (753,1,'place_of_service26',48,48,23,1,5), (754,1,'charge_cpt26',48,48,29,5,5), (755,1,'charge26_mod1',48,48,36,1,5), (756,1,'charge26_mod2',48,48,39,1,5),
  (757,1,'charge26_mod3',48,48,42,1,5), (758,1,'charge26_mod4',48,48,45,1,5), (759,1,'dx_pointer26',48,48,48,3,5), (760,1,'charge_dollars26',48,48,53,5,5),
  (761,1,'charge_cents26',48,48,60,1,5), (762,1,'charge_units26',48,48,63,2,5), (763,1,'epsdt_family_plan26',48,48,68,0,5), (764,1,'charge_npi26',48,48,71,10,5),
  (765,1,'charge_description27',49,49,5,21,5), (766,1,'charge27_non_spec',49,49,29,21,5), (767,1,'charge_qual_id27',49,49,68,1,5), (768,1,'charge_qual27',49,49,71,10,5),
  (769,1,'charge_from_dt_mm27',50,50,5,1,5), (770,1,'charge_from_dt_dd27',50,50,8,1,5), (771,1,'charge_from_dt_yy27',50,50,11,1,5), (772,1,'charge_to_dt_mm27',50,50,14,1,5),
  (773,1,'charge_to_dt_dd27',50,50,17,1,5), (774,1,'charge_to_dt_yy27',50,50,20,1,5), (775,1,'place_of_service27',50,50,23,1,5), (776,1,'charge_cpt27',50,50,29,5,5),
  (777,1,'charge27_mod1',50,50,36,1,5), (778,1,'charge27_mod2',50,50,39,1,5), (779,1,'charge27_mod3',50,50,42,1,5), (780,1,'charge27_mod4',50,50,45,1,5),
  (781,1,'dx_pointer27',50,50,48,3,5), (782,1,'charge_dollars27',50,50,53,5,5), (783,1,'charge_cents27',50,50,60,1,5), (784,1,'charge_units27',50,50,63,2,5),
  (785,1,'epsdt_family_plan27',50,50,68,0,5), (786,1,'charge_npi27',50,50,71,10,5), (787,1,'charge_description28',51,51,5,21,5), (788,1,'charge28_non_spec',51,51,29,21,5),
  (789,1,'charge_qual_id28',51,51,68,1,5), (790,1,'charge_qual28',51,51,71,10,5), (791,1,'charge_from_dt_mm28',52,52,5,1,5), (792,1,'charge_from_dt_dd28',52,52,8,1,5),
  (793,1,'charge_from_dt_yy28',52,52,11,1,5), (794,1,'charge_to_dt_mm28',52,52,14,1,5), (795,1,'charge_to_dt_dd28',52,52,17,1,5), (796,1,'charge_to_dt_yy28',52,52,20,1,5),
  (797,1,'place_of_service28',52,52,23,1,5), (798,1,'charge_cpt28',52,52,29,5,5), (799,1,'charge28_mod1',52,52,36,1,5), (800,1,'charge28_mod2',52,52,39,1,5),
  (801,1,'charge28_mod3',52,52,42,1,5), (802,1,'charge28_mod4',52,52,45,1,5), (803,1,'dx_pointer28',52,52,48,3,5), (804,1,'charge_dollars28',52,52,53,5,5),
  (805,1,'charge_cents28',52,52,60,1,5), (806,1,'charge_units28',52,52,63,2,5), (807,1,'epsdt_family_plan28',52,52,68,0,5), (808,1,'charge_npi28',52,52,71,10,5),
  (809,1,'charge_description29',53,53,5,21,5), (810,1,'charge29_non_spec',53,53,29,21,5), (811,1,'charge_qual_id29',53,53,68,1,5), (812,1,'charge_qual29',53,53,71,10,5),
  (813,1,'charge_from_dt_mm29',54,54,5,1,5), (814,1,'charge_from_dt_dd29',54,54,8,1,5), (815,1,'charge_from_dt_yy29',54,54,11,1,5), (816,1,'charge_to_dt_mm29',54,54,14,1,5),
  (817,1,'charge_to_dt_dd29',54,54,17,1,5), (818,1,'charge_to_dt_yy29',54,54,20,1,5), (819,1,'place_of_service29',54,54,23,1,5), (820,1,'charge_cpt29',54,54,29,5,5),
  (821,1,'charge29_mod1',54,54,36,1,5), (822,1,'charge29_mod2',54,54,39,1,5), (823,1,'charge29_mod3',54,54,42,1,5), (824,1,'charge29_mod4',54,54,45,1,5),
  (825,1,'dx_pointer29',54,54,48,3,5), (826,1,'charge_dollars29',54,54,53,5,5), (827,1,'charge_cents29',54,54,60,1,5), (828,1,'charge_units29',54,54,63,2,5),
  (829,1,'epsdt_family_plan29',54,54,68,0,5), (830,1,'charge_npi29',54,54,71,10,5), (831,1,'charge_description30',55,55,5,21,5), (832,1,'charge30_non_spec',55,55,29,21,5),
  (833,1,'charge_qual_id30',55,55,68,1,5), (834,1,'charge_qual30',55,55,71,10,5), (835,1,'charge_from_dt_mm30',56,56,5,1,5), (836,1,'charge_from_dt_dd30',56,56,8,1,5),
  (837,1,'charge_from_dt_yy30',56,56,11,1,5), (838,1,'charge_to_dt_mm30',56,56,14,1,5), (839,1,'charge_to_dt_dd30',56,56,17,1,5), (840,1,'charge_to_dt_yy30',56,56,20,1,5),
  (841,1,'place_of_service30',56,56,23,1,5), (842,1,'charge_cpt30',56,56,29,5,5), (843,1,'charge30_mod1',56,56,36,1,5), (844,1,'charge30_mod2',56,56,39,1,5),
  (845,1,'charge30_mod3',56,56,42,1,5), (846,1,'charge30_mod4',56,56,45,1,5), (847,1,'dx_pointer30',56,56,48,3,5), (848,1,'charge_dollars30',56,56,53,5,5),
  (849,1,'charge_cents30',56,56,60,1,5), (850,1,'charge_units30',56,56,63,2,5), (851,1,'epsdt_family_plan30',56,56,68,0,5), (852,1,'charge_npi30',56,56,71,10,5),
  (853,1,'charge_description31',45,45,5,21,6), (854,1,'charge31_non_spec',45,45,29,21,6), (855,1,'charge_qual_id31',45,45,68,1,6), (856,1,'charge_qual31',45,45,71,10,6),
  (857,1,'charge_from_dt_mm31',46,46,5,1,6), (858,1,'charge_from_dt_dd31',46,46,8,1,6), (859,1,'charge_from_dt_yy31',46,46,11,1,6), (860,1,'charge_to_dt_mm31',46,46,14,1,6),
  (861,1,'charge_to_dt_dd31',46,46,17,1,6), (862,1,'charge_to_dt_yy31',46,46,20,1,6), (863,1,'place_of_service31',46,46,23,1,6), (864,1,'charge_cpt31',46,46,29,5,6),
  (865,1,'charge31_mod1',46,46,36,1,6), (866,1,'charge31_mod2',46,46,39,1,6), (867,1,'charge31_mod3',46,46,42,1,6), (868,1,'charge31_mod4',46,46,45,1,6),
  (869,1,'dx_pointer31',46,46,48,3,6), (870,1,'charge_dollars31',46,46,53,5,6), (871,1,'charge_cents31',46,46,60,1,6), (872,1,'charge_units31',46,46,63,2,6),
  (873,1,'epsdt_family_plan31',46,46,68,0,6), (874,1,'charge_npi31',46,46,71,10,6), (875,1,'charge_description32',47,47,5,21,6), (876,1,'charge32_non_spec',47,47,29,21,6),
  (877,1,'charge_qual_id32',47,47,68,1,6), (878,1,'charge_qual32',47,47,71,10,6), (879,1,'charge_from_dt_mm32',48,48,5,1,6), (880,1,'charge_from_dt_dd32',48,48,8,1,6),
  (881,1,'charge_from_dt_yy32',48,48,11,1,6), (882,1,'charge_to_dt_mm32',48,48,14,1,6), (883,1,'charge_to_dt_dd32',48,48,17,1,6), (884,1,'charge_to_dt_yy32',48,48,20,1,6),
  (885,1,'place_of_service32',48,48,23,1,6), (886,1,'charge_cpt32',48,48,29,5,6), (887,1,'charge32_mod1',48,48,36,1,6), (888,1,'charge32_mod2',48,48,39,1,6),
  (889,1,'charge32_mod3',48,48,42,1,6), (890,1,'charge32_mod4',48,48,45,1,6), (891,1,'dx_pointer32',48,48,48,3,6), (892,1,'charge_dollars32',48,48,53,5,6),
  (893,1,'charge_cents32',48,48,60,1,6), (894,1,'charge_units32',48,48,63,2,6), (895,1,'epsdt_family_plan32',48,48,68,0,6), (896,1,'charge_npi32',48,48,71,10,6),
  (897,1,'charge_description33',49,49,5,21,6), (898,1,'charge33_non_spec',49,49,29,21,6), (899,1,'charge_qual_id33',49,49,68,1,6), (900,1,'charge_qual33',49,49,71,10,6),
  (901,1,'charge_from_dt_mm33',50,50,5,1,6), (902,1,'charge_from_dt_dd33',50,50,8,1,6), (903,1,'charge_from_dt_yy33',50,50,11,1,6), (904,1,'charge_to_dt_mm33',50,50,14,1,6),
  (905,1,'charge_to_dt_dd33',50,50,17,1,6), (906,1,'charge_to_dt_yy33',50,50,20,1,6), (907,1,'place_of_service33',50,50,23,1,6), (908,1,'charge_cpt33',50,50,29,5,6),
  (909,1,'charge33_mod1',50,50,36,1,6), (910,1,'charge33_mod2',50,50,39,1,6), (911,1,'charge33_mod3',50,50,42,1,6), (912,1,'charge33_mod4',50,50,45,1,6),
  (913,1,'dx_pointer33',50,50,48,3,6), (914,1,'charge_dollars33',50,50,53,5,6), (915,1,'charge_cents33',50,50,60,1,6), (916,1,'charge_units33',50,50,63,2,6),
  (917,1,'epsdt_family_plan33',50,50,68,0,6), (918,1,'charge_npi33',50,50,71,10,6), (919,1,'charge_description34',51,51,5,21,6), (920,1,'charge34_non_spec',51,51,29,21,6),
  (921,1,'charge_qual_id34',51,51,68,1,6), (922,1,'charge_qual34',51,51,71,10,6), (923,1,'charge_from_dt_mm34',52,52,5,1,6), (924,1,'charge_from_dt_dd34',52,52,8,1,6),
  (925,1,'charge_from_dt_yy34',52,52,11,1,6), (926,1,'charge_to_dt_mm34',52,52,14,1,6), (927,1,'charge_to_dt_dd34',52,52,17,1,6), (928,1,'charge_to_dt_yy34',52,52,20,1,6),
  (929,1,'place_of_service34',52,52,23,1,6), (930,1,'charge_cpt34',52,52,29,5,6), (931,1,'charge34_mod1',52,52,36,1,6), (932,1,'charge34_mod2',52,52,39,1,6),
  (933,1,'charge34_mod3',52,52,42,1,6), (934,1,'charge34_mod4',52,52,45,1,6), (935,1,'dx_pointer34',52,52,48,3,6), (936,1,'charge_dollars34',52,52,53,5,6),
  (937,1,'charge_cents34',52,52,60,1,6), (938,1,'charge_units34',52,52,63,2,6), (939,1,'epsdt_family_plan34',52,52,68,0,6), (940,1,'charge_npi34',52,52,71,10,6),
  (941,1,'charge_description35',53,53,5,21,6), (942,1,'charge35_non_spec',53,53,29,21,6), (943,1,'charge_qual_id35',53,53,68,1,6), (944,1,'charge_qual35',53,53,71,10,6),
  (945,1,'charge_from_dt_mm35',54,54,5,1,6), (946,1,'charge_from_dt_dd35',54,54,8,1,6), (947,1,'charge_from_dt_yy35',54,54,11,1,6), (948,1,'charge_to_dt_mm35',54,54,14,1,6),
  (949,1,'charge_to_dt_dd35',54,54,17,1,6), (950,1,'charge_to_dt_yy35',54,54,20,1,6), (951,1,'place_of_service35',54,54,23,1,6), (952,1,'charge_cpt35',54,54,29,5,6),
  (953,1,'charge35_mod1',54,54,36,1,6), (954,1,'charge35_mod2',54,54,39,1,6), (955,1,'charge35_mod3',54,54,42,1,6), (956,1,'charge35_mod4',54,54,45,1,6),
  (957,1,'dx_pointer35',54,54,48,3,6), (958,1,'charge_dollars35',54,54,53,5,6), (959,1,'charge_cents35',54,54,60,1,6), (960,1,'charge_units35',54,54,63,2,6),
  (961,1,'epsdt_family_plan35',54,54,68,0,6), (962,1,'charge_npi35',54,54,71,10,6), (963,1,'charge_description36',55,55,5,21,6), (964,1,'charge36_non_spec',55,55,29,21,6),
  (965,1,'charge_qual_id36',55,55,68,1,6), (966,1,'charge_qual36',55,55,71,10,6), (967,1,'charge_from_dt_mm36',56,56,5,1,6), (968,1,'charge_from_dt_dd36',56,56,8,1,6),
  (969,1,'charge_from_dt_yy36',56,56,11,1,6), (970,1,'charge_to_dt_mm36',56,56,14,1,6), (971,1,'charge_to_dt_dd36',56,56,17,1,6), (972,1,'charge_to_dt_yy36',56,56,20,1,6),
  (973,1,'place_of_service36',56,56,23,1,6), (974,1,'charge_cpt36',56,56,29,5,6), (975,1,'charge36_mod1',56,56,36,1,6), (976,1,'charge36_mod2',56,56,39,1,6),
  (977,1,'charge36_mod3',56,56,42,1,6), (978,1,'charge36_mod4',56,56,45,1,6), (979,1,'dx_pointer36',56,56,48,3,6), (980,1,'charge_dollars36',56,56,53,5,6),
  (981,1,'charge_cents36',56,56,60,1,6), (982,1,'charge_units36',56,56,63,2,6), (983,1,'epsdt_family_plan36',56,56,68,0,6), (984,1,'charge_npi36',56,56,71,10,6),
  (985,1,'charge_description37',45,45,5,21,7), (986,1,'charge37_non_spec',45,45,29,21,7), (987,1,'charge_qual_id37',45,45,68,1,7), (988,1,'charge_qual37',45,45,71,10,7),
  (989,1,'charge_from_dt_mm37',46,46,5,1,7), (990,1,'charge_from_dt_dd37',46,46,8,1,7), (991,1,'charge_from_dt_yy37',46,46,11,1,7), (992,1,'charge_to_dt_mm37',46,46,14,1,7),
  (993,1,'charge_to_dt_dd37',46,46,17,1,7), (994,1,'charge_to_dt_yy37',46,46,20,1,7), (995,1,'place_of_service37',46,46,23,1,7), (996,1,'charge_cpt37',46,46,29,5,7),
  (997,1,'charge37_mod1',46,46,36,1,7), (998,1,'charge37_mod2',46,46,39,1,7), (999,1,'charge37_mod3',46,46,42,1,7), (1000,1,'charge37_mod4',46,46,45,1,7),
  (1001,1,'dx_pointer37',46,46,48,3,7), (1002,1,'charge_dollars37',46,46,53,5,7), (1003,1,'charge_cents37',46,46,60,1,7), (1004,1,'charge_units37',46,46,63,2,7),
  (1005,1,'epsdt_family_plan37',46,46,68,0,7), (1006,1,'charge_npi37',46,46,71,10,7), (1007,1,'charge_description38',47,47,5,21,7), (1008,1,'charge38_non_spec',47,47,29,21,7),
  (1009,1,'charge_qual_id38',47,47,68,1,7), (1010,1,'charge_qual38',47,47,71,10,7), (1011,1,'charge_from_dt_mm38',48,48,5,1,7), (1012,1,'charge_from_dt_dd38',48,48,8,1,7),
  (1013,1,'charge_from_dt_yy38',48,48,11,1,7), (1014,1,'charge_to_dt_mm38',48,48,14,1,7), (1015,1,'charge_to_dt_dd38',48,48,17,1,7), (1016,1,'charge_to_dt_yy38',48,48,20,1,7),
  (1017,1,'place_of_service38',48,48,23,1,7), (1018,1,'charge_cpt38',48,48,29,5,7), (1019,1,'charge38_mod1',48,48,36,1,7), (1020,1,'charge38_mod2',48,48,39,1,7),
  (1021,1,'charge38_mod3',48,48,42,1,7), (1022,1,'charge38_mod4',48,48,45,1,7), (1023,1,'dx_pointer38',48,48,48,3,7), (1024,1,'charge_dollars38',48,48,53,5,7),
  (1025,1,'charge_cents38',48,48,60,1,7), (1026,1,'charge_units38',48,48,63,2,7), (1027,1,'epsdt_family_plan38',48,48,68,0,7), (1028,1,'charge_npi38',48,48,71,10,7),
  (1029,1,'charge_description39',49,49,5,21,7), (1030,1,'charge39_non_spec',49,49,29,21,7), (1031,1,'charge_qual_id39',49,49,68,1,7), (1032,1,'charge_qual39',49,49,71,10,7),
  (1033,1,'charge_from_dt_mm39',50,50,5,1,7), (1034,1,'charge_from_dt_dd39',50,50,8,1,7), (1035,1,'charge_from_dt_yy39',50,50,11,1,7), (1036,1,'charge_to_dt_mm39',50,50,14,1,7),
  (1037,1,'charge_to_dt_dd39',50,50,17,1,7), (1038,1,'charge_to_dt_yy39',50,50,20,1,7), (1039,1,'place_of_service39',50,50,23,1,7), (1040,1,'charge_cpt39',50,50,29,5,7),
  (1041,1,'charge39_mod1',50,50,36,1,7), (1042,1,'charge39_mod2',50,50,39,1,7), (1043,1,'charge39_mod3',50,50,42,1,7), (1044,1,'charge39_mod4',50,50,45,1,7),
  (1045,1,'dx_pointer39',50,50,48,3,7), (1046,1,'charge_dollars39',50,50,53,5,7), (1047,1,'charge_cents39',50,50,60,1,7), (1048,1,'charge_units39',50,50,63,2,7),
  (1049,1,'epsdt_family_plan39',50,50,68,0,7), (1050,1,'charge_npi39',50,50,71,10,7), (1051,1,'charge_description40',51,51,5,21,7), (1052,1,'charge40_non_spec',51,51,29,21,7),
  (1053,1,'charge_qual_id40',51,51,68,1,7), (1054,1,'charge_qual40',51,51,71,10,7), (1055,1,'charge_from_dt_mm40',52,52,5,1,7), (1056,1,'charge_from_dt_dd40',52,52,8,1,7),
  (1057,1,'charge_from_dt_yy40',52,52,11,1,7), (1058,1,'charge_to_dt_mm40',52,52,14,1,7), (1059,1,'charge_to_dt_dd40',52,52,17,1,7), (1060,1,'charge_to_dt_yy40',52,52,20,1,7),
  (1061,1,'place_of_service40',52,52,23,1,7), (1062,1,'charge_cpt40',52,52,29,5,7), (1063,1,'charge40_mod1',52,52,36,1,7), (1064,1,'charge40_mod2',52,52,39,1,7),
  (1065,1,'charge40_mod3',52,52,42,1,7), (1066,1,'charge40_mod4',52,52,45,1,7), (1067,1,'dx_pointer40',52,52,48,3,7), (1068,1,'charge_dollars40',52,52,53,5,7),
  (1069,1,'charge_cents40',52,52,60,1,7), (1070,1,'charge_units40',52,52,63,2,7), (1071,1,'epsdt_family_plan40',52,52,68,0,7), (1072,1,'charge_npi40',52,52,71,10,7),
  (1073,1,'charge_description41',53,53,5,21,7), (1074,1,'charge41_non_spec',53,53,29,21,7), (1075,1,'charge_qual_id41',53,53,68,1,7), (1076,1,'charge_qual41',53,53,71,10,7),
  (1077,1,'charge_from_dt_mm41',54,54,5,1,7), (1078,1,'charge_from_dt_dd41',54,54,8,1,7), (1079,1,'charge_from_dt_yy41',54,54,11,1,7), (1080,1,'charge_to_dt_mm41',54,54,14,1,7),
  (1081,1,'charge_to_dt_dd41',54,54,17,1,7), (1082,1,'charge_to_dt_yy41',54,54,20,1,7), (1083,1,'place_of_service41',54,54,23,1,7), (1084,1,'charge_cpt41',54,54,29,5,7),
  (1085,1,'charge41_mod1',54,54,36,1,7), (1086,1,'charge41_mod2',54,54,39,1,7), (1087,1,'charge41_mod3',54,54,42,1,7), (1088,1,'charge41_mod4',54,54,45,1,7),
  (1089,1,'dx_pointer41',54,54,48,3,7), (1090,1,'charge_dollars41',54,54,53,5,7), (1091,1,'charge_cents41',54,54,60,1,7), (1092,1,'charge_units41',54,54,63,2,7),
  (1093,1,'epsdt_family_plan41',54,54,68,0,7), (1094,1,'charge_npi41',54,54,71,10,7), (1095,1,'charge_description42',55,55,5,21,7), (1096,1,'charge42_non_spec',55,55,29,21,7),
  (1097,1,'charge_qual_id42',55,55,68,1,7), (1098,1,'charge_qual42',55,55,71,10,7), (1099,1,'charge_from_dt_mm42',56,56,5,1,7), (1100,1,'charge_from_dt_dd42',56,56,8,1,7),
  (1101,1,'charge_from_dt_yy42',56,56,11,1,7), (1102,1,'charge_to_dt_mm42',56,56,14,1,7), (1103,1,'charge_to_dt_dd42',56,56,17,1,7), (1104,1,'charge_to_dt_yy42',56,56,20,1,7),
  (1105,1,'place_of_service42',56,56,23,1,7), (1106,1,'charge_cpt42',56,56,29,5,7), (1107,1,'charge42_mod1',56,56,36,1,7), (1108,1,'charge42_mod2',56,56,39,1,7),
  (1109,1,'charge42_mod3',56,56,42,1,7), (1110,1,'charge42_mod4',56,56,45,1,7), (1111,1,'dx_pointer42',56,56,48,3,7), (1112,1,'charge_dollars42',56,56,53,5,7),
  (1113,1,'charge_cents42',56,56,60,1,7), (1114,1,'charge_units42',56,56,63,2,7), (1115,1,'epsdt_family_plan42',56,56,68,0,7), (1116,1,'charge_npi42',56,56,71,10,7),
  (1117,1,'charge_description43',45,45,5,21,8), (1118,1,'charge43_non_spec',45,45,29,21,8), (1119,1,'charge_qual_id43',45,45,68,1,8), (1120,1,'charge_qual43',45,45,71,10,8),
  (1121,1,'charge_from_dt_mm43',46,46,5,1,8), (1122,1,'charge_from_dt_dd43',46,46,8,1,8), (1123,1,'charge_from_dt_yy43',46,46,11,1,8), (1124,1,'charge_to_dt_mm43',46,46,14,1,8),
  (1125,1,'charge_to_dt_dd43',46,46,17,1,8), (1126,1,'charge_to_dt_yy43',46,46,20,1,8), (1127,1,'place_of_service43',46,46,23,1,8), (1128,1,'charge_cpt43',46,46,29,5,8),
  (1129,1,'charge43_mod1',46,46,36,1,8), (1130,1,'charge43_mod2',46,46,39,1,8), (1131,1,'charge43_mod3',46,46,42,1,8), (1132,1,'charge43_mod4',46,46,45,1,8),
  (1133,1,'dx_pointer43',46,46,48,3,8), (1134,1,'charge_dollars43',46,46,53,5,8), (1135,1,'charge_cents43',46,46,60,1,8), (1136,1,'charge_units43',46,46,63,2,8),
  (1137,1,'epsdt_family_plan43',46,46,68,0,8), (1138,1,'charge_npi43',46,46,71,10,8), (1139,1,'charge_description44',47,47,5,21,8), (1140,1,'charge44_non_spec',47,47,29,21,8),
  (1141,1,'charge_qual_id44',47,47,68,1,8), (1142,1,'charge_qual44',47,47,71,10,8), (1143,1,'charge_from_dt_mm44',48,48,5,1,8), (1144,1,'charge_from_dt_dd44',48,48,8,1,8),
  (1145,1,'charge_from_dt_yy44',48,48,11,1,8), (1146,1,'charge_to_dt_mm44',48,48,14,1,8), (1147,1,'charge_to_dt_dd44',48,48,17,1,8), (1148,1,'charge_to_dt_yy44',48,48,20,1,8),
  (1149,1,'place_of_service44',48,48,23,1,8), (1150,1,'charge_cpt44',48,48,29,5,8), (1151,1,'charge44_mod1',48,48,36,1,8), (1152,1,'charge44_mod2',48,48,39,1,8),
  (1153,1,'charge44_mod3',48,48,42,1,8), (1154,1,'charge44_mod4',48,48,45,1,8), (1155,1,'dx_pointer44',48,48,48,3,8), (1156,1,'charge_dollars44',48,48,53,5,8),
  (1157,1,'charge_cents44',48,48,60,1,8), (1158,1,'charge_units44',48,48,63,2,8), (1159,1,'epsdt_family_plan44',48,48,68,0,8), (1160,1,'charge_npi44',48,48,71,10,8),
  (1161,1,'charge_description45',49,49,5,21,8), (1162,1,'charge45_non_spec',49,49,29,21,8), (1163,1,'charge_qual_id45',49,49,68,1,8), (1164,1,'charge_qual45',49,49,71,10,8),
  (1165,1,'charge_from_dt_mm45',50,50,5,1,8), (1166,1,'charge_from_dt_dd45',50,50,8,1,8), (1167,1,'charge_from_dt_yy45',50,50,11,1,8), (1168,1,'charge_to_dt_mm45',50,50,14,1,8),
  (1169,1,'charge_to_dt_dd45',50,50,17,1,8), (1170,1,'charge_to_dt_yy45',50,50,20,1,8), (1171,1,'place_of_service45',50,50,23,1,8), (1172,1,'charge_cpt45',50,50,29,5,8),
  (1173,1,'charge45_mod1',50,50,36,1,8), (1174,1,'charge45_mod2',50,50,39,1,8), (1175,1,'charge45_mod3',50,50,42,1,8), (1176,1,'charge45_mod4',50,50,45,1,8),
  (1177,1,'dx_pointer45',50,50,48,3,8), (1178,1,'charge_dollars45',50,50,53,5,8), (1179,1,'charge_cents45',50,50,60,1,8), (1180,1,'charge_units45',50,50,63,2,8),
  (1181,1,'epsdt_family_plan45',50,50,68,0,8), (1182,1,'charge_npi45',50,50,71,10,8), (1183,1,'charge_description46',51,51,5,21,8), (1184,1,'charge46_non_spec',51,51,29,21,8),
  (1185,1,'charge_qual_id46',51,51,68,1,8), (1186,1,'charge_qual46',51,51,71,10,8), (1187,1,'charge_from_dt_mm46',52,52,5,1,8), (1188,1,'charge_from_dt_dd46',52,52,8,1,8),
  (1189,1,'charge_from_dt_yy46',52,52,11,1,8), (1190,1,'charge_to_dt_mm46',52,52,14,1,8), (1191,1,'charge_to_dt_dd46',52,52,17,1,8), (1192,1,'charge_to_dt_yy46',52,52,20,1,8),
  (1193,1,'place_of_service46',52,52,23,1,8), (1194,1,'charge_cpt46',52,52,29,5,8), (1195,1,'charge46_mod1',52,52,36,1,8), (1196,1,'charge46_mod2',52,52,39,1,8),
  (1197,1,'charge46_mod3',52,52,42,1,8), (1198,1,'charge46_mod4',52,52,45,1,8), (1199,1,'dx_pointer46',52,52,48,3,8), (1200,1,'charge_dollars46',52,52,53,5,8),
  (1201,1,'charge_cents46',52,52,60,1,8), (1202,1,'charge_units46',52,52,63,2,8), (1203,1,'epsdt_family_plan46',52,52,68,0,8), (1204,1,'charge_npi46',52,52,71,10,8),
  (1205,1,'charge_description47',53,53,5,21,8), (1206,1,'charge47_non_spec',53,53,29,21,8), (1207,1,'charge_qual_id47',53,53,68,1,8), (1208,1,'charge_qual47',53,53,71,10,8),
  (1209,1,'charge_from_dt_mm47',54,54,5,1,8), (1210,1,'charge_from_dt_dd47',54,54,8,1,8), (1211,1,'charge_from_dt_yy47',54,54,11,1,8), (1212,1,'charge_to_dt_mm47',54,54,14,1,8),
  (1213,1,'charge_to_dt_dd47',54,54,17,1,8), (1214,1,'charge_to_dt_yy47',54,54,20,1,8), (1215,1,'place_of_service47',54,54,23,1,8), (1216,1,'charge_cpt47',54,54,29,5,8),
  (1217,1,'charge47_mod1',54,54,36,1,8), (1218,1,'charge47_mod2',54,54,39,1,8), (1219,1,'charge47_mod3',54,54,42,1,8), (1220,1,'charge47_mod4',54,54,45,1,8),
  (1221,1,'dx_pointer47',54,54,48,3,8), (1222,1,'charge_dollars47',54,54,53,5,8), (1223,1,'charge_cents47',54,54,60,1,8), (1224,1,'charge_units47',54,54,63,2,8),
  (1225,1,'epsdt_family_plan47',54,54,68,0,8), (1226,1,'charge_npi47',54,54,71,10,8), (1227,1,'charge_description48',55,55,5,21,8), (1228,1,'charge48_non_spec',55,55,29,21,8),
  (1229,1,'charge_qual_id48',55,55,68,1,8), (1230,1,'charge_qual48',55,55,71,10,8), (1231,1,'charge_from_dt_mm48',56,56,5,1,8), (1232,1,'charge_from_dt_dd48',56,56,8,1,8),
  (1233,1,'charge_from_dt_yy48',56,56,11,1,8), (1234,1,'charge_to_dt_mm48',56,56,14,1,8), (1235,1,'charge_to_dt_dd48',56,56,17,1,8), (1236,1,'charge_to_dt_yy48',56,56,20,1,8),
  (1237,1,'place_of_service48',56,56,23,1,8), (1238,1,'charge_cpt48',56,56,29,5,8), (1239,1,'charge48_mod1',56,56,36,1,8), (1240,1,'charge48_mod2',56,56,39,1,8),
  (1241,1,'charge48_mod3',56,56,42,1,8), (1242,1,'charge48_mod4',56,56,45,1,8), (1243,1,'dx_pointer48',56,56,48,3,8), (1244,1,'charge_dollars48',56,56,53,5,8),
  (1245,1,'charge_cents48',56,56,60,1,8), (1246,1,'charge_units48',56,56,63,2,8), (1247,1,'epsdt_family_plan48',56,56,68,0,8), (1248,1,'charge_npi48',56,56,71,10,8)
ON CONFLICT DO NOTHING;
