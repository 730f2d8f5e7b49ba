-- Start data: one clinic, one provider, the demo user, patient 1 with one case and two visits,
-- the report list, and the templates of report 12 (SOAP Note) and report 40 (Letters).

-- Report list (loadValues: screen_name, rpt_id, rpt_code, rpt_file, rpt_name, rpt_path, visible, seq_no).
INSERT INTO report_master (rpt_id, rpt_code, rpt_name, screen_name, rpt_file, rpt_path, visible, seq_no) VALUES
 (8, 'SOAP1', 'SOAP Note', 'SOAP Note (version 1)', 'VisitReport.rtf', NULL, 'Y', 80),
 (99, 'DAILY1', 'Daily Note', 'Daily Note (version 1)', 'VisitReport.rtf', NULL, 'Y', 81),
 (30, 'CMPEX1', 'Examination Results', 'Current vs Prior Exam (version 1)', 'VisitReport.rtf', NULL, 'Y', 82),
 (12, 'SOAP', 'SOAP Note', 'SOAP Note', 'VisitReport.rtf', NULL, 'Y', 1),
 (13, 'SOAPEX', 'SOAP Note', 'SOAP Note with Exam Findings', 'VisitReport.rtf', NULL, 'Y', 2),
 (14, 'DAILY', 'Daily Note', 'Daily Note', 'VisitReport.rtf', NULL, 'Y', 3),
 (15, 'INITEX', 'Initial Examination', 'Initial Examination', 'VisitReport.rtf', NULL, 'Y', 4),
 (16, 'REEX', 'Re-Examination', 'Re-Examination', 'VisitReport.rtf', NULL, 'Y', 5),
 (17, 'FINEX', 'Final Examination', 'Final Examination', 'VisitReport.rtf', NULL, 'Y', 6),
 (18, 'CMPEX', 'Examination Results', 'Current vs Prior Exam', 'VisitReport.rtf', NULL, 'Y', 7),
 (20, 'PROG', 'Progress Note', 'Progress Note', 'VisitReport.rtf', NULL, 'Y', 8),
 (21, 'ALLDLY', 'Daily Note', 'Print All - Daily Notes', 'VisitReport.rtf', NULL, 'Y', 9),
 (22, 'ALLSOAP', 'SOAP Note', 'Print All - SOAP Notes', 'VisitReport.rtf', NULL, 'Y', 10),
 (23, 'ALLSEX', 'SOAP Note', 'Print All - SOAP with Exam Findings', 'VisitReport.rtf', NULL, 'Y', 11),
 (24, 'ALLEX', 'Examination', 'Print All - Examinations', 'VisitReport.rtf', NULL, 'Y', 12),
 (25, 'CMPV', 'Visit Comparison', 'Compare Visits', 'VisitReport.rtf', NULL, 'Y', 13),
 (32, 'XRAY', 'X-Ray Report', 'X-Ray Report', 'VisitReport.rtf', NULL, 'Y', 14),
 (40, 'LETTER', 'Letter', 'Letters', 'Letter.rtf', NULL, 'Y', 15),
 (75, 'GRAPH', 'Patient Progress Graph', 'Patient Graphing', 'VisitReport.rtf', NULL, 'Y', 16),
 (100, 'REFER', 'Referral Thank You', 'Referral Letters', 'Referral.rtf', NULL, 'Y', 20),
 (110, 'WELCOME', 'Welcome Letter', 'Welcome Letters', 'Welcome.rtf', NULL, 'Y', 21),
 (120, 'DL', 'Daily Living', 'Daily Living', 'DailyLiving.rtf', NULL, 'Y', 22),
 (121, 'DLCP', 'Chronic Pain', 'Daily Living - Chronic Pain', 'OfficeReport.rtf', NULL, 'Y', 23),
 (122, 'DLLB', 'Low Back Pain', 'Daily Living - Low Back Pain', 'OfficeReport.rtf', NULL, 'Y', 24),
 (123, 'DLNP', 'Neck Pain', 'Daily Living - Neck Pain', 'OfficeReport.rtf', NULL, 'Y', 25),
 (124, 'DLHA', 'Headache', 'Daily Living - Headache', 'OfficeReport.rtf', NULL, 'Y', 26),
 (165, 'MARKET', 'Marketing Letter', 'Marketing Letters', 'Welcome.rtf', NULL, 'Y', 27),
 (200, 'INTENT', 'Letter of Intent', 'Letter of Intent', 'LetterOfIntent.rtf', NULL, 'Y', 28),
 (5000, 'EXTRPT', 'Practice Summary', 'Practice Summary (external file)', 'External.rtf', NULL, 'Y', 30),
 (10000, 'ACRADD', 'ACR Addendum Operative Report', 'ACR Addendum Operative Report', '', NULL, 'Y', 31),
 (10001, 'PSTAT', 'Patient Status Report', 'Patient Status Report', '', NULL, 'Y', 32);

