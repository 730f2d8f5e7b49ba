-- Database of the report engine: every table and column the code in src/ reads or writes.
-- Plain SQL Server DDL in the subset SQLite also parses: one statement per CREATE, each ending
-- with "," at the end of a line, no GO. Flags are char(1) 'Y'/'N' unless the code reads them
-- with CBool (report_admin), which gets bit.

-- ===== Report configuration =====
CREATE TABLE report_master (rpt_id int NOT NULL PRIMARY KEY, rpt_code varchar(20) NULL, rpt_name varchar(100) NULL,
  screen_name varchar(100) NULL, rpt_file varchar(255) NULL, rpt_path varchar(255) NULL, visible char(1) NULL,
  seq_no int NULL, description varchar(255) NULL);
CREATE TABLE report_section (rpt_id int NOT NULL, sect_id int NOT NULL, sect_desc varchar(100) NULL,
  print_heading char(1) NULL, form_as_paragraph char(1) NULL, seq_no int NULL, modified_by varchar(50) NULL,
  date_modified datetime NULL, update_dt datetime NULL, PRIMARY KEY (rpt_id, sect_id));
CREATE TABLE report_sub_section (rpt_id int NOT NULL, sect_id int NOT NULL, sub_sect_id int NOT NULL,
  sub_sect_desc varchar(100) NULL, label_id int NULL, print_heading char(1) NULL, seq_no int NULL,
  modified_by varchar(50) NULL, date_modified datetime NULL, update_dt datetime NULL,
  PRIMARY KEY (rpt_id, sect_id, sub_sect_id));
-- Column order matters: frmReportTextConfiguration reads select * by ordinal
-- (2 = custom_txt_id, 4 = label_desc, 5 = active).
CREATE TABLE report_custom_label (label_id int NOT NULL, lang_id int NOT NULL, custom_txt_id int NOT NULL,
  label_code varchar(20) NULL, label_desc text NULL, active char(1) NULL, bind_conditions varchar(255) NULL,
  bind_values varchar(255) NULL, update_dt datetime NULL, PRIMARY KEY (label_id, lang_id, custom_txt_id));
-- bind is the template key "<%table.column%>", every row is evaluated on each run.
CREATE TABLE report_bind (bind varchar(100) NOT NULL PRIMARY KEY, bind_table varchar(50) NOT NULL,
  bind_column varchar(50) NOT NULL, bind_description varchar(100) NOT NULL);
CREATE TABLE report_titles (rpt_titles_id int NOT NULL PRIMARY KEY, rpt_id int NOT NULL, rpt_title varchar(100) NULL,
  rpt_file varchar(255) NULL, status varchar(10) NULL);
CREATE TABLE report_admin (logo_loc_align smallint NULL, logo_file varchar(255) NULL, location_align smallint NULL,
  print_phone_align bit NULL, print_fax_align bit NULL, print_doct_name bit NULL, print_address bit NULL,
  print_patient_address bit NULL, print_patient_file_no bit NULL,
  report_heading_align smallint NULL, report_heading_bold bit NULL, report_heading_italic bit NULL, report_heading_underline bit NULL,
  section_heading_align smallint NULL, section_heading_bold bit NULL, section_heading_italic bit NULL, section_heading_underline bit NULL,
  sub_section_heading_align smallint NULL, sub_section_heading_bold bit NULL, sub_section_heading_italic bit NULL, sub_section_heading_underline bit NULL,
  closeing_text varchar(500) NULL, date_align smallint NULL, page_no_align smallint NULL, footer_text varchar(500) NULL,
  footer_text_align smallint NULL, open_with varchar(50) NULL, modified_by varchar(50) NULL, date_modified datetime NULL,
  footer_print_name bit NULL);
CREATE TABLE report_image (image_name varchar(255) NULL, image image NULL);
CREATE TABLE report_open_table (open_with varchar(50) NOT NULL PRIMARY KEY, exe_location varchar(255) NULL);
CREATE TABLE report_header_dummy_table (report_patient_name varchar(100) NULL, report_address_one varchar(255) NULL,
  report_address_two varchar(255) NULL, report_phone_no varchar(30) NULL, report_file_no varchar(30) NULL,
  report_dob varchar(30) NULL, report_do_accident varchar(30) NULL, report_do_examination varchar(30) NULL,
  report_doctors_name varchar(100) NULL, report_heading varchar(255) NULL);
