# Sets up and starts the site as start.sh does, runs the tests against it, then stops it.
. "$(dirname "$0")/setup.sh"
trap stop_site EXIT
dotnet test tests/Tests.vbproj -nologo