-- Report 14 has a custom title, so running it opens the title picker.
INSERT INTO report_titles (rpt_titles_id, rpt_id, rpt_title, rpt_file, status) VALUES
 (1, 14, 'Daily Treatment Note', 'VisitReport.rtf', 'Active');

-- Report 12 (SOAP Note): three sections, one text each, label 120020 has two texts (random pick).
INSERT INTO report_section (rpt_id, sect_id, sect_desc, print_heading, form_as_paragraph, seq_no) VALUES
 (12, 1, 'Subjective', 'Y', 'N', 1), (12, 2, 'Assessment', 'Y', 'N', 2), (12, 3, 'Plan', 'Y', 'N', 3),
 (40, 1, 'Letter', 'N', 'N', 1);
INSERT INTO report_sub_section (rpt_id, sect_id, sub_sect_id, sub_sect_desc, label_id, print_heading, seq_no) VALUES
 (12, 1, 1, 'Visit', 120010, 'N', 1), (12, 2, 1, 'Overall Health', 120020, 'Y', 1),
 (12, 3, 1, 'Provider', 120030, 'N', 1), (40, 1, 1, 'Letter Body', 400010, 'N', 1);
INSERT INTO report_custom_label (label_id, lang_id, custom_txt_id, label_code, label_desc, active) VALUES
 (120010, 1, 1, 'Ref', '<S><%patient.first_name%> <%patient.last_name%> was seen on <%visits.visit_date%>.</S><S>Overall pain was rated <%soap.overall_pain%> out of 10.</S>', 'Y'),
 (120020, 1, 1, 'Ref', '<S>Overall health was rated <%soap.overall_health%> out of 10.</S><S><Exists><%visits.xray_desc%></Exists>X-rays were taken: <%visits.xray_desc%>.</S>', 'Y'),
 (120020, 1, 2, 'Ref', '<S>The patient rates overall health at <%soap.overall_health%> out of 10.</S>', 'Y'),
 (120030, 1, 1, 'Ref', '<S>Treating provider: <%providers.first_name%> <%providers.last_name%>.</S>', 'Y'),
 (400010, 1, 1, 'Ref', 'The letter text chosen in the Letters screen replaces this text.', 'Y');