CREATE TABLE report_details_dummy_table (details_heading varchar(255) NULL, details_sub_heading varchar(255) NULL,
  details_description text NULL);
-- sent_file holds the report's RTF text (inserted as SqlDbType.Text, read back with CStr).
CREATE TABLE sent_reports (patient_id int NOT NULL, sent_file_name varchar(255) NOT NULL, sent_file_date datetime NULL,
  sent_file text NULL, comments text NULL);
CREATE TABLE visit_output (visit_id int NOT NULL PRIMARY KEY, patient_id int NULL, subjective_text text NULL,
  objective_text text NULL, assessment_text text NULL, plan_text text NULL, today_treatment_text text NULL,
  row_version int NULL, create_dt datetime NULL, update_dt datetime NULL);
CREATE TABLE system_settings (print_signature varchar(20) NULL, print_insurance_co_name char(1) NULL,
  print_patient_signature varchar(20) NULL, print_post_procedure_signature varchar(20) NULL, print_signatures_horz char(1) NULL,
  post_signature_title varchar(50) NULL, kiosk_signature_title varchar(50) NULL, print_all_new_page char(1) NULL,
  print_using_custom_template char(1) NULL, enable_custom_report_titles char(1) NULL,
  print_treatment_purpose char(1) NULL, print_treatment_diagnosis char(1) NULL, print_sublux_on_exam char(1) NULL,
  print_sublux_on_soap char(1) NULL, print_sublux_details char(1) NULL, print_outcomes_in_soap char(1) NULL,
  print_ssn_in_header char(1) NULL, print_accident_date_in_header char(1) NULL, print_diagnosis_in_assessment char(1) NULL,
  print_log_in_today_treatment char(1) NULL, log_print_title varchar(50) NULL, no_print_med_hist varchar(4) NULL,
  no_print_social_hist varchar(4) NULL, no_print_accident_desc varchar(4) NULL, print_medications char(1) NULL,
  print_allergies char(1) NULL, print_treatments_order_entered char(1) NULL, print_middle_name char(1) NULL,
  blank_line_complaints char(1) NULL, blank_line_plan char(1) NULL, bold_title_complaints char(1) NULL,
  bold_title_plan char(1) NULL, print_detailed_goals_soap char(1) NULL, print_plan_counter char(1) NULL,
  print_note_on_top char(1) NULL, print_note_car_return char(1) NULL, print_fixation_notes char(1) NULL,
  no_print_diagnosis_soap char(1) NULL);
CREATE TABLE letters (letter_id int NOT NULL PRIMARY KEY, description varchar(100) NULL, letter_text text NULL,
  re_description varchar(255) NULL, center_header char(1) NULL, no_print_header char(1) NULL,
  no_print_recipient_address char(1) NULL, print_provider_signature char(1) NULL, print_recipient_phone char(1) NULL,
  print_recipient_fax char(1) NULL, sequence_no int NULL);
-- Not named in src/: proposed for the AuditInsert stand-in (one row per logged action).
CREATE TABLE audit_log (screen_id int NULL, patient_id int NULL, key_id1 int NULL, key_id2 int NULL,
  description varchar(500) NULL, old_value varchar(500) NULL, table_name varchar(50) NULL, action varchar(50) NULL,
  audit_type char(1) NULL, user_name varchar(50) NULL, audit_dt datetime NULL);

-- ===== Practice, people, cases, visits =====
CREATE TABLE offices (office_id int NOT NULL PRIMARY KEY, name varchar(100) NULL, address1 varchar(100) NULL,
  address2 varchar(100) NULL, city varchar(50) NULL, state varchar(20) NULL, zip varchar(10) NULL,
  phone1 varchar(20) NULL, fax1 varchar(20) NULL);
CREATE TABLE providers (provider_id int NOT NULL PRIMARY KEY, first_name varchar(50) NULL, last_name varchar(50) NULL,
  provider_header varchar(50) NULL, phone1 varchar(20) NULL, signature_image image NULL, signature_file varchar(255) NULL,
  signature_text varchar(255) NULL, note_signer char(1) NULL);
