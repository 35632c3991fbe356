#!/bin/bash
# Stand-in for the maker's Google service-account key (SmartFilter-faed233fe29b.json), which stays
# out of the repo: writes a throwaway service-account JSON with a fresh RSA key into the given
# folder (the program's folder), so GoogleCredential.FromStream has a key to read. The Sheets
# stand-in sends nothing with it.
# With a second argument it also makes the sheets folder the Sheets stand-in reads
# (<folder>/YOUR_SPREADSHEET_ID/*.csv), each sheet with its header row, leaving existing sheets as
# they are.
# Usage: make-credential.sh APP_DIR [SHEETS_DIR]
set -euo pipefail
app=${1:?usage: make-credential.sh APP_DIR [SHEETS_DIR]}
mkdir -p "$app"
key=$(openssl genpkey -algorithm RSA -pkeyopt rsa_keygen_bits:2048 2>/dev/null | awk '{printf "%s\\n", $0}')
id=$(openssl rand -hex 20)
cat > "$app/SmartFilter-faed233fe29b.json" <<JSON
{
  "type": "service_account",
  "project_id": "local-standin",
  "private_key_id": "$id",
  "private_key": "$key",
  "client_email": "standin@local-standin.iam.gserviceaccount.com",
  "client_id": "100000000000000000000",
  "auth_uri": "https://accounts.google.com/o/oauth2/auth",
  "token_uri": "https://oauth2.googleapis.com/token",
  "auth_provider_x509_cert_url": "https://www.googleapis.com/oauth2/v1/certs",
  "client_x509_cert_url": "https://www.googleapis.com/robot/v1/metadata/x509/standin%40local-standin.iam.gserviceaccount.com",
  "universe_domain": "googleapis.com"
}
JSON
if [ $# -ge 2 ]; then
  sheets="$2/YOUR_SPREADSHEET_ID"
  mkdir -p "$sheets"
  header() { [ -e "$sheets/$1.csv" ] || printf '%s\r\n' "$2" > "$sheets/$1.csv"; }
  header "Customer Data" "UMID,CustomerName,MachineType,LeftRight,EncoderNumerator,TelneDexVersion,LastUpdated,OnBoard1,OnBoard2,OnBoard3,Multithreading,PursuitAccountNumber,MachineIdentifier"
  header "Update Info" "Machine Number,Machine Type,Minimum Version,Latest Version"
  header "Version Notes" "Version Number,Date,Description,Machine"
  header "Errors" "UMID,Mfg,Machine Number,App Version,Screen,Description,Timestamp"
fi