-- Template keys: <%table.column%>. The engine evaluates every row for the visit.
INSERT INTO report_bind (bind, bind_table, bind_column, bind_description) VALUES
 ('<%patient.title%>', 'patient', 'title', 'Patient Title'),
 ('<%patient.first_name%>', 'patient', 'first_name', 'Patient First Name'),
 ('<%patient.last_name%>', 'patient', 'last_name', 'Patient Last Name'),
 ('<%patient.address_1%>', 'patient', 'address_1', 'Patient Address 1'),
 ('<%patient.address_2%>', 'patient', 'address_2', 'Patient Address 2'),
 ('<%patient.city%>', 'patient', 'city', 'Patient City'),
 ('<%patient.state%>', 'patient', 'state', 'Patient State'),
 ('<%patient.zip%>', 'patient', 'zip', 'Patient Zip'),
 ('<%patient.phone_1%>', 'patient', 'phone_1', 'Patient Phone'),
 ('<%patient.date_of_birth%>', 'patient', 'date_of_birth', 'Patient Date of Birth'),
 ('<%offices.name%>', 'offices', 'name', 'Office Name'),
 ('<%offices.address1%>', 'offices', 'address1', 'Office Address 1'),
 ('<%offices.address2%>', 'offices', 'address2', 'Office Address 2'),
 ('<%offices.city%>', 'offices', 'city', 'Office City'),
 ('<%offices.state%>', 'offices', 'state', 'Office State'),
 ('<%offices.zip%>', 'offices', 'zip', 'Office Zip'),
 ('<%offices.phone1%>', 'offices', 'phone1', 'Office Phone'),
 ('<%offices.fax1%>', 'offices', 'fax1', 'Office Fax'),
 ('<%providers.first_name%>', 'providers', 'first_name', 'Provider First Name'),
 ('<%providers.last_name%>', 'providers', 'last_name', 'Provider Last Name'),
 ('<%cases.insur_claim_no%>', 'cases', 'insur_claim_no', 'Insurance Claim Number'),
 ('<%visits.visit_date%>', 'visits', 'visit_date', 'Visit Date'),
 ('<%visits.signed_date%>', 'visits', 'signed_date', 'Signed Date'),
 ('<%visits.xray_desc%>', 'visits', 'xray_desc', 'X-Ray Description'),
 ('<%soap.overall_pain%>', 'soap', 'overall_pain', 'Overall Pain (0-10)'),
 ('<%soap.overall_health%>', 'soap', 'overall_health', 'Overall Health (0-10)');

-- Settings: flags are 'Y'/'N', print_signature is 'Soap Notes', 'Narratives', 'Both' or ''.
INSERT INTO report_admin VALUES (0, 'logo.png', 2, 1, 1, 1, 1, 1, 0, 2, 1, 0, 0, 1, 1, 0, 0, 1, 0, 0, 0,
 'Thank you for allowing us to participate in the care of this patient.', 1, 3, 'Confidential patient information',
 2, 'xdg-open', 'demo_user', '2024-01-01 00:00:00', 1);