CREATE TABLE employees (employee_id int NOT NULL PRIMARY KEY, provider_id int NULL, user_name varchar(50) NULL);
-- Patients and referral contacts (referral = 'Y') share this table.
CREATE TABLE patient (patient_id int NOT NULL PRIMARY KEY, title varchar(10) NULL, first_name varchar(50) NULL,
  middle_initial varchar(5) NULL, last_name varchar(50) NULL, credentials varchar(20) NULL, company_name varchar(100) NULL,
  address_1 varchar(100) NULL, address_2 varchar(100) NULL, city varchar(50) NULL, state varchar(20) NULL,
  zip varchar(10) NULL, phone_1 varchar(20) NULL, fax1 varchar(20) NULL, referral char(1) NULL, sex varchar(10) NULL,
  race varchar(20) NULL, date_of_birth datetime NULL, ssn varchar(11) NULL, external_patient_id varchar(20) NULL,
  external_case varchar(20) NULL, create_dt datetime NULL);
CREATE TABLE insurance (insurance_id int NOT NULL PRIMARY KEY, name varchar(100) NULL, address1 varchar(100) NULL,
  address2 varchar(100) NULL, city varchar(50) NULL, state varchar(20) NULL, zip varchar(10) NULL);
CREATE TABLE case_type (case_type_id int NOT NULL PRIMARY KEY, description varchar(50) NULL);
CREATE TABLE external_case_type (ext_case_type_id int NOT NULL PRIMARY KEY, description varchar(50) NULL);
CREATE TABLE external_case_type_map (external_case_type_id int NOT NULL, case_type_id int NOT NULL);
CREATE TABLE cases (case_id int NOT NULL PRIMARY KEY, patient_id int NOT NULL, case_type_id int NULL,
  ext_case_type_id int NULL, provider_id int NULL, office_id int NULL, insurance_id int NULL, referral_id int NULL,
  case_description varchar(100) NULL, status varchar(10) NULL, print_referred_by char(1) NULL,
  print_employer_in_header char(1) NULL, employer_name varchar(100) NULL, hide_soap_opening_sentence char(1) NULL,
  insur_name varchar(100) NULL, insur_claim_no varchar(30) NULL, insur_policy_no varchar(30) NULL,
  accident_dt datetime NULL, create_dt datetime NULL);
CREATE TABLE visit_type (visit_type_id int NOT NULL PRIMARY KEY, description varchar(50) NULL,
  visit_type varchar(20) NULL, visit_stage varchar(30) NULL);
CREATE TABLE visits (visit_id int NOT NULL PRIMARY KEY, patient_id int NOT NULL, case_id int NULL,
  visit_type_id int NULL, visit_date datetime NULL, signed_date datetime NULL, xray_desc varchar(255) NULL);
CREATE TABLE k_visits (visit_id int NOT NULL PRIMARY KEY, patient_id int NULL, case_id int NULL, visit_date datetime NULL);
CREATE TABLE visit_biometrics (visit_id int NULL, kvisit_id int NULL, signature_text varchar(255) NULL,
  signature_image image NULL, create_dt datetime NULL, post_treatment_signature varchar(255) NULL,
  post_signature_image image NULL, update_dt datetime NULL);
CREATE TABLE note_types (note_type_id int NOT NULL PRIMARY KEY, description varchar(50) NULL);
CREATE TABLE patient_misc_notes (note_id int NOT NULL PRIMARY KEY, patient_id int NOT NULL, case_id int NULL,
  note_type_id int NULL, note_dt datetime NULL, note_provider_id int NULL, note_text text NULL);
CREATE TABLE patient_note_run (patient_id int NULL, provider_id int NULL, run_dt datetime NULL);
CREATE TABLE visit_changes (visit_id int NOT NULL, table_name varchar(50) NULL, column_name varchar(50) NULL,
  new_value varchar(255) NULL, old_value varchar(255) NULL);
CREATE TABLE visits_large_text (visit_id int NOT NULL PRIMARY KEY, function_prior_comments text NULL,
  function_limits_comments text NULL, duties_duress_comments text NULL, loss_enjoyment_comments text NULL);

-- ===== Clinical data read by the engine (keyed by visit_id or case_id) =====
CREATE TABLE soap (visit_id int NOT NULL PRIMARY KEY, overall_pain smallint NULL, overall_health smallint NULL);
CREATE TABLE soap2 (visit_id int NOT NULL PRIMARY KEY, goals text NULL, plan_start_dt datetime NULL,
  Plan_number_of_visits int NULL, short_term_goal_duration varchar(20) NULL, long_term_goal_duration varchar(20) NULL,
  short_term_goal_period varchar(20) NULL, long_term_goal_period varchar(20) NULL, detail_goals_comment text NULL);
