# Serves the page on 127.0.0.1:8080 until stopped (Ctrl+C).
. "$(dirname "$0")/setup.sh"
trap stop_site EXIT
echo "http://127.0.0.1:8080/Indent/ConsumptionMarkingDetails.aspx?ReqNo=<n>"
wait "$site_pid"