INSERT INTO report_open_table (open_with, exe_location) VALUES ('xdg-open', '/usr/bin/xdg-open');
INSERT INTO system_settings VALUES ('Both', 'Y', 'N', 'N', 'N', 'Post-treatment signature', 'Patient signature', 'N',
 'N', 'Y', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'Treatment Log', 'N', 'N', 'N', 'N', 'N', 'N', 'N',
 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N', 'N');

-- Practice and people.
INSERT INTO offices VALUES (1, 'Sample Clinic', '100 Main Street', 'Suite 2', 'Springfield', 'IL', '62701', '217-555-0100', '217-555-0101');
INSERT INTO providers (provider_id, first_name, last_name, provider_header, phone1, signature_text, note_signer) VALUES
 (1, 'Alex', 'Demo', 'Dr.', '217-555-0102', 'Alex Demo, DC', 'Y');
INSERT INTO employees VALUES (1, 1, 'demo_user');
INSERT INTO patient (patient_id, title, first_name, middle_initial, last_name, address_1, city, state, zip, phone_1,
 referral, sex, date_of_birth, external_patient_id, external_case, create_dt) VALUES
 (1, 'Ms.', 'Jane', 'Q', 'Sample', '12 Oak Avenue', 'Springfield', 'IL', '62702', '217-555-0110', 'N', 'Female',
  '1970-03-15 00:00:00', 'P0001', 'C0001', '2024-01-10 00:00:00');
INSERT INTO patient (patient_id, title, first_name, last_name, credentials, company_name, address_1, city, state, zip,
 phone_1, fax1, referral, create_dt) VALUES
 (2, 'Dr.', 'Robert', 'Referrer', 'MD', 'Springfield Medical Group', '200 Elm Street', 'Springfield', 'IL', '62703',
  '217-555-0120', '217-555-0121', 'Y', '2023-06-01 00:00:00');
INSERT INTO insurance VALUES (1, 'Acme Insurance', '1 Insurance Plaza', NULL, 'Chicago', 'IL', '60601');
INSERT INTO case_type VALUES (1, 'Personal Injury');
INSERT INTO cases (case_id, patient_id, case_type_id, provider_id, office_id, insurance_id, referral_id,
 case_description, status, print_referred_by, print_employer_in_header, hide_soap_opening_sentence, insur_name,
 insur_claim_no, insur_policy_no, accident_dt, create_dt) VALUES
 (1, 1, 1, 1, 1, 1, 2, 'Neck and back pain', 'Active', 'Y', 'N', 'N', 'Acme Insurance', 'CLM-1001', 'POL-2001',
  '2024-01-05 00:00:00', '2024-01-10 00:00:00');

-- Visits: visit 1 is the one the start selects, visit 2 is the earlier initial exam.
INSERT INTO visit_type VALUES (1, 'Daily Visit', 'SOAP', NULL);
INSERT INTO visit_type VALUES (2, 'Initial Exam', 'Exam', 'Initial Examination');
INSERT INTO visits VALUES (1, 1, 1, 1, '2024-03-04 00:00:00', '2024-03-04 00:00:00', 'Cervical spine, two views');
INSERT INTO visits VALUES (2, 1, 1, 2, '2024-02-01 00:00:00', '2024-02-01 00:00:00', NULL);
INSERT INTO note_types VALUES (1, 'Phone Call');
INSERT INTO note_types VALUES (2, 'Miscellaneous');
INSERT INTO soap VALUES (1, 4, 7);
INSERT INTO soap VALUES (2, 7, 5);
INSERT INTO phys_exam_additional_details VALUES (1, 'headache', 2);
INSERT INTO phys_exam_additional_details VALUES (2, 'headache', 6);
INSERT INTO phys_exam_daily_treatments (visit_id, treating_provider_id) VALUES (1, 1);
INSERT INTO phys_exam_daily_treatments (visit_id, treating_provider_id) VALUES (2, 1);

-- Letters (report 40) and daily living texts (reports 120-124).
INSERT INTO letters VALUES (1, 'Referral thank you',
 'Dear <%recipient_title%> <%recipient_last_name%>, \par \par Thank you for referring <%patient.first_name%> <%patient.last_name%>, who was seen on <%visits.visit_date%>. \par \par Sincerely,',
 'Referral thank you', 'N', 'N', 'N', 'Y', 'N', 'N', 1);
INSERT INTO daily_living_text VALUES (1, 1, 'Sitting', 'I can sit as long as I like', 'I can sit for one hour',
 'I can sit for half an hour', 'I cannot sit at all', NULL, NULL);
INSERT INTO workflow_items VALUES (1, 1, 1);
INSERT INTO wf_categories_items VALUES (2, 1, 1);

-- Combo lists (swComboBox.ZComboBoxId): 1 titles and 2 states (Letters), 6 offices (office reports 120-124).
INSERT INTO combo_values (combo_id, value_text, display_text, sequence_no) VALUES
 (1, 'Dr.', 'Dr.', 1), (1, 'Mr.', 'Mr.', 2), (1, 'Mrs.', 'Mrs.', 3), (1, 'Ms.', 'Ms.', 4),
 (2, 'IL', 'Illinois', 1), (2, 'IN', 'Indiana', 2), (2, 'WI', 'Wisconsin', 3),
 (6, '1', 'Sample Clinic', 1);