CREATE TABLE phys_exam_additional_details (visit_id int NOT NULL, column_name varchar(50) NOT NULL, pain_level smallint NULL);
CREATE TABLE medicalhistory (case_id int NOT NULL PRIMARY KEY, DocFamName varchar(100) NULL, DocFamAddress varchar(255) NULL,
  DocFamLVD datetime NULL, DocFamLED datetime NULL, FamChiroName varchar(100) NULL, FamChiroAddress varchar(255) NULL,
  FamChiroLVD datetime NULL, FamChiroLED datetime NULL, SurgDOS varchar(50) NULL, SurgRFS varchar(255) NULL);
CREATE TABLE accident (case_id int NOT NULL PRIMARY KEY, ls_general_loss_sleep varchar(50) NULL,
  ls_general_loss_weight varchar(50) NULL, ls_general_gain_weight varchar(50) NULL);
CREATE TABLE custom_med_conditions (med_cond_id int NOT NULL PRIMARY KEY, description varchar(100) NULL);
CREATE TABLE medical_history_custom (case_id int NOT NULL, med_cond_id int NOT NULL, med_history_type int NULL);
CREATE TABLE diagnostic_codes (diagnostic_id int NOT NULL PRIMARY KEY, code varchar(20) NULL, description varchar(255) NULL);
CREATE TABLE phys_exam_diagnosis (visit_id int NOT NULL, diagnostic_id int NOT NULL, sequence_no int NULL);
CREATE TABLE treatments (treatment_id int NOT NULL PRIMARY KEY, description varchar(100) NULL, print_as_entered char(1) NULL,
  treatment_cat_id int NULL);
CREATE TABLE treatment_area (treatment_area_id int NOT NULL PRIMARY KEY, area varchar(50) NULL,
  treatment_area_cat_id int NULL, print_as_entered char(1) NULL);
CREATE TABLE phys_exam_treatments (visit_id int NOT NULL, treatment_id int NOT NULL, freq_count varchar(20) NULL,
  freq varchar(20) NULL, freq_time varchar(20) NULL, freq_duration varchar(20) NULL, freq_duration_span varchar(20) NULL,
  purpose varchar(255) NULL, diagnostic_id int NULL, plan_order int NULL);
CREATE TABLE phys_exam_daily_treatments (visit_id int NOT NULL PRIMARY KEY, treating_provider_id int NULL,
  treating_provider2_id int NULL, treating_provider2_sign_date datetime NULL, log_notes text NULL,
  log_start_time varchar(20) NULL, log_end_time varchar(20) NULL, log_duration varchar(20) NULL);
CREATE TABLE phys_exam_daily_treatments_detail (daily_id int NOT NULL, visit_id int NOT NULL, treatment_id int NULL,
  area varchar(50) NULL, area_location varchar(50) NULL, treatment_details varchar(255) NULL);
CREATE TABLE exercises (exercise_id int NOT NULL PRIMARY KEY, description varchar(100) NULL);
CREATE TABLE phys_exam_daily_treatments_log (daily_id int NOT NULL, visit_id int NOT NULL, treatment_area_id int NULL,
  exercise_id int NULL, area_location varchar(50) NULL, set1_reps varchar(10) NULL, set1_no varchar(10) NULL,
  set2_reps varchar(10) NULL, set2_no varchar(10) NULL, set3_reps varchar(10) NULL, set3_no varchar(10) NULL,
  comments varchar(255) NULL, units varchar(20) NULL);
CREATE TABLE custom_screens (screen_id int NOT NULL, button_id int NOT NULL, category varchar(50) NULL);
CREATE TABLE phys_exam_custom (visit_id int NOT NULL, screen_id int NULL, button_id int NULL, phrase text NULL,
  category varchar(50) NULL);
CREATE TABLE phys_exam_dynamic_combos (visit_id int NOT NULL, dynamic_combo_id varchar(50) NOT NULL, description varchar(255) NULL);
CREATE TABLE phys_exam_additional_notes (visit_id int NOT NULL, screen_id int NOT NULL, note text NULL);
CREATE TABLE image_areas (image_area_id int NOT NULL PRIMARY KEY, description varchar(50) NULL);
CREATE TABLE image_option_types (option_type_id int NOT NULL PRIMARY KEY, option_type varchar(50) NULL, description varchar(100) NULL);
CREATE TABLE patient_complaints (complaint_id int NOT NULL PRIMARY KEY, visit_id int NOT NULL, image_area_id int NULL,
  location varchar(50) NULL, severity varchar(50) NULL);
CREATE TABLE patient_complaints_detail (complaint_id int NOT NULL, option_type_id int NOT NULL);
-- working_value must be non-null text (read with GetString).
CREATE TABLE rom_config (rom_config_id int NOT NULL PRIMARY KEY, working_value varchar(50) NOT NULL);
CREATE TABLE phy_exam_rom (visit_id int NOT NULL PRIMARY KEY, cervical_rom_type varchar(20) NULL, lumbar_rom_type varchar(20) NULL,
  dorsal_rom_type varchar(20) NULL, shoulder_rom_type varchar(20) NULL, elbow_rom_type varchar(20) NULL,
  wrist_rom_type varchar(20) NULL, hip_rom_type varchar(20) NULL, knee_rom_type varchar(20) NULL, foot_rom_type varchar(20) NULL);
CREATE TABLE phys_exam_pictures (visit_id int NOT NULL PRIMARY KEY,
  body1_save_combined char(1) NULL, body1_combined image NULL, cervical_spine_save_combined char(1) NULL,
  cervical_spine_combined image NULL, whole_spine1_save_combined char(1) NULL, whole_spine1_combined image NULL,
  misc_picture_1_save_combined char(1) NULL, misc_picture_1_combined image NULL, misc_picture_2_save_combined char(1) NULL,
  misc_picture_2_combined image NULL, misc_picture_3_save_combined char(1) NULL, misc_picture_3_combined image NULL,
  misc_picture_4_save_combined char(1) NULL, misc_picture_4_combined image NULL, misc_picture_5_save_combined char(1) NULL,
  misc_picture_5_combined image NULL);
CREATE TABLE subluxation_areas (subluxation_area_id int NOT NULL PRIMARY KEY, area varchar(50) NULL, seq_no int NULL);
CREATE TABLE phys_exam_subluxation (visit_id int NOT NULL, subluxation_area_id int NOT NULL, description varchar(100) NULL,
  prior_subluxation char(1) NULL);
CREATE TABLE phys_exam_fixation (visit_id int NOT NULL, fixation_area_id int NOT NULL, description varchar(100) NULL,
  prior_fixation char(1) NULL);
CREATE TABLE daily_living_1_to_10 (visit_id int NOT NULL PRIMARY KEY, pdq_1_score smallint NULL, pdq_2_score smallint NULL,
  pdq_3_score smallint NULL, pdq_4_score smallint NULL, pdq_5_score smallint NULL, pdq_6_score smallint NULL,
  pdq_7_score smallint NULL, pdq_8_score smallint NULL, pdq_9_score smallint NULL, pdq_10_score smallint NULL,
  pdq_11_score smallint NULL, pdq_12_score smallint NULL, pdq_13_score smallint NULL, pdq_14_score smallint NULL,
  pdq_15_score smallint NULL);
CREATE TABLE med_exam_ros_general (visit_id int NOT NULL PRIMARY KEY, print_instructions char(1) NULL, ros_opening text NULL,
  ros_closing text NULL, constitutional_ok char(1) NULL, eyes_ok char(1) NULL, ent_ok char(1) NULL,
  cardiovascular_ok char(1) NULL, respiratory_ok char(1) NULL, gastrointestinal_ok char(1) NULL,
  genitourinary_ok char(1) NULL, musculoskeletal_ok char(1) NULL, integumentary_ok char(1) NULL,
  neurological_ok char(1) NULL, psychiatric_ok char(1) NULL, endocrine_ok char(1) NULL, hematologic_ok char(1) NULL,
  Allergic_ok char(1) NULL);
CREATE TABLE med_exam_eos_general (visit_id int NOT NULL PRIMARY KEY, print_instructions char(1) NULL, eos_opening text NULL,
  eos_closing text NULL, constitutional_ok char(1) NULL, eyes_ok char(1) NULL, ent_ok char(1) NULL,
  cardiovascular_ok char(1) NULL, respiratory_ok char(1) NULL, gastrointestinal_ok char(1) NULL,
  genitourinary_ok char(1) NULL, musculoskeletal_ok char(1) NULL, integumentary_ok char(1) NULL,
  neurological_ok char(1) NULL, psychiatric_ok char(1) NULL, endocrine_ok char(1) NULL, hematologic_ok char(1) NULL,
  Allergic_ok char(1) NULL);
CREATE TABLE review_of_systems_options (review_of_systems_id int NOT NULL, option_id int NOT NULL,
  print_description varchar(255) NULL, sequence_no int NULL);
CREATE TABLE med_exam_ros (visit_id int NOT NULL, review_of_systems_id int NOT NULL, option_id int NOT NULL);
CREATE TABLE exam_of_systems_options (exam_of_systems_id int NOT NULL, option_id int NOT NULL,
  print_description varchar(255) NULL, sequence_no int NULL);
CREATE TABLE med_exam_eos (visit_id int NOT NULL, exam_of_systems_id int NOT NULL, option_id int NOT NULL,
  description varchar(255) NULL);
CREATE TABLE med_exam_comments (visit_id int NOT NULL, comment_type int NOT NULL, exam_of_systems_id int NOT NULL, comments text NULL);
CREATE TABLE functional_levels (functional_level_id int NOT NULL PRIMARY KEY, description varchar(100) NULL);
CREATE TABLE functional_sub_levels (functional_level_id int NOT NULL, functional_sub_level_id int NOT NULL, description varchar(100) NULL);
CREATE TABLE functional_items (functional_item_id int NOT NULL PRIMARY KEY, functional_level_id int NULL,
  functional_sub_level_id int NULL, description varchar(100) NULL);
CREATE TABLE phys_exam_function_prior (visit_id int NOT NULL, functional_item_id int NOT NULL);
CREATE TABLE phys_exam_function_limits (visit_id int NOT NULL, functional_item_id int NOT NULL);
CREATE TABLE duress_loss_levels (duress_loss_level_id int NOT NULL PRIMARY KEY, description varchar(100) NULL);
CREATE TABLE duress_loss_items (duress_loss_item_id int NOT NULL PRIMARY KEY, duress_loss_level_id int NULL, description varchar(100) NULL);
CREATE TABLE phys_exam_duties_duress (visit_id int NOT NULL, duress_loss_item_id int NOT NULL, variable1 varchar(50) NULL,
  variable2 varchar(50) NULL, variable3 varchar(50) NULL);
CREATE TABLE phys_exam_loss_enjoyment (visit_id int NOT NULL, duress_loss_item_id int NOT NULL, variable1 varchar(50) NULL,
  variable2 varchar(50) NULL, variable3 varchar(50) NULL);
CREATE TABLE goal_options (option_id int NOT NULL PRIMARY KEY, description varchar(100) NULL);
CREATE TABLE phys_exam_detailed_goals (daily_id int NOT NULL, visit_id int NOT NULL, type_code varchar(10) NULL,
  option_action_id int NULL, option_description_id int NULL, option_qualifier_id int NULL, treatment_area_id int NULL,
  area_location varchar(50) NULL, by_amount varchar(20) NULL, status varchar(20) NULL, description varchar(255) NULL,
  activity varchar(255) NULL, status_dt datetime NULL, comments varchar(255) NULL);

-- ===== Daily living report texts (reports 120-124) =====
CREATE TABLE daily_living_text (screen_id int NOT NULL, language_id int NOT NULL, name varchar(100) NULL,
  statement_1 varchar(255) NULL, statement_2 varchar(255) NULL, statement_3 varchar(255) NULL,
  statement_4 varchar(255) NULL, statement_5 varchar(255) NULL, statement_6 varchar(255) NULL);
CREATE TABLE workflow_items (wf_item_id int NOT NULL, screen_id int NOT NULL, language_id int NOT NULL);
CREATE TABLE wf_categories_items (wf_category_id int NOT NULL, wf_item_id int NOT NULL, sequence_no int NULL);
-- Not named in src/: read by the swglobals stand-in's GetMedications / GetAllergies.
CREATE TABLE patient_medications (patient_id int NOT NULL, medication varchar(100) NULL);
CREATE TABLE patient_allergies (patient_id int NOT NULL, allergy varchar(100) NULL);
-- Not named in src/: proposed for the swComboBox stand-in's LoadComboBox (the lists its ZComboBoxId names).
CREATE TABLE combo_values (combo_id int NOT NULL, value_text varchar(100) NULL, display_text varchar(100) NULL,
  sequence_no int NULL);

-- The current time moved by the offset (hours) the callers pass as gTimeOffset.
CREATE FUNCTION dbo.offsetdate(@offset float) RETURNS datetime AS BEGIN RETURN DATEADD(hour, @offset, GETDATE()) END;
